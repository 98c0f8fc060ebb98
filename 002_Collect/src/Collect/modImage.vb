Option Strict Off
Option Explicit On

Namespace Collect
Module modImage
    ''' <summary>
    ''' Images sit in an "images" folder beside the current database file, e.g. "C:\data\cds.mdb"
    ''' with "a.jpg" gives "C:\data\images\a.jpg". The separators are the system's own, so the
    ''' pictures also load where "/" separates folders.
    ''' </summary>
    Public Function ImagePath(ByVal asFile As String) As Object
        ImagePath = Replace(StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & asFile, "\", IO.Path.DirectorySeparatorChar)
    End Function
End Module
End Namespace
