Option Strict Off
Option Explicit On

Namespace Collect
Module modImage
    ''' <summary>
    ''' Images sit in an "images" folder beside the current database file, e.g. "C:\data\cds.mdb"
    ''' with "a.jpg" gives "C:\data\images\a.jpg".
    ''' </summary>
    Public Function ImagePath(ByVal asFile As String) As Object
        ImagePath = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & asFile
    End Function
End Module
End Namespace
