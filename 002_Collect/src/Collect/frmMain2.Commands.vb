' Handles the main record form's menu, toolbar and key commands: adding, editing, copying,
' deleting, saving and printing records, plus dialogs for databases, backups, reports and setup.
' The methods share form state through fields such as mode, aBitmap, aFieldDefinitions,
' FindDataname and FindDatavalue. The first field definition is the main field whose value appears
' in the item list. Image fields pass through numbered temp files such as "2tempimage.tmp" in the
' database's images folder: AddItem and CopyRecord clear or fill those files, and PageToDR copies
' them to permanent random names when it builds the record to save.
Option Strict Off
Option Explicit On
Namespace Collect
Partial Public Class frmMain2
    Inherits System.Windows.Forms.Form

    Private Sub mnuStartOver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartOver.Click
        Dim liIndex As Integer

        ' Walks backwards so that removing an entry does not shift the indexes still to be
        ' visited. Each bitmap is disposed before it is dropped, and a failing Dispose is ignored
        ' so the remaining bitmaps are still released.
        For liIndex = aBitmap.Count - 1 To 0 Step -1
            Dim fi As FieldImage = CType(aBitmap.Item(liIndex), FieldImage)
            If Not fi.oBitmap Is Nothing Then
                Try
                    fi.oBitmap.Dispose()
                Catch ex As Exception
                End Try
            End If
            aBitmap.Remove(fi)
        Next liIndex

        Dim frm As New frmStartOver
        frm.ofrmMain2 = Me
        frm.ShowDialog()
        ' The pictures were let go above, so the page is drawn again, erased or not.
        LoadData()
    End Sub

    Private Sub mnuOpenDb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenDb.Click
        Dim frm As New frmOpenDB
        frm.oMainForm2 = Me
        frm.ShowDialog()
    End Sub

    Private Sub mnuBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackup.Click
        Dim frm As New frmBackup
        frm.ShowDialog()
    End Sub

    Private Sub mnuRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestore.Click
        Dim frm As New frmRestore
        frm.ofrmMain2 = Me
        frm.ShowDialog()
    End Sub

    Private Sub mnuSelectPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectPrinter.Click
        Dim frm As New frmPrinter
        frm.ShowDialog()
    End Sub

    Private Sub mnuFindAnything_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFindAnything.Click

        Dim frm As New frmFind
        frm.FindAnything = True
        frm.oMainForm2 = Me
        frm.ShowDialog()

    End Sub

    Private Sub ClearSearch()
        FindDataname = ""
        FindDatavalue = ""
        ShowSearchMessage()
        LoadData()
    End Sub

    Private Sub mnuClearSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearSearch.Click
        ClearSearch()
    End Sub

    Public Sub ShowSearchMessage()
        If FindDataname = "" Then
            Exit Sub
        End If
    End Sub

    Private Sub lbSearchActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ClearSearch()
    End Sub

    ''' <summary>
    ''' Deletes the selected record only after a Yes answer; No or Cancel leave everything
    ''' unchanged. The flag goes straight to DataFileDelete. The list entry is removed only when
    ''' DataFileDelete reports success, and EnableDisableFormControls runs on every path past the
    ''' confirmation.
    ''' </summary>
    Private Sub DeleteItem(ByVal abDeleteOnlyChangedImages As Boolean)

        Dim ldrMain As FieldDefinition
        Dim liItemIndex As Integer

        If lstItem.SelectedIndex < 0 Then MsgBox("Select the " & ItemName & " to delete.", MsgBoxStyle.OKOnly, "Info") : Exit Sub

        Dim sDeleteKey As String
        sDeleteKey = lstItem.Items(lstItem.SelectedIndex)
        If MsgBox("Delete '" & sDeleteKey & "'?", MsgBoxStyle.YesNoCancel, "Question") <> MsgBoxResult.Yes Then Exit Sub

        Dim liIndex As Integer
        ' Every bitmap is disposed before the delete runs, but unlike mnuStartOver the entries
        ' stay in aBitmap.
        For liIndex = aBitmap.Count - 1 To 0 Step -1
            Dim fi As FieldImage = CType(aBitmap.Item(liIndex), FieldImage)
            If Not fi.oBitmap Is Nothing Then
                Try
                    fi.oBitmap.Dispose()
                Catch ex As Exception
                End Try
            End If
        Next

        ' Item 0 is the main field; its name together with the selected list text identifies the
        ' record to remove.
        ldrMain = CType(aFieldDefinitions.Item(0), FieldDefinition)

        If DataFileDelete(ldrMain.Name, sDeleteKey, abDeleteOnlyChangedImages) = True Then
            liItemIndex = lstItem.SelectedIndex
            lstItem.Items.Remove(sDeleteKey)
            ShowItemCount()

            If lstItem.Items.Count = 0 Then
                ClearForm()
            Else
                ' Selection moves to the entry before the deleted one, so deleting index 3 selects
                ' index 2, and deleting index 0 selects the new index 0. An emptied list clears
                ' the form instead.
                liItemIndex = liItemIndex - 1
                If liItemIndex < 0 Then liItemIndex = 0
                lstItem.SelectedIndex = liItemIndex
            End If
        End If

        EnableDisableFormControls()

    End Sub

    ''' <summary>
    ''' Insert, Delete and Enter in the list mirror the toolbar's add, delete and edit, but Delete
    ''' here has no trial check, unlike the toolbar.
    ''' </summary>
    Private Sub lstItem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstItem.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Insert
                AddItem()
            Case System.Windows.Forms.Keys.Delete
                DeleteItem(False)
            Case System.Windows.Forms.Keys.Enter
                EditItem()
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the shared dr from the on-page controls, with one "Name=value" string per field
    ''' definition in definition order. Controls are looked up by prefix and the field's index, so
    ''' control numbering must match aFieldDefinitions. NewName receives the text of the first field
    ''' that falls into the plain text-box branch.
    ''' </summary>
    Private Sub PageToDR()
        Dim lcGoodUserImage As String
        Dim lcExtension As String
        Dim liIndex As Integer

        dr = New DataRecord()
        Dim al As ArrayList = New ArrayList()
        Dim ctl As Control
        Dim lcField As String
        Dim lcDataValue As String
        Dim ldr As FieldDefinition
        Dim liLoopDR As Integer

        NewName = ""

        Dim chk As CheckBox

        For liLoopDR = 0 To aFieldDefinitions.Count - 1
            ' map data record to form controls
            ldr = CType(aFieldDefinitions.Item(liLoopDR), FieldDefinition)

            lcField = ""

            Select Case ldr.Type
                Case "boolean"
                    chk = CType(GetControlByTypeAndNumber("chk", liLoopDR), CheckBox)
                    ' Checkbox state is stored as the words Yes or No.
                    lcField = ldr.Name & "=" & IIf(chk.Checked = True, "Yes", "No")

                Case "date", "image", "int", "money", "text"
                    ctl = GetControlByTypeAndNumber("txt", liLoopDR)
                    lcField = ldr.Name & "=" & ctl.Text
                    lcDataValue = ctl.Text
                    ' For image fields the text box holds a file name relative to the images
                    ' folder. A value such as "2tempimage.tmp" for ImageIndex 2 marks a picture
                    ' that has not yet been given a permanent name.
                    If ldr.Type = "image" Then
                        If ctl.Text <> "" Then
                            Dim liLoop As Integer
                            ' The first txt control on pnlWork supplies the letters that seed the
                            ' permanent file name.
                            For liIndex = 0 To pnlWork.Controls.Count - 1
                                ctl = pnlWork.Controls.Item(liIndex)
                                If Mid(ctl.Name, 1, 3) = "txt" Then
                                    lcGoodUserImage = ctl.Text
                                    Exit For
                                End If
                            Next

                            ' Flags each loaded bitmap of this image field for copying from its
                            ' temp file. This happens in every case in add mode, but in edit mode
                            ' only when the value is still the temp name.
                            For liLoop = 0 To aBitmap.Count - 1

                                Dim fi As FieldImage = CType(aBitmap.Item(liLoop), FieldImage)
                                If fi.ImageIndex = ldr.ImageIndex Then
                                    lcExtension = fi.Extension
                                    If mode = "add" Then
                                        fi.CopyFromTempRequired = True
                                    Else
                                        If LCase(lcDataValue) = ldr.ImageIndex & "tempimage.tmp" Then
                                            fi.CopyFromTempRequired = True
                                        End If
                                    End If
                                End If
                            Next liLoop

                            ' In edit mode an image whose value is already a permanent name keeps
                            ' the field as set above, so only newly chosen pictures are copied.
                            If mode = "add" Then
                                lcField = ldr.Name & "=" & CopyTempImageToRealImage(ldr.ImageIndex, lcGoodUserImage, lcExtension)
                            Else
                                If LCase(lcDataValue) = ldr.ImageIndex & "tempimage.tmp" Then
                                    lcField = ldr.Name & "=" & CopyTempImageToRealImage(ldr.ImageIndex, lcGoodUserImage, lcExtension)
                                End If
                            End If

                        End If
                    End If

                Case Else
                    ' Single-choice lookups read a combo box, and its "(none)" entry is saved as
                    ' an empty value. Multi-choice lookups and other types read a text box.
                    If ldr.Lookup = True And ldr.AllowMultiple = False Then
                        ctl = GetControlByTypeAndNumber("cbo", liLoopDR)
                        If ctl.Text = "(none)" Then
                            lcField = ldr.Name & "="
                        Else
                            lcField = ldr.Name & "=" & ctl.Text
                        End If
                    Else
                        ctl = GetControlByTypeAndNumber("txt", liLoopDR)
                        lcField = ldr.Name & "=" & ctl.Text

                        If NewName = "" Then
                            NewName = ctl.Text
                        End If
                    End If
            End Select

            ' Fields with an empty value, such as "Color=", are still kept; only a blank entry or
            ' a bare "=" is skipped.
            If lcField <> "" And lcField <> "=" Then al.Add(lcField)
        Next liLoopDR

        dr.Fields = al
    End Sub

    ''' <summary>
    ''' Copies the temp image for aiImageIndex to an unused file name in the images folder and
    ''' returns that bare name, which is what the field stores. It tries up to 1001 random names,
    ''' each prefixed with CollectionType and an underscore. When no temp file exists, nothing is
    ''' copied.
    ''' </summary>
    Private Function CopyTempImageToRealImage(ByVal aiImageIndex As Integer, ByVal asName As String, ByVal asExtension As String) As String
        Dim lcNewImagename As String
        Dim lcNewImagename2 As String
        Dim lcTempImagename As String

        lcTempImagename = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & aiImageIndex & "tempimage.tmp"
        If System.IO.File.Exists(lcTempImagename) = True Then
            Dim liImageCount As Integer
            For liImageCount = 0 To 1000
                lcNewImagename = CollectionType & "_" & RandomImageName(asName, asExtension)
                lcNewImagename2 = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & lcNewImagename
                If System.IO.File.Exists(lcNewImagename2) = False Then
                    Exit For
                End If
            Next liImageCount

            System.IO.File.Copy(lcTempImagename, lcNewImagename2)
        End If

        Return lcNewImagename
    End Function

    ''' <summary>
    ''' Builds a short file name from up to five ASCII letters of asName, followed by four random
    ''' digits and the extension.
    ''' </summary>
    Private Function RandomImageName(ByVal asName As String, ByVal asExtension As String) As String
        Dim lcRandomNumberAsString As String
        Dim liLoop As Integer
        Dim lcStringPart As String
        Dim liRandomNumber As Integer

        ' Only A to Z and a to z are kept; digits, spaces and punctuation jump to the label and
        ' are dropped.
        For liLoop = 1 To Len(asName)
            Select Case Asc(Mid(asName, liLoop, 1))
                Case 65 To 90, 97 To 122 ' valid
                Case Else
                    GoTo nextchar
            End Select
            lcStringPart = lcStringPart & Mid(asName, liLoop, 1)
