' Plain data holder for one report's settings; ReportLines is an untyped ArrayList.
Namespace Collect
Public Class ReportDefinition
    Public Title As String
    Public Heading As String
    Public Filter As String
    Public MustHaveFields As String
    Public DetailedReport As Boolean
    Public ReportLines As ArrayList
End Class
End Namespace
