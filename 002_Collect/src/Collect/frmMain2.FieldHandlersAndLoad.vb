Imports Collect.modCommon
Imports Collect.modIO
Imports Collect.modMain
Imports Collect.modString

Namespace Collect
Partial Public Class frmMain2
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------
    ' NAME        : ProcessLookupButton
    '
    ' DESCRIPTION : Handles clicking of the picture button (via keyboard or mouse)
    '               next to textboxes that have pop-up lookup tables associated
    '               with them.
    '
    ' PARAMETERS  : sender - identifies the button that was clicked.
    '               ev - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub ProcessLookupButton(ByVal sender As Object, ByVal ev As System.EventArgs)
        ' This will bring up a lookup dialog of whatever type is needed.
        Dim PictureBox_Button As PictureBox
        Dim TextBox_Value As TextBox
        Dim Index1 As Integer
        Dim idx As Integer
        Dim TextBoxContents As String

        Dim formMultiSelectLookup As frmMultiSelectLookup
        Dim formSelectLookup As frmSelectLookup

        ' Wire this handler only to PictureBox controls; the implicit conversion fails for any
        ' other sender.
        PictureBox_Button = sender
        idx = GetControlNumber(PictureBox_Button.Name)
        Dim FieldDefinition As FieldDefinition = aFieldDefinitions(idx)

        ' The button, its text box and its entry in aFieldDefinitions all share one control
        ' number. Each button needs a control whose name starts with "txt" and carries the same
        ' number on pnlWork.
        For Index1 = 0 To pnlWork.Controls.Count - 1
            If GetControlNumber(pnlWork.Controls(Index1).Name) = idx Then
                If Mid(pnlWork.Controls(Index1).Name, 1, 3) = "txt" Then
                    TextBox_Value = pnlWork.Controls(Index1)
                    Exit For
                End If
            End If
        Next Index1

        ' Captured before the dialog, which writes its result straight into ReturnToControl;
        ' comparing against it afterwards is how this handler detects a change.
        TextBoxContents = TextBox_Value.Text

        If FieldDefinition.AllowMultiple Then
            ' Multi lookups -----------------------------------------------------------
            formMultiSelectLookup = New frmMultiSelectLookup
            ' Multi-select titles use the plural name, single-select ones the display name.
            formMultiSelectLookup.Text = "Select " & FieldDefinition.PluralName
            ' Passes the current text so the dialog receives the existing choices.
            formMultiSelectLookup.SelectedItems = TextBox_Value.Text
            formMultiSelectLookup.ReturnToControl = TextBox_Value
            formMultiSelectLookup.DataName = FieldDefinition.Name
            formMultiSelectLookup.DisplayDataName = FieldDefinition.DisplayName

            formMultiSelectLookup.ShowDialog()
        Else
            formSelectLookup = New frmSelectLookup
            formSelectLookup.ReturnToControl = TextBox_Value
            formSelectLookup.DataName = FieldDefinition.Name
            formSelectLookup.DisplayName = FieldDefinition.DisplayName
            formSelectLookup.Text = "Select " & FieldDefinition.DisplayName
            formSelectLookup.ShowDialog()
        End If

        If StrCmp(TextBoxContents, TextBox_Value.Text) <> 0 Then
            SetChangesMade(True)
        End If
    End Sub 'ProcessLookupButton

    '------------------------------------------------------------------------------
    ' NAME        : ProcessFormatInteger
    '
    ' DESCRIPTION : Handles Leaving events on textboxes that contain integers.
    '
    ' PARAMETERS  : sender - identifies the textbox that was left.
    '               ev - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub ProcessFormatInteger(ByVal sender As Object, ByVal ev As System.EventArgs)
        ' Format as a number, no commas or dollar sign
        Dim TextBox_Value As TextBox
        Dim I As Integer
        Dim FormatString As String
        Dim idx As Integer
        TextBox_Value = sender
        idx = GetControlNumber(TextBox_Value.Name)
        Dim FieldDefinition As FieldDefinition = aFieldDefinitions(idx)

        ' One "#" per character of the field length; Len 3 gives "###".
        For I = 1 To FieldDefinition.Len
            FormatString = FormatString & "#"
        Next I

        ' Val keeps only the leading number and "#" shows nothing for zero, so empty or
        ' non-numeric input clears the field; decimals are rounded, 4.6 giving 5. The count of "#"
        ' does not cut longer numbers: 12345 with "###" still shows 12345.
        TextBox_Value.Text = Format(Val(TextBox_Value.Text), FormatString)

        ' The comparison runs on the formatted text, so input that formats to the same text as
        ' EnterTextboxValue is not counted as a change.
        If StrCmp(EnterTextboxValue, TextBox_Value.Text) <> 0 Then
            SetChangesMade(True)
        End If
    End Sub 'ProcessFormatInteger

    '------------------------------------------------------------------------------
    ' NAME        : ProcessLookupDateButton
    '
    ' DESCRIPTION : Handles clicking of the picture button (via keyboard or mouse)
    '               next to textboxes that have pop-up calendars associated
    '               with them.
    '
    ' PARAMETERS  : sender - identifies the button that was clicked.
    '               ev - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub ProcessLookupDateButton(ByVal sender As Object, ByVal ev As System.EventArgs)
        ' Brings up a little calendar

        Dim PictureBox_Date As PictureBox
        Dim TextBox_Date As TextBox
        Dim Index1 As Integer
        Dim idx As Integer
        Dim Old_Value As String
        Dim frm As frmCalendar

        PictureBox_Date = sender
        idx = GetControlNumber(PictureBox_Date.Name)
        Dim FieldDefinition As FieldDefinition = aFieldDefinitions(idx)

        For Index1 = 0 To pnlWork.Controls.Count - 1
            If GetControlNumber(pnlWork.Controls(Index1).Name) = idx Then
                If Mid(pnlWork.Controls(Index1).Name, 1, 3) = "txt" Then
                    TextBox_Date = pnlWork.Controls(Index1)
                    Exit For
                End If
            End If
        Next Index1

        Old_Value = TextBox_Date.Text
        frm = New frmCalendar
        ' Appends " Date" unless the display name already contains "date" in any case: "Purchase"
        ' gives "Purchase Date", "Due date" stays as it is.
        If InStr(LCase(FieldDefinition.DisplayName), "date") = 0 Then
            frm.Text = Trim(FieldDefinition.DisplayName) & " Date"
        Else
            frm.Text = FieldDefinition.DisplayName
        End If
        ' The calendar writes to the control found here, while the change check reads TextBox_Date
        ' from the loop above; both lookups must resolve to the same text box.
        frm.ControlToUpdate = GetControlByTypeAndNumber("txt", idx)
        frm.ShowDialog()

        If StrCmp(Old_Value, TextBox_Date.Text) <> 0 Then
            SetChangesMade(True)
        End If
    End Sub 'ProcessLookupDateButton

    '------------------------------------------------------------------------------
    ' NAME        : ProcessBigTextboxExpand
    '
    ' DESCRIPTION : Handles clicking of the picture button (via keyboard or mouse)
    '               next to textboxes that have pop-up notes dialogs associated
    '               with them.
    '
    ' PARAMETERS  : sender - identifies the button that was clicked.
    '               ev - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub ProcessBigTextboxExpand(ByVal sender As Object, ByVal ev As System.EventArgs)
        ' Brings up a text entry screen and puts the information entered
        ' back into the textbox

        Dim PictureBox_Notes As PictureBox
        Dim idx As Integer
        Dim OurTextBox As TextBox
        Dim frm As frmNotes
        Dim strFieldName As String
        Dim FieldDefinition As FieldDefinition

        PictureBox_Notes = sender
        idx = GetControlNumber(PictureBox_Notes.Name)
        OurTextBox = GetControlByTypeAndNumber("txt", idx)
        FieldDefinition = aFieldDefinitions(idx)
        strFieldName = FieldDefinition.Name

        LastItemAdded = ""
        frm = New frmNotes
        frm.TextBox1.Text = OurTextBox.Text
        frm.Text = FieldDefinition.DisplayName
        frm.oTextbox = OurTextBox
        frm.ofrmMain2 = Me
        frm.ShowDialog()

        ' This marks the record changed whenever the notes dialog closes, whether or not the text
        ' differs.
        SetChangesMade(True)
    End Sub

    '------------------------------------------------------------------------------
    ' NAME        : ProcessGeneralTextbox
    '
    ' DESCRIPTION : Handles Leaving events on textboxes that have no specialized
    '                processing associated with them.
    '
    ' PARAMETERS  : sender - identifies the textbox that was left.
    '               ev - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub ProcessGeneralTextbox(ByVal sender As Object, ByVal ev As System.EventArgs)
        ' Performs appropriate tasks for the control.
        ' Force uppercase if the field requires it.
        ' Handle potential changes to field.

        Dim TextBox_General As TextBox
        Dim idx As Integer
        TextBox_General = sender
        idx = GetControlNumber(TextBox_General.Name)
        Dim FieldDefinition As FieldDefinition = aFieldDefinitions(idx)

        ' Uppercasing runs before the comparison, so the comparison sees the text as it will be
        ' kept.
        If FieldDefinition.UpperCase Then
            TextBox_General.Text = UCase(TextBox_General.Text)
        End If

        If StrCmp(EnterTextboxValue, TextBox_General.Text) <> 0 Then
            SetChangesMade(True)
        End If

    End Sub 'ProcessGeneralTextbox

    '------------------------------------------------------------------------------
    ' NAME        : ProcessDateTextbox
    '
    ' DESCRIPTION : Handles Leaving events on textboxes that have dates.
    '
    ' PARAMETERS  : sender - identifies the textbox that was left.
    '               ev - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub ProcessDateTextbox(ByVal sender As Object, ByVal ev As System.EventArgs)
        ' Must be a valid date or cleared out.
        ' Format as a short date.
        ' Handle potential changes to field.

        Dim TextBox_Date As TextBox
        Dim idx As Integer
        TextBox_Date = sender
        idx = GetControlNumber(TextBox_Date.Name)
        Dim FieldDefinition As FieldDefinition = aFieldDefinitions(idx)

        ' An empty box is left empty and skips parsing; any text CDate cannot read is cleared
        ' without a message.
        If StrCmp(TextBox_Date.Text, "") <> 0 Then
            ' Date was entered.
            Try
                ' "d" is the current culture's short date pattern, so the stored text follows the
                ' machine's regional settings.
                TextBox_Date.Text = Format(CDate(TextBox_Date.Text), "d")
            Catch e As Exception
                ' Problem formatting date.
                TextBox_Date.Text = ""
            End Try
        End If

        If StrCmp(TextBox_Date.Text, EnterTextboxValue) <> 0 Then
            SetChangesMade(True)
        End If
    End Sub 'ProcessDateTextbox

    '------------------------------------------------------------------------------
    ' NAME        : ProcessFormatMoney
    '
    ' DESCRIPTION : Handles Leaving events on textboxes that have money values.
    '
    ' PARAMETERS  : sender - identifies the textbox that was left.
    '               ev - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub ProcessFormatMoney(ByVal sender As Object, ByVal ev As System.EventArgs)
        ' Change the format to money
        ' Must be a number or nulled out.

        Dim TextBox_Money As TextBox
        Dim idx As Integer
        TextBox_Money = sender
        idx = GetControlNumber(TextBox_Money.Name)
        Dim FieldDefinition As FieldDefinition = aFieldDefinitions(idx)

        ' Val reads only the leading number and stops at the first character it cannot read, so
        ' Val("1,234") is 1 and text with no leading number gives 0, which leaves the field
        ' showing zero rather than blank. Val always takes "." as the decimal point, while "c"
        ' writes the current culture's currency form: 1234.5 becomes $1,234.50 under a US culture.
        TextBox_Money.Text = Format(Val(StripAlpha(TextBox_Money.Text)), "c")

        If StrCmp(TextBox_Money.Text, EnterTextboxValue) <> 0 Then
            SetChangesMade(True)
        End If

    End Sub 'ProcessFormatMoney

    '------------------------------------------------------------------------------
    ' NAME        : mnuAbout_Click
    '
    ' DESCRIPTION : Handles clicking of the About menu option.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frm As New frmAbout
        frm.ShowDialog()
    End Sub 'mnuAbout_Click


    '------------------------------------------------------------------------------
    ' NAME        : mnuExit_Click
    '
    ' DESCRIPTION : Handles clicking of the Exit menu option.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub 'mnuExit_Click

    Private Sub mnuSetupDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As frmSetupDialog
        frm = New frmSetupDialog
        frm.oMainForm2 = Me
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' A form's KeyDown sees keys pressed in its child controls only when KeyPreview is True.
    ''' </summary>
    Private Sub frmMain2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' These are the actions we need to take based on various keyboard presses.


        ' e.Handled = True means we processed the keypress and don't want anyone else to try and process it.

        Select Case e.KeyCode

            Case Keys.Escape
                ' Exit field edit mode.
                e.Handled = True
                If StrCmp(mode, "edit") = 0 Or StrCmp(mode, "add") = 0 Then
                    ' Only save if we're in edit mode.
                    If ChangesMade = True Then
                        Select Case (MsgBox("Save changes?", MsgBoxStyle.YesNoCancel, "Question"))
                            ' DrawPage clears the form and reloads the selected item, replacing
                            ' the unsaved values on the page.
                            Case MsgBoxResult.No
                                mode = "select"
                                StatusBarPanel3.Text = UCase(mode)
                                DrawPage()
                                EnableDisableFormControls()
                            Case MsgBoxResult.Yes
                                ' If SaveChanges returns False, the mode and the changes flag stay
                                ' as they were, so the user remains in edit or add mode.
                                If SaveChanges(True) Then
                                    SetChangesMade(False)
                                    mode = "select"
                                    StatusBarPanel3.Text = UCase(mode)
                                    EnableDisableFormControls()
                                End If
                            ' Cancel stays in the current mode with the edits kept on the page.
                            Case MsgBoxResult.Cancel
                        End Select
                    Else
                        mode = "select"
                        StatusBarPanel3.Text = UCase(mode)
                        DrawPage()
                        EnableDisableFormControls()
                    End If
                Else
                    ' Only Yes exits; No and Cancel both leave the program running. End stops the
                    ' program at once, so FormClosing and other close handlers do not run, unlike
                    ' mnuExit, which calls Close.
                    If MsgBox("Exit " & AppName & "?", (MsgBoxStyle.YesNoCancel), Nothing) = MsgBoxResult.Yes Then
                        End
                    End If
                End If

            Case Keys.F5
                ' Redraw the screen.
                AlignControls()
                ShowCurrentPage()

            Case Keys.F10
                ' Save any changes.
                If StrCmp(mode, "add") = 0 Or StrCmp(mode, "edit") = 0 Then
                    ' A failed save keeps the current mode. Handled is set only in add or edit
                    ' mode, so F10 in select mode is passed on.
                    If SaveChanges(True) Then
                        mode = "select"
                        StatusBarPanel3.Text = UCase(mode)
                        EnableDisableFormControls()
                        SetChangesMade(False)
                    End If
                    e.Handled = True
                End If
        End Select
    End Sub

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports001_Click
    '
    ' DESCRIPTION : Handles clicking of the first report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports001_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports001.Click
        ' Each report item passes the number in its own name, 1 to 10, to Report.
        Call Report(PrintPreviewDialog1, 1, False)
    End Sub 'mnuReports001_Click

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports002_Click
    '
    ' DESCRIPTION : Handles clicking of the second report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports002_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports002.Click
        Call Report(PrintPreviewDialog1, 2, False)
    End Sub 'mnuReports002_Click

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports003_Click
    '
    ' DESCRIPTION : Handles clicking of the third report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports003_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports003.Click
        Call Report(PrintPreviewDialog1, 3, False)
    End Sub 'mnuReports003_Click

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports004_Click
    '
    ' DESCRIPTION : Handles clicking of the fourth report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports004_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports004.Click
        Call Report(PrintPreviewDialog1, 4, False)
    End Sub 'mnuReports004_Click

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports005_Click
    '
    ' DESCRIPTION : Handles clicking of the fifth report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports005_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports005.Click
        Call Report(PrintPreviewDialog1, 5, False)
    End Sub 'mnuReports005_Click

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports006_Click
    '
    ' DESCRIPTION : Handles clicking of the sixth report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports006_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports006.Click
        Call Report(PrintPreviewDialog1, 6, False)
    End Sub 'mnuReports006_Click

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports007_Click
    '
    ' DESCRIPTION : Handles clicking of the seventh report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports007_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports007.Click
        Call Report(PrintPreviewDialog1, 7, False)
    End Sub 'mnuReports007_Click

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports008_Click
    '
    ' DESCRIPTION : Handles clicking of the eigth report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports008.Click
        Call Report(PrintPreviewDialog1, 8, False)
    End Sub 'mnuReports008_Click

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports009_Click
    '
    ' DESCRIPTION : Handles clicking of the ninth report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports009_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports009.Click
        Call Report(PrintPreviewDialog1, 9, False)
    End Sub 'mnuReports009_Click

    '------------------------------------------------------------------------------
    ' NAME        : mnuReports010_Click
    '
    ' DESCRIPTION : Handles clicking of the tenth report menu item.
    '
    ' PARAMETERS  : sender - identifies the menu item that was clicked.
    '               e - object that holds the event parameters.
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Private Sub mnuReports010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports010.Click
        Call Report(PrintPreviewDialog1, 10, False)
    End Sub 'mnuReports010_Click

    ''' <summary>
    ''' Form tasks to perform when the form is first displayed after it has
    ''' been opened at application startup.
    ''' </summary>
    ''' <remarks>
    ''' Perform any required setup, initialization, retrieval of 
    ''' stored data to be displayed.
    ''' </remarks>
    ''' 
    Public Sub InitialLoad()
        If AppName <> "" Then
            Me.Text = AppName
        End If

        ' A space goes in only when there is text before it: AppName "App" and database "Books"
        ' give "App (Books)".
        If CurrentDatabaseName <> "" Then
            If Me.Text <> "" Then
                Me.Text = Me.Text & " "
            End If
            Me.Text = Me.Text & "(" & CurrentDatabaseName & ")"
        End If

        If Not (AppIcon Is Nothing) Then
            Me.Icon = AppIcon
        End If

        ' "&" makes the next letter the menu access key; ItemName is shown in lower case, as in
        ' "&First book..".
        mnuFirstItem.Text = "&First " & LCase(ItemName) & ".."
        mnuPreviousItem.Text = "&Previous " & LCase(ItemName) & ".."
        mnuNextItem.Text = "&Next " & LCase(ItemName) & ".."
        mnuLastItem.Text = "&Last " & LCase(ItemName) & ".."

        LoadData()
        SetChangesMade(False)
    End Sub 'InitialLoad

    ''' <summary>
    ''' Form tasks to perform when the form is first displayed.
    ''' </summary>
    ''' <remarks>
    ''' Perform minimal setup tasks such as establishing prompts,
    ''' restoring the window state and aligning the controls.
    ''' </remarks>
    ''' 
    Private Sub frmMain2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PageLoading = 0

        ' Indexes follow the toolbar's button order; index 5 gets no tooltip.
        ToolBar1.Buttons(0).ToolTipText = "Add new " + LCase(ItemName)
        ToolBar1.Buttons(1).ToolTipText = "Edit this " + LCase(ItemName)
        ToolBar1.Buttons(2).ToolTipText = "Delete this " + LCase(ItemName)
        ToolBar1.Buttons(3).ToolTipText = "Copy this " + LCase(ItemName)
        ToolBar1.Buttons(4).ToolTipText = "Print this " + LCase(ItemName)
        ToolBar1.Buttons(6).ToolTipText = "Goto first " + LCase(ItemName)
        ToolBar1.Buttons(7).ToolTipText = "Goto previous " + LCase(ItemName)
        ToolBar1.Buttons(8).ToolTipText = "Goto next " + LCase(ItemName)
        ToolBar1.Buttons(9).ToolTipText = "Goto last " + LCase(ItemName)

        Me.Top = GetSettingFromFile(REGAPP, "Settings", "frmMain2.top", CStr(Me.Top))
        Me.Left = GetSettingFromFile(REGAPP, "Settings", "frmMain2.left", CStr(Me.Left))
        Me.Height = GetSettingFromFile(REGAPP, "Settings", "frmMain2.height", CStr(Me.Height))
        Me.Width = GetSettingFromFile(REGAPP, "Settings", "frmMain2.width", CStr(Me.Width))
        ' Centering uses the Height and Width just read from the settings file, so these lines
        ' must follow those reads.
        Me.Top = Screen.PrimaryScreen.WorkingArea.Height / 2 - (Me.Height / 2)
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width / 2 - (Me.Width / 2)
        ' Only the exact text "maximized" opens the window maximized; any other stored value, or
        ' none, opens it normal.
        If GetSettingFromFile(REGAPP, "Settings", "frmMain2.windowstate", "normal") = "maximized" Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If
        ' Keeps the item count panel as wide as the list panel.
        StatusBarPanel1.Width = pnlListBox.Width

        ' Raised only after size and window state are restored, so a LoadData run before this
        ' point skips ShowCurrentPage.
        PageLoading = 1
        AlignControls()

        mode = "select"
        StatusBarPanel3.Text = UCase(mode)
        EnableDisableFormControls()
    End Sub 'frmMain2_Load

    '------------------------------------------------------------------------------
    ' NAME        : BuildIndexFile
    '
    ' DESCRIPTION : Builds an index file based on the first field definition,
    '               replacing any index file that already exists.
    '
    ' PARAMETERS  : (None)
    '
    ' RETURNS     : (None)
    '------------------------------------------------------------------------------
    Sub BuildIndexFile()
        Dim IndexFileName As String
        Dim IndexFileHandle As Integer
        Dim FieldDefinition As FieldDefinition
        Dim idx As Integer


        ' The index path is the database folder plus CollectionType plus "index.txt": folder
        ' "data" with CollectionType "books" gives "data\booksindex.txt".
        IndexFileName = StripBackSlash(PathName(CurrentDatabasePath)) + "\" + CollectionType + "index.txt"

        ' If the old index cannot be deleted, the error is shown and the old file stays in place.
        If System.IO.File.Exists(IndexFileName) Then
            Try
                System.IO.File.Delete(IndexFileName)
            Catch e As Exception
                ShowErrorMessage(e)
                Exit Sub
            End Try
        End If

        ' Open the index file.
        IndexFileHandle = FreeFile()
        FileOpen(IndexFileHandle, IndexFileName, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

        ' Only the first field definition feeds the index; with none, the index is closed as an
        ' empty file.
        Try
            FieldDefinition = aFieldDefinitions(0)
        Catch
            FileClose(IndexFileHandle)
            Exit Sub
        End Try
        DataFileOpenRead()

        dr = New DataRecord()

        ' Pass the data file to a core file reading routine
        ' to load our records.
        Do Until EOF(hDataIn)
            DataFileReadRecord(dr, "", "") ' No filter on the file

            ' We know we're only dealing with one field.
            For idx = 0 To dr.Fields.Count() - 1
                ' Fields are held as "name=value"; the name is matched without regard to case and
                ' the text after "=" is written, so field Title with "title=Moby Dick" writes
                ' "Moby Dick". Records without the field add no line, and only the first match per
                ' record is used.
                If LCase(Mid(dr.Fields.Item(idx), 1, Len(FieldDefinition.Name) + 1)) = LCase(FieldDefinition.Name & "=") Then
                    PrintLine(IndexFileHandle, Mid(dr.Fields.Item(idx), Len(FieldDefinition.Name) + 2))
                    Exit For
                End If
            Next

        Loop

        DataFileClose()
        FileClose(IndexFileHandle)
    End Sub 'BuildIndexFile


    '------------------------------------------------------------------------------
    ' NAME        : LoadData
    '
    ' DESCRIPTION : Populates the items in the list box.
    '
    ' PARAMETERS  : (None)
    '
    ' RETURNS     : (None).
    '------------------------------------------------------------------------------
    Public Sub LoadData()
        SetChangesMade(False)
        lstItem.Items.Clear()
        ' With no field definitions this returns before ShowItemCount and DrawPage, so the status
        ' bar and page keep what they showed.
        If aFieldDefinitions.Count = 0 Then
            Exit Sub
        End If

        ' A find reads the data file directly; without one the list comes from the index file,
        ' which is built first if missing.
        If FindDataname <> "" Then
            Dim FieldDefinition As FieldDefinition
            Dim idx As Integer

            FieldDefinition = aFieldDefinitions(0)

            ' Find code.
            DataFileOpenRead()

            dr = New DataRecord()

            ' Pass the data file to a core file reading routine
            ' to load our records.
            Do Until EOF(hDataIn)
                If FindDataname <> "" Then
                    DataFileReadRecord(dr, FindDataname, FindDatavalue)
                Else
                    DataFileReadRecord(dr, "", "") ' No filter on the file
                End If
                ' We know we're only dealing with one field.
                For idx = 0 To dr.Fields.Count() - 1
                    If LCase(Mid(dr.Fields.Item(idx), 1, Len(FieldDefinition.Name) + 1)) = LCase(FieldDefinition.Name & "=") Then
                        ' List entries are first-field values, not record positions; DrawPage
                        ' passes the selected text to ReadData.
                        lstItem.Items.Add(Mid(dr.Fields.Item(idx), Len(FieldDefinition.Name) + 2))
                        Exit For
                    End If
                Next
            Loop
            DataFileClose()
        Else
            ' No find code used, load the index file and go.
            Dim IndexFileName As String
            Dim IndexFileHandle As Integer
            Dim strIndexItem As String

            IndexFileName = StripBackSlash(PathName(CurrentDatabasePath)) + "\" + CollectionType + "index.txt"
            If Not System.IO.File.Exists(IndexFileName) Then
                BuildIndexFile()
            End If
            If System.IO.File.Exists(IndexFileName) Then
                IndexFileHandle = FreeFile()
                FileOpen(IndexFileHandle, IndexFileName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                Do Until EOF(IndexFileHandle)
                    strIndexItem = LineInput(IndexFileHandle)
                    ' Blank lines are skipped, so a record whose first field is empty gets no list
                    ' entry.
                    If strIndexItem <> "" Then
                        lstItem.Items.Add(strIndexItem)
                    End If
                Loop
                FileClose(IndexFileHandle)
            End If
        End If

        ' The lookup lists are read again from the current database's files, which Open Database,
        ' Restore and Start over change.
        For Each oLookupField As FieldDefinition In aFieldDefinitions
            If oLookupField.Lookup Then RepopulateCombo(oLookupField.Name, False)
        Next

        If lstItem.Items.Count > 0 Then
            ' Selects the first entry so DrawPage has a record to show.
            lstItem.SetSelected(0, True)
        End If
        lstItem.Focus()
        ShowItemCount()
        SetChangesMade(False)
        DrawPage()
        If PageLoading > 0 Then
            ShowCurrentPage()
        End If
        EnableDisableFormControls()

        ' When a find matches nothing, the find is cleared and the full list reloaded. The nested
        ' call has an empty FindDataname, so it never reaches this block again.
        If StrCmp(FindDataname, "") <> 0 Then
            If lstItem.Items.Count = 0 Then
                MsgBox("No " & PluralItemName & " matched your search.", , "Info")

                FindDataname = ""
                FindDatavalue = ""

                Call LoadData()
            End If
        End If
    End Sub 'LoadData

    Private Sub ShowItemCount()
        StatusBarPanel1.Text = Proper(PluralItemName) & ": " & lstItem.Items.Count
    End Sub 'ShowItemCount

    ''' <summary>
    ''' Looks for the currently selected item in the list box and displays its
    ''' data.
    ''' </summary>
    ''' <remarks>
    ''' Clears the form and removes temporary image files if the list is empty.
    ''' </remarks>
    ''' 
    Public Sub DrawPage()
        Dim strCurrentItem As String

        ' With an empty list the form is cleared and temporary images 1 to 26 are removed, such as
        ' "images\3tempimage.tmp" under the database folder. A failed delete shows the error and
        ' the loop goes on.
        If lstItem.Items.Count = 0 Then
            ClearForm()
            Dim i As Integer
            For i = 1 To 26
                Dim strTempImageFilename As String

                strTempImageFilename = StripBackSlash(PathName(CurrentDatabasePath)) + "\images\" + CStr(i) & "tempimage.tmp"
                If System.IO.File.Exists(strTempImageFilename) Then
                    Try
                        System.IO.File.Delete(strTempImageFilename)
                    Catch e As Exception
                        ShowErrorMessage(e)
                    End Try
                End If

            Next
        End If
        ' With items but no selection the form is not cleared and keeps what it showed.
        If lstItem.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        ClearForm()
        strCurrentItem = lstItem.Items.Item(lstItem.SelectedIndex)
        ReadData(strCurrentItem)
        PutDataOnPage()
    End Sub 'DrawPage

End Class 'frmMain2
End Namespace
