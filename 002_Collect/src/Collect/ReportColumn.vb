Namespace Collect
''' <summary>
''' Plain data holder for one column: heading text, a Double Pct, and two integers.
''' </summary>
Public Class ReportColumn
    Public Heading As String
    Public Pct As Double
    Public x1 As Integer
    Public x2 As Integer
End Class
End Namespace
