' Keeps lookup lists as one-item-per-line text files beside the current database. SetupLookup has
' GetLookupDef place the definition of the requested lookup field in the shared field fd, then
' opens a setup dialog named from it. AddItemToLookupFile makes sure the list file exists, either
' copied from a .default file in the program folder or created empty. It scans the file for the
' item and, only when the item is absent, writes the old lines plus the item to a .tmp file and
' swaps it in through a .bak file. The fo and fc counters rise with each file open and close.
Imports System.IO
Namespace Collect
Module modLookup
    ''' <summary>
    ''' Set by GetLookupDef and read by SetupLookup straight after that call.
    ''' </summary>
    Private fd As FieldDefinition
    Public LastItemAdded As String = ""
    Public aSelectedValues As ArrayList
    Public SelectedValue As String
    Public CancelMultiSelectLookup As Boolean = False
    Public CancelSelectLookup As Boolean = False

    Public Sub SetupLookup(ByVal aiLookupNo As Integer, ByRef ofrmMain2 As frmMain2)

        Dim frm As New frmSetupLookup

        GetLookupDef(aiLookupNo)

        frm.Text = "Setup " & fd.DisplayName
        frm.oMainForm2 = ofrmMain2
        frm.DataName = fd.Name
        frm.DisplayName = fd.DisplayName

        frm.ShowDialog()


    End Sub


    ''' <summary>
    ''' Counts only fields whose Lookup flag is set, so with definitions A (lookup), B, C (lookup),
    ''' asking for 2 stops at C. If the number is never reached, fd is left at the last definition
    ''' in the list.
    ''' </summary>
    Private Sub GetLookupDef(ByVal aiLookupNo As Integer)

        ' Get field def. for this lookup
        Dim MyCount As Integer = 0
        Dim i As Integer

        For i = 0 To aFieldDefinitions.Count - 1
            fd = DirectCast(aFieldDefinitions(i), FieldDefinition)
            If fd.Lookup Then
                MyCount = MyCount + 1
                If MyCount = aiLookupNo Then
                    Exit For
                End If
            End If
        Next i

    End Sub

    Public Sub AddItemToLookupFile(ByVal asDataName As String, _
                                   ByVal asItem As String, ByRef abItemExists As Boolean)

        Dim sDatabaseFolder As String = StripBackSlash(PathName(CurrentDatabasePath))
        Dim sProgramFolder As String = StripBackSlash(PathName(Application.ExecutablePath))
        Dim sLookupFile As String = sDatabaseFolder & "\" & asDataName & ".txt"
        Dim sDefaultFile As String = sProgramFolder & "\" & asDataName & ".default"
        Dim sLookupTmp As String = sLookupFile & ".tmp"
        Dim sLookupBak As String = sLookupFile & ".bak"

        Dim hFileIn, hFileOut As Integer
        Dim aLine As String


        If Not File.Exists(sLookupFile) Then
            If File.Exists(sDefaultFile) Then
                Try
                    File.Copy(sDefaultFile, sLookupFile)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                    Return
                End Try
            Else
                ' Opening for output and closing at once creates an empty list file.
                hFileIn = FreeFile()
                FileOpen(hFileIn, sLookupFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                FileClose(hFileIn)
            End If
        End If


        hFileIn = FreeFile()
        FileOpen(hFileIn, sLookupFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        fo = fo + 1

        ' The match ignores case and surrounding spaces and skips blank lines, so " apple "
        ' matches "APPLE".
        abItemExists = False
        If File.Exists(sLookupFile) Then
            Do While Not EOF(hFileIn)
                aLine = LineInput(hFileIn)
                If aLine <> "" Then
                    If Trim(UCase(aLine)) = Trim(UCase(asItem)) Then
                        abItemExists = True
                        Exit Do
                    End If
                End If
            Loop
        End If


        ' The temp file is opened even when the item exists; it is deleted again further down.
        hFileOut = FreeFile()
        FileOpen(hFileOut, sLookupTmp, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        fo = fo + 1

        ' Create a new modified file (in tmp file).
        If Not abItemExists Then

            ' Close those files now (to release access for move commands later).
            FileClose(hFileIn)
            fc = fc + 1

            ' Reopening restarts reading at the top, because the first scan has already read the
            ' whole file when the item was not found.
            hFileIn = FreeFile()
            FileOpen(hFileIn, sLookupFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            fo = fo + 1
            If File.Exists(sLookupFile) Then
                Do While Not EOF(hFileIn)
                    aLine = LineInput(hFileIn)
                    If aLine <> "" Then
                        ' Blank lines are dropped from the rewritten list.
                        PrintLine(hFileOut, aLine)
                    End If
                Loop
            End If

            ' The new item goes at the end, exactly as passed in, without trimming.
            PrintLine(hFileOut, asItem)
            LastItemAdded = asItem
        End If


        FileClose(hFileIn)
        fc = fc + 1
        FileClose(hFileOut)
        fc = fc + 1


        ' Nothing was added: keep the primary file and drop the tmp file.
        If abItemExists Then
            Try
                File.Delete(sLookupTmp)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
            Return
        End If

        ' Remove old backup file,
        Try
            If File.Exists(sLookupBak) Then
                Kill(sLookupBak)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        ' move current primary file to backup file,
        Try
            ' The current list is kept as the backup until the new file is in place.
            File.Move(sLookupFile, sLookupBak)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        ' move modified file to primary file,
        Try
            File.Move(sLookupTmp, sLookupFile)
        Catch ex As Exception
            ShowErrorMessage(ex)
            ' The backup is then the only copy of the list, so it is kept.
            Return
        End Try

        ' then remove backup file.
        Try
            ' Reached only after the temp file has become the primary list.
            File.Delete(sLookupBak)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

End Module
End Namespace
