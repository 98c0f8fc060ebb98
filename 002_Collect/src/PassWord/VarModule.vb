' Module-level fields shared program-wide: a database file name plus an ID and several strings any
' code can set.
Namespace PassWord
Module VarModule
    Public gv_dbName As String = "YPWInfo.db"
    Public gvID As Integer
    Public gvRESEdit As String
    Public gvRESDelete As String
    Public gvalertType As String
    Public gvActionType As String

End Module
End Namespace
