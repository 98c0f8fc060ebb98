' Writes and reads settings kept as "App.Section.Key=value" lines in registry.txt beside the
' executable, matching keys case-insensitively by the trimmed line's prefix. A save streams each
' line into registry.tmp, then swaps that file in for the original. Both routines share the
' module's handles and paths, increment fo and fc on each open and close, and pass exceptions to
' ShowErrorMessage instead of throwing.
Imports System.IO

Namespace Collect
Module modRegistry
  Dim hReg As Integer, hTmp As Integer
  Dim RegFilename As String, TmpFilename As String

  Sub SaveSettingToFile(ByVal asAppName As String, ByVal asSection As String, ByVal asKey As String, _
                                                  ByVal asSetting As String)

    Dim lsFileBuff As String, lbFound As Boolean, lsSearchStr As String

    Try
      RegFilename = StripBackSlash(PathName(Application.ExecutablePath)) & "\registry.txt"
      TmpFilename = StripBackSlash(PathName(Application.ExecutablePath)) & "\registry.tmp"

      ' Creating an empty file first lets the read loop below run on the very first save.
      If Not File.Exists(RegFilename) Then
        hReg = FreeFile()
        FileOpen(hReg, RegFilename, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        fo += 1
        FileClose(hReg)
        fc += 1
      End If

      hReg = FreeFile()
      FileOpen(hReg, RegFilename, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
      fo += 1

      hTmp = FreeFile()
      FileOpen(hTmp, TmpFilename, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
      fo += 1

      lsSearchStr = asAppName & "." & asSection & "." & asKey & "="

      lbFound = False

      Do Until EOF(hReg)
        lsFileBuff = LineInput(hReg)
        lsFileBuff = Trim(lsFileBuff)
        ' Every matching line is rewritten, so duplicates all take the new value. For example,
        ' saving "800" turns "app.main.width=640" into "App.Main.Width=800", and other lines are
        ' copied trimmed.
        If LCase(Left(lsFileBuff, Len(lsSearchStr))) = LCase(lsSearchStr) Then
          PrintLine(hTmp, lsSearchStr & asSetting)
          lbFound = True
        Else
          PrintLine(hTmp, lsFileBuff)
        End If
      Loop

      FileClose(hReg)
      fc += 1

      If Not lbFound Then
        PrintLine(hTmp, lsSearchStr & asSetting)
      End If

      FileClose(hTmp)
      fc += 1

      ' The delete happens only after both files are closed, and it must come first because
      ' File.Move does not overwrite an existing target.
      File.Delete(RegFilename)
      File.Move(TmpFilename, RegFilename)

    Catch ex As Exception
      Call ShowErrorMessage(ex)
    End Try

  End Sub
  Function GetSettingFromFile(ByVal asAppName As String, ByVal asSection As String, ByVal asKey As String, _
                                             Optional ByVal asDefault As String = "") As String

    Dim lsFileBuff As String, lsSearchStr As String

    Dim lsResult As String = asDefault

    Try
      hReg = FreeFile()
      RegFilename = StripBackSlash(PathName(Application.ExecutablePath)) & "\registry.txt"

      lsSearchStr = asAppName & "." & asSection & "." & asKey & "="

      If File.Exists(RegFilename) Then

        FileOpen(hReg, RegFilename, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        fo += 1

        Do Until EOF(hReg)
          lsFileBuff = LineInput(hReg)
          lsFileBuff = Trim(lsFileBuff)
          ' Takes the text after the first matching prefix, so "App.Main.Width=800" yields "800".
          ' A missing file, a missing key or an error leaves asDefault.
          If LCase(Left(lsFileBuff, Len(lsSearchStr))) = LCase(lsSearchStr) Then
            lsResult = Mid(lsFileBuff, Len(lsSearchStr) + 1)
            Exit Do
          End If
        Loop

        FileClose(hReg)
        fc += 1

      End If

    Catch ex As Exception
      Call ShowErrorMessage(ex)
    End Try

    Return lsResult

  End Function

End Module
End Namespace
