' Plain data holder for a report line's number, text and column list.
Namespace Collect
Public Class ReportLine
    Public Line As Integer
    Public Text As String
    Public ReportDataColumns As ArrayList
End Class
End Namespace