nextchar:
        Next
        lcStringPart = Trim(lcStringPart)
        ' Example: asName "Red Car 2" keeps "RedCar", which is cut to "RedCa". If Rnd gives
        ' 0.12345, the number becomes 1235, formatted as "01235", and the result is
        ' "RedCa1235.jpg" for extension jpg.
        lcStringPart = Mid(lcStringPart, 1, 5)

        ' Randomize reseeds from the system timer on each call.
        Randomize()
        liRandomNumber = CInt(Rnd(1) * 10000)
        lcRandomNumberAsString = Format(liRandomNumber, "00000")
        ' Rnd * 10000 lies from 0 to 10000, so the five-digit string always exists, and taking
        ' four characters from the second keeps the last four digits; 10000 becomes "0000".
        lcRandomNumberAsString = Mid(lcRandomNumberAsString, 2, 4)
        Return lcStringPart & lcRandomNumberAsString & "." & asExtension

    End Function

    ''' <summary>
    ''' Shows the number of loaded bitmaps in the title bar on each tick.
    ''' </summary>
    Private Sub timerDebug_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerDebug.Tick
        Me.Text = "aBitmap.Count=" & aBitmap.Count
    End Sub

    ''' <summary>
    ''' Writes the fields of each aBitmap entry to the debug output.
    ''' </summary>
    Private Sub ShowDebugTrace()
        Dim liIndex As Integer

        Debug.WriteLine("####")
        For liIndex = 0 To aBitmap.Count - 1
            Dim fi As FieldImage = CType(aBitmap.Item(liIndex), FieldImage)
            Debug.WriteLine("aBitmap(" & liIndex & ")")
            Debug.WriteLine("  .oBitmap=" & IIf(fi.oBitmap Is Nothing, "(nothing)", "something"))
            Debug.WriteLine("  .Filename=" & fi.Filename)
            Debug.WriteLine("  .Extension=" & fi.Extension)
            Debug.WriteLine("  .ImageIndex=" & fi.ImageIndex)
            Debug.WriteLine("")

        Next
        Debug.WriteLine("#### END")
    End Sub

    Private Sub mnuDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDebug.Click
        ShowDebugTrace()
    End Sub

    ''' <summary>
    ''' Menu entries 11 to 20 each open report number N in the print preview dialog with False as
    ''' the last argument; the setup variants below pass True for the same numbers.
    ''' </summary>
    Private Sub mnuReports011_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports011.Click
        Report(PrintPreviewDialog1, 11, False)
    End Sub

    Private Sub mnuReports012_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports012.Click
        Report(PrintPreviewDialog1, 12, False)
    End Sub

    Private Sub mnuReports013_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports013.Click
        Report(PrintPreviewDialog1, 13, False)
    End Sub

    Private Sub mnuReports014_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports014.Click
        Report(PrintPreviewDialog1, 14, False)
    End Sub

    Private Sub mnuReports015_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports015.Click
        Report(PrintPreviewDialog1, 15, False)
    End Sub

    Private Sub mnuReports016_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports016.Click
        Report(PrintPreviewDialog1, 16, False)
    End Sub

    Private Sub mnuReports017_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports017.Click
        Report(PrintPreviewDialog1, 17, False)
    End Sub

    Private Sub mnuReports018_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports018.Click
        Report(PrintPreviewDialog1, 18, False)
    End Sub

    Private Sub mnuReports019_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports019.Click
        Report(PrintPreviewDialog1, 19, False)
    End Sub

    Private Sub mnuReports020_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports020.Click
        Report(PrintPreviewDialog1, 20, False)
    End Sub

    Private Sub mnuSetupReports011_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 11, True)
    End Sub

    Private Sub mnuSetupReports012_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 12, True)
    End Sub

    Private Sub mnuSetupReports013_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 13, True)
    End Sub

    Private Sub mnuSetupReports014_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 14, True)
    End Sub

    Private Sub mnuSetupReports015_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 15, True)
    End Sub

    Private Sub mnuSetupReports016_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 16, True)
    End Sub

    Private Sub mnuSetupReports017_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 17, True)
    End Sub

    Private Sub mnuSetupReports018_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 18, True)
    End Sub

    Private Sub mnuSetupReports019_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 19, True)
    End Sub

    Private Sub mnuSetupReports020_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Report(PrintPreviewDialog1, 20, True)
    End Sub

    ''' <summary>
    ''' Prints only the selected record. It narrows the filter to "main field equals the selected
    ''' list text" for the call, then puts the earlier filter back.
    ''' </summary>
    Private Sub PrintRecord()
        Dim ldrMain As FieldDefinition
        Dim lcFindDataname As String
        Dim lcFindDataValue As String

        ldrMain = CType(aFieldDefinitions.Item(0), FieldDefinition)
        lcFindDataname = FindDataname
        lcFindDataValue = FindDatavalue
        FindDataname = ldrMain.Name
        FindDatavalue = lstItem.SelectedItem

        DetailedReport(PrintPreviewDialog1, "", Nothing)

        FindDataname = lcFindDataname
        FindDatavalue = lcFindDataValue

    End Sub

    ''' <summary>
    ''' Collects the main field value of every record that passes the current filter, sorts the
    ''' values and hands the list to DetailedReport. Records with an empty main value are left out.
    ''' </summary>
    Private Sub mnuDetailedReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDetailedReport.Click
        If lstItem.Items.Count = 0 Then MsgBox("There are no " & PluralItemName & " to report on.", MsgBoxStyle.OKOnly, "Info") : Exit Sub

        Dim al As ArrayList
        Dim dr As DataRecord
        Dim lcValue As String
        Dim ldrMain As FieldDefinition
        Dim lcMainDataname As String

        al = New ArrayList

        ldrMain = CType(aFieldDefinitions.Item(0), FieldDefinition)
        lcMainDataname = ldrMain.Name

        ' The loop reads until EOF on hDataIn, which DataFileOpenRead must have opened; each read
        ' receives the current filter name and value.
        DataFileOpenRead()
        While Not EOF(hDataIn)

            dr = New DataRecord()
            DataFileReadRecord(dr, FindDataname, FindDatavalue)

            lcValue = GetDataValueByDataName(dr, lcMainDataname)
            If lcValue <> "" Then al.Add(lcValue)

        End While
        DataFileClose()

        ' ArrayList.Sort uses the default comparer, so the report lists the values in string
        ' order.
        al.Sort()

        Dim lcFindDataname As String
        ' The filter is saved before the report and restored after it.
        lcFindDataname = FindDataname
        Dim lcFindDatavalue As String
        lcFindDatavalue = FindDatavalue

        DetailedReport(PrintPreviewDialog1, lcMainDataname, al)

        ' restore filter to original
        FindDataname = lcFindDataname
        FindDatavalue = lcFindDatavalue

    End Sub

    Private Sub mnuCreateRandomData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateRandomData.Click
        ' The wait cursor is shown while records are generated; LoadData runs afterwards so the
        ' new records appear.
        Me.Cursor = Cursors.WaitCursor
        CreateRandomData()
        Me.Cursor = Cursors.Default
        LoadData()
    End Sub

    Private Sub mnuRebuildIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRebuildIndex.Click
        ' LoadData runs after the rebuild, so the form reflects the new index before the message
        ' box appears.
        BuildIndexFile()
        LoadData()
        MsgBox("Rebuild index complete.", MsgBoxStyle.OKOnly, "Info")
    End Sub

    ''' <summary>
    ''' Turns the shown record into a new unsaved one. Mode becomes add, the first text box is
    ''' emptied so a new main value must be typed, and image fields are moved onto fresh temp
    ''' copies.
    ''' </summary>
    Private Sub CopyRecord()
        mode = "add"
        StatusBarPanel3.Text = UCase(mode)

        ' if the main form has an image, copy it to a new temp image so when the user
        ' copies this record and changes this image, the previous record is unaffected.

        Dim loTextBox As TextBox = CType(GetControlByTypeAndNumber("txt", 0), TextBox)
        loTextBox.Text = ""

        ' hose temp imaages
        Dim liImageCount As Integer
        Dim lcTempImagename As String

        ' Temp images 1 to 26 are removed first so that leftovers from an earlier add or copy are
        ' not picked up; a file that cannot be deleted is silently left.
        For liImageCount = 1 To 26
            lcTempImagename = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & liImageCount & "tempimage.tmp"
            If System.IO.File.Exists(lcTempImagename) = True Then
                Try
                    System.IO.File.Delete(lcTempImagename)
                Catch ex As Exception
                End Try
            End If
        Next liImageCount

        Dim liImageNum As Integer
        Dim liLoop As Integer
        Dim lcExistingImagename As String
        Dim lcNewImagename As String
        Dim ldr As FieldDefinition

        For liLoop = 0 To aFieldDefinitions.Count - 1
            ldr = CType(aFieldDefinitions.Item(liLoop), FieldDefinition)

            If ldr.Type = "image" Then
                loTextBox = CType(GetControlByTypeAndNumber("txt", liLoop), TextBox)
                lcExistingImagename = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & loTextBox.Text
                ' Temp numbers count image fields in definition order starting at 1, so the second
                ' image field gets "2tempimage.tmp".
                liImageNum = liImageNum + 1
                lcNewImagename = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & liImageNum & "tempimage.tmp"

                Try
                    System.IO.File.Copy(lcExistingImagename, lcNewImagename)
                    ' The textbox receives the temp file's name, relative to the images folder.
                    loTextBox.Text = liImageNum & "tempimage.tmp"
                Catch ex As Exception
                    ' If the copy fails, for example when the field has no picture, the field is
                    ' emptied rather than left pointing at the original file.
                    loTextBox.Text = ""
                End Try

            End If
        Next liLoop

        SetChangesMade(False)

        ' EditItem sets mode to edit, so add is set again afterwards.
        EditItem()
        mode = "add"
        StatusBarPanel3.Text = UCase(mode)
    End Sub


    Private Sub mnuFindDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFindDialog.Click
        Dim frm As New frmFindDialog
        frm.oMainForm2 = Me
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Window placement is saved on closing. When the window is maximized, only the state is
    ''' stored, so the last normal position and size are kept.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        If Me.WindowState = FormWindowState.Maximized Then
            SaveSettingToFile(REGAPP, "Settings", "frmMain2.windowstate", "maximized")
        Else
            SaveSettingToFile(REGAPP, "Settings", "frmMain2.windowstate", "normal")
            SaveSettingToFile(REGAPP, "Settings", "frmMain2.top", CStr(Me.Top))
            SaveSettingToFile(REGAPP, "Settings", "frmMain2.left", CStr(Me.Left))
            SaveSettingToFile(REGAPP, "Settings", "frmMain2.height", CStr(Me.Height))
            SaveSettingToFile(REGAPP, "Settings", "frmMain2.width", CStr(Me.Width))
        End If

    End Sub

    Private Sub mnuSetupReportDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetupReportDialog.Click
        Dim frm As New frmSetupReportDialog
        frm.oMainForm2 = Me
        frm.Show()
    End Sub

    Private Sub mnuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
        ShowHelp()
    End Sub

    Private Sub mnuEditDefFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditDefFile.Click
        ' The definition file sits beside the executable, named CollectionType plus ".def", and
        ' opens in Notepad. The path is quoted so folders with spaces work.
        Dim lcDefFileName As String = StripBackSlash(PathName(Application.ExecutablePath))
        lcDefFileName = lcDefFileName & System.IO.Path.DirectorySeparatorChar & CollectionType & ".def"
        System.Diagnostics.Process.Start("notepad.exe", """" & lcDefFileName & """")
    End Sub

    ''' <summary>
    ''' Starts a blank record. If the trial has expired, it shows the nag dialog and stops.
    ''' Otherwise it clears any active search and removes leftover temp images 1 to 26, reporting
    ''' delete failures instead of ignoring them as CopyRecord does.
    ''' </summary>
    Private Sub AddItem()
        If TrialExpired = True Then
            Dim frm As New frmNag
            frm.btnOK.Text = "Continue >>"
            frm.ShowDialog()
            Exit Sub
        End If

        If FindDataname <> "" Then
            ClearSearch()
        End If

        ClearForm()

        Dim ldr As FieldDefinition
        Dim liLoop As Integer

        ' hose temp imaages
        Dim liImageCount As Integer
        Dim lcTempImagename As String

        For liImageCount = 1 To 26
            lcTempImagename = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & liImageCount & "tempimage.tmp"
            If System.IO.File.Exists(lcTempImagename) = True Then
                Try
                    System.IO.File.Delete(lcTempImagename)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            End If
        Next liImageCount

        SetChangesMade(True)

        mode = "add"
        StatusBarPanel3.Text = UCase(mode)
        EnableDisableFormControls()

        ' Focus goes to the first varchar field; if there is none, no control is focused.
        For liLoop = 0 To aFieldDefinitions.Count - 1
            ' set focus to first data entry control
            ldr = CType(aFieldDefinitions.Item(liLoop), FieldDefinition)
            If ldr.Type = "varchar" Then
                Dim ctl As Control
                ctl = GetControlByTypeAndNumber("txt", liLoop)
                ctl.Select()
                ctl.Focus()
                Exit For
            End If
        Next liLoop

        ' The changes flag, set to True above, ends False once the blank form is ready.
        SetChangesMade(False)

    End Sub

    ''' <summary>
    ''' Switches to edit mode for the shown record, focuses the first varchar field and marks the
    ''' page unchanged.
    ''' </summary>
    Private Sub EditItem()
        Dim ldr As FieldDefinition
        Dim liLoop As Integer

        mode = "edit"
        StatusBarPanel3.Text = UCase(mode)
        EnableDisableFormControls()

        For liLoop = 0 To aFieldDefinitions.Count - 1
            ldr = CType(aFieldDefinitions.Item(liLoop), FieldDefinition)
            If ldr.Type = "varchar" Then
                Dim ctl As Control

                ctl = GetControlByTypeAndNumber("txt", liLoop)
                ctl.Select()
                ctl.Focus()
                Exit For
            End If
        Next liLoop

        SetChangesMade(False)

    End Sub

    ''' <summary>
    ''' Buttons are told apart by their Tag strings.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick

        Select Case e.Button.Tag
            Case "add"
                AddItem()

            Case "edit"
                EditItem()

            Case "delete"
                ' Delete from the toolbar is stopped by the same trial check as AddItem.
                If TrialExpired = True Then
                    Dim frm As New frmNag
                    frm.btnOK.Text = "Continue >>"
                    frm.ShowDialog()
                    Exit Sub
                End If
                DeleteItem(False)

            Case "copy"
                CopyRecord()

            Case "print"
                PrintRecord()

            Case "first"
                FirstRecord()

            Case "prev"
                PreviousRecord()

            Case "next"
                NextRecord()

            Case "last"
                LastRecord()

            Case "refresh"
                AlignControls()
                ShowCurrentPage()
                EnableDisableFormControls()

            Case "save"
                ' The form leaves add or edit mode only when SaveChanges reports success;
                ' otherwise the entered values stay on the page.
                If SaveChanges(False) = True Then
                    SetChangesMade(False)

                    mode = "select"
                    StatusBarPanel3.Text = UCase(mode)
                    EnableDisableFormControls()
                End If

            Case "cancel"
                ' Cancel returns to select mode and redraws the page without saving.
                mode = "select"
                StatusBarPanel3.Text = UCase(mode)
                DrawPage()
                EnableDisableFormControls()
        End Select
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer on its first tick makes it fire only once each time it is enabled.
        Timer1.Enabled = False
    End Sub

    Private Sub mnuSetPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetPassword.Click
        Dim frm As New frmPasswordSetup
        frm.ShowDialog()

    End Sub

    Private Sub mnuSetupItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetupItems.Click
        Dim frm As New frmSetupDialog
        frm.oMainForm2 = Me
        frm.ShowDialog()
    End Sub
End Class
End Namespace
