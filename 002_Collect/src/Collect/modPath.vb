' Helpers that normalize a folder path to end in a backslash, let the user pick a folder, and pull
' the extension from a file name.
Namespace Collect
Module modPath

  Function AddBackSlash(ByVal asPath As String) As String

    asPath = Trim(asPath)
    If Right(asPath, 1) <> "\" Then asPath = asPath & "\"

    Return asPath

  End Function
  Function SelectPath(Optional ByVal asDefaultPath As String = "") As String

    Dim lcmDlg As New FolderBrowserDialog

    If asDefaultPath <> "" Then lcmDlg.SelectedPath = asDefaultPath
    lcmDlg.ShowDialog()
    Return lcmDlg.SelectedPath

  End Function

  Public Function FileExtension(ByVal asFilename As String) As String

    Dim lsExt As String, lsChar As String

    ' Scans backward and skips spaces: "C:\x\f.txt" gives "txt", but "C:\a.b\c" gives "" because a
    ' slash comes before any dot.
    For liCount As Integer = Len(asFilename) To 1 Step -1
      lsChar = Mid(asFilename, liCount, 1)
      If lsChar = " " Then Continue For

      If lsChar = "\" OrElse lsChar = "/" Then Return ""
      If Mid(asFilename, liCount, 1) = "." Then Return lsExt
      lsExt = Mid(asFilename, liCount, 1) & lsExt

    Next liCount

    Return ""

  End Function
End Module
End Namespace
