' Plain data holder for one report column's settings and its total.
Namespace Collect
Public Class ReportDataColumn
    Public DataField As String
    Public Sorted As Boolean
    Public DataElement As Integer = -1
    Public CalculateSum As Boolean = False
    Public Sum As Double
End Class
End Namespace
