' Lays out and handles the per-field controls of the main data-entry form. Every field in
' aFieldDefinitions owns a set of panel controls whose names carry the field's index as digits.
' AlignControls positions those controls in columns on pnlWork. The event handlers recover the
' field index from the sender's name with GetControlNumber, then look up the FieldDefinition and
' sibling controls by that index. Focus handlers store CurrentFieldNumber and the value on entry,
' so later change and key handlers can decide whether to call SetChangesMade. Image fields keep a
' loaded Bitmap in aBitmap keyed by ImageIndex and a copy of the chosen file in the database's
' images folder, and the reset and zoom handlers read these back.
Option Strict Off
Option Explicit On 
Imports System.IO
Namespace Collect
Partial Public Class frmMain2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Places each field's label and input controls top to bottom in 260-pixel-wide columns inside
    ''' pnlWork, starting a new column whenever the next field would cross the panel's bottom
    ''' margin, and records the chosen page and column on each FieldDefinition. It expects the
    ''' controls for every index to exist already under the names that GetControlByTypeAndNumber
    ''' resolves, and it is called again after an image is loaded.
    ''' </summary>
    Public Sub AlignControls()

        Dim iX As Integer
        Dim oFieldDefinition As FieldDefinition
        Dim lLeftOffset, lTopOffset As Integer
        Dim lColumnPitch As Integer
        Dim lPageNumber As Integer
        Dim lColumnNumber As Integer
        Dim lFieldHeight As Integer
        Dim lPageCounter As Integer = MaxPage
        ' Horizontal gap from a column's left edge, where the label sits, to the input control
        ' beside it.
        Dim lControlLeftOffset As Integer = 90

        'empty these flags to indicate where to display the field
        For iX = 0 To modMain.aFieldDefinitions.Count - 1
            oFieldDefinition = aFieldDefinitions.Item(0)
            oFieldDefinition.DisplayColumn = -1
            oFieldDefinition.DisplayPage = -1
        Next iX

        'set initial position for controls
        lLeftOffset = 8
        lTopOffset = 10
        lColumnNumber = 1
        lPageNumber = 1
        ' Each wrapped column starts 260 pixels right of the previous one, so the third column's
        ' labels start at 8 + 2 * 260 = 528.
        lColumnPitch = 260
        lFieldHeight = 0

        'traverse all fields and position controls depending on the type of data to be displayed in each
        For iX = 0 To modMain.aFieldDefinitions.Count - 1
            ' This value is the vertical space the field will take. It equals the
            ' step the field adds below: 25 for every field, plus 80 for images (105) or 50 for
            ' text (75). Keep these numbers in step, or a field can run past the bottom of the
            ' panel.
            lFieldHeight = 0
            oFieldDefinition = aFieldDefinitions.Item(iX)
            Select Case oFieldDefinition.Type
                Case "image"
                    lFieldHeight = 105
                Case "text"
                    lFieldHeight = 75
                Case Else
                    lFieldHeight = 25
            End Select

            ' Wraps before placing the field so a tall control never straddles the bottom.
            ' Example: with pnlWork.Height 400 the limit is 385; at lTopOffset 310 an image field
            ' needs 105, and 415 > 385, so it goes to the top (10) of the next column at left 8 +
            ' 260 = 268. A field taller than the whole panel still wraps only once and is placed
            ' anyway.
            If lTopOffset + lFieldHeight > Me.pnlWork.Height - 15 Then
                lTopOffset = 10
                lColumnNumber += 1
                lLeftOffset += lColumnPitch
            End If
            oFieldDefinition = aFieldDefinitions.Item(iX)
            ' lPageNumber is never changed in this method, so every field gets page 1; only the
            ' column varies.
            oFieldDefinition.DisplayPage = lPageNumber
            oFieldDefinition.DisplayColumn = lColumnNumber
            ' Every field has a label at the column's left edge; its input controls follow at
            ' lLeftOffset + 90.
            With CType(GetControlByTypeAndNumber("lbl", iX), Label)
                .Top = lTopOffset
                .Left = lLeftOffset
            End With
            Select Case oFieldDefinition.Type
                Case "boolean"
                    With CType(GetControlByTypeAndNumber("chk", iX), CheckBox)
                        ' The checkbox sits 4 pixels higher than the label on the same row.
                        .Top = lTopOffset - 4
                        .Left = lLeftOffset + lControlLeftOffset
                    End With
                Case "money"
                    With CType(GetControlByTypeAndNumber("txt", iX), TextBox)
                        .Top = lTopOffset
                        .Left = lLeftOffset + lControlLeftOffset
                    End With
                Case "image"
                    With CType(GetControlByTypeAndNumber("pic", iX), PictureBox)
                        .Top = lTopOffset
                        .Left = lLeftOffset + lControlLeftOffset
                    End With
                    ' The add, reset and zoom buttons of an image field are stacked in one column
                    ' 100 pixels right of the picture box, each 17 pixels below the one before, so
                    ' moving btnAddPic moves the other two.
                    With CType(GetControlByTypeAndNumber("btnAddPic", iX), PictureBox)
                        .Top = lTopOffset
                        .Left = lLeftOffset + lControlLeftOffset + 100
                    End With
                    With CType(GetControlByTypeAndNumber("btnReset", iX), PictureBox)
                        .Top = CType(GetControlByTypeAndNumber("btnAddPic", iX), PictureBox).Top + 17
                        .Left = CType(GetControlByTypeAndNumber("btnAddPic", iX), PictureBox).Left
                    End With
                    With CType(GetControlByTypeAndNumber("btnZoom", iX), PictureBox)
                        .Top = CType(GetControlByTypeAndNumber("btnReset", iX), PictureBox).Top + 17
                        .Left = CType(GetControlByTypeAndNumber("btnAddPic", iX), PictureBox).Left
                    End With

                    ' Adds 80 on top of the common 25 added below, reserving 105 pixels for the
                    ' picture and its buttons.
                    lTopOffset += 80
                Case "text"
                    With CType(GetControlByTypeAndNumber("txt", iX), TextBox)
                        .Top = lTopOffset
                        .Left = lLeftOffset + lControlLeftOffset
                    End With
                    'button location depends on length of text box (usually multi-line,which is resizable)
                    With CType(GetControlByTypeAndNumber("btnExpand", iX), PictureBox)
                        .Top = lTopOffset + 1
                        ' Placed from the text box's current width, so a resized text box keeps
                        ' its expand button right beside it; the width must already be set when
                        ' this runs.
                        .Left = CType(GetControlByTypeAndNumber("txt", iX), TextBox).Left + CType(GetControlByTypeAndNumber("txt", iX), TextBox).Width + 1
                    End With
                    lTopOffset += 50
                Case "int"
                    With CType(GetControlByTypeAndNumber("txt", iX), TextBox)
                        .Top = lTopOffset
                        .Left = lLeftOffset + lControlLeftOffset
                    End With
                Case "date"
                    With CType(GetControlByTypeAndNumber("txt", iX), TextBox)
                        .Top = lTopOffset
                        .Left = lLeftOffset + lControlLeftOffset
                    End With
                    With CType(GetControlByTypeAndNumber("btnLookupDate", iX), PictureBox)
                        ' Like the expand button, the date lookup button follows the text box's
                        ' current right edge, here with a 2-pixel gap.
                        .Left = CType(GetControlByTypeAndNumber("txt", iX), TextBox).Left + CType(GetControlByTypeAndNumber("txt", iX), TextBox).Width + 2
                        .Top = lTopOffset + 1
                    End With
                Case Else
                    ' Single-value lookups use a combo with an add-item button; multi-value
                    ' lookups and plain fields use a text box, with a lookup button only when
                    ' Lookup and AllowMultiple are both set.
                    If oFieldDefinition.Lookup And Not oFieldDefinition.AllowMultiple Then
                        With CType(GetControlByTypeAndNumber("cbo", iX), ComboBox)
                            .Top = lTopOffset
                            .Left = lLeftOffset + lControlLeftOffset
                        End With
                        With CType(GetControlByTypeAndNumber("btnAddItem", iX), PictureBox)

                            .Left = CType(GetControlByTypeAndNumber("cbo", iX), ComboBox).Left + CType(GetControlByTypeAndNumber("cbo", iX), ComboBox).Width + 1
                            .Top = lTopOffset + 2
                        End With
                    Else
                        With CType(GetControlByTypeAndNumber("txt", iX), TextBox)
                            .Top = lTopOffset
                            .Left = lLeftOffset + lControlLeftOffset
                        End With

                        If oFieldDefinition.Lookup And oFieldDefinition.AllowMultiple Then
                            With CType(GetControlByTypeAndNumber("btnLookup", iX), PictureBox)
                                .Left = CType(GetControlByTypeAndNumber("txt", iX), TextBox).Left + CType(GetControlByTypeAndNumber("txt", iX), TextBox).Width + 1
                                .Top = lTopOffset + 2
                            End With
                        End If
                    End If
            End Select
            ' Common step for every field; image and text fields have already added their extra
            ' height above.
            lTopOffset += 25
        Next
    End Sub

    ''' <summary>
    ''' Concatenates every digit in the name, in order, and converts them to an integer. Example:
    ''' "cboNumberOfRooms31" gives "31" and so 31. Because digits are taken from anywhere in the
    ''' name, digits inside a data name merge into the number ("txtRoom2Size5" gives 25), and a name
    ''' with no digits gives Val("") = 0, which is field 0.
    ''' </summary>
    Private Function GetControlNumber(ByVal asName As String) As Integer
        Dim iX As Integer
        Dim sTemp As String = ""

        'contract: [control type] abbreviation followed by the DataName and the File Number.  ie cboNumberOfRooms31.
        'This Function returns the File Number embedded within the Control Name
        For iX = 1 To Len(asName)
            If InStr("0123456789", Mid(asName, iX, 1)) > 0 Then
                sTemp = sTemp & Mid(asName, iX, 1)
            End If
        Next iX
        GetControlNumber = CInt(Val(sTemp))
    End Function

    ''' <summary>
    ''' Runs when a combo gains focus. It makes its field current for the key handlers and status
    ''' message, and saves the text so ProcessComboChangesMade can tell whether the user actually
    ''' changed it.
    ''' </summary>
    Private Sub ProcessEnterCombo(ByVal sender As Object, ByVal ev As EventArgs)
        Dim oCombo As ComboBox

        oCombo = CType(sender, ComboBox)
        CurrentFieldNumber = GetControlNumber(oCombo.Name)

        'for recording when changes are made
        EnterComboValue = oCombo.Text
        SetStatusMessage(CurrentFieldNumber)
    End Sub

    ''' <summary>
    ''' Same as for combos; EnterTextboxValue is the baseline that ProcessChangesMade compares
    ''' against.
    ''' </summary>
    Private Sub ProcessEnterTextbox(ByVal sender As Object, ByVal ev As EventArgs)
        Dim oText As TextBox

        oText = CType(sender, TextBox)
        CurrentFieldNumber = GetControlNumber(oText.Name)
        EnterTextboxValue = oText.Text
        SetStatusMessage(CurrentFieldNumber)
    End Sub

    ''' <summary>
    ''' Checkboxes save no entry value; their changes are flagged directly by
    ''' ProcessCheckboxChanged.
    ''' </summary>
    Private Sub ProcessEnterCheckbox(ByVal sender As Object, ByVal ev As EventArgs)
        Dim oCheck As CheckBox

        oCheck = CType(sender, CheckBox)
        CurrentFieldNumber = GetControlNumber(oCheck.Name)
        SetStatusMessage(CurrentFieldNumber)
    End Sub

    ''' <summary>
    ''' Clicking a field's label toggles the checkbox with the same field number, so it relies on a
    ''' chk control existing for that number, as AlignControls places only for boolean fields.
    ''' </summary>
    Private Sub ProcessLabelClick(ByVal sender As Object, ByVal ev As EventArgs)
        Dim oLabel As Label
        Dim oCheck As CheckBox
        Dim lFileNumber As Integer

        If mode = "select" Then
            'select mode used in Query option in which this form is given the option
            'of selecting one or more rows of data, rather than editing
        Else
            oLabel = CType(sender, Label)
            lFileNumber = GetControlNumber(oLabel.Name)
            oCheck = CType(GetControlByTypeAndNumber("chk", lFileNumber), CheckBox)

            If oCheck.Checked Then
                oCheck.Checked = False
            Else
                oCheck.Checked = True
            End If
            ' Focus moves to the toggled checkbox, so keyboard input continues from that field.
            oCheck.Focus()
            SetChangesMade(True)
        End If
    End Sub

    Private Sub ProcessComboChangesMade(ByVal sender As Object, ByVal ev As EventArgs)
        Dim oCombo As ComboBox

        oCombo = CType(sender, ComboBox)

        ' Flags changes only when the text differs from the value saved on entry, so tabbing
        ' through a combo without editing leaves the record unmarked.
        If EnterComboValue <> oCombo.Text Then
            SetChangesMade(True)
        End If
    End Sub

    ''' <summary>
    ''' Flags changes on every state change, without comparing against an entry value.
    ''' </summary>
    Private Sub ProcessCheckboxChanged(ByVal sender As Object, ByVal e As EventArgs)
        'required for combo to set the checkbox.  Otherwise, the SetChangesMade Subroutine
        'uses the EnterCheckboxValue and it isn't set unless event is processed.

        SetChangesMade(True)
    End Sub

    ''' <summary>
    ''' Key handler for field controls. It acts on CurrentFieldNumber, which the enter handlers set,
    ''' not on the sender.
    ''' </summary>
    Private Sub ProcessKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Any key pressed with only Ctrl held is ignored here and flags nothing.
        If e.Modifiers = Keys.Control Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Insert
                'add new combo value
                Dim oFieldDefinition As FieldDefinition

                ' Insert acts only on single-value lookup fields; for other fields it does nothing
                ' and does not flag changes.
                oFieldDefinition = aFieldDefinitions.Item(CurrentFieldNumber)

                If oFieldDefinition.Lookup And Not oFieldDefinition.AllowMultiple Then
                    Dim sComboName As String

                    sComboName = oFieldDefinition.Name
                    ' Cleared before the dialog, so a non-empty value afterwards is taken as the
                    ' newly added item; the combo is then reloaded and set to that item.
                    LastItemAdded = ""

                    Dim frm As New frmItemMaint
                    frm.mode = "add"
                    frm.DataName = sComboName
                    frm.lblItem.Text = "Description"
                    frm.Text = "Add New " & oFieldDefinition.DisplayName
                    frm.ShowDialog()

                    If LastItemAdded <> "" Then
                        RepopulateCombo(sComboName, False)
                        With CType(GetControlByTypeAndNumber("cbo", CurrentFieldNumber), ComboBox)
                            .Text = LastItemAdded
                            .Focus()
                        End With
                        SetChangesMade(True)
                    End If
                End If
            ' F3 opens a helper dialog chosen by field type: the notes editor for text fields, or
            ' the lookup selector for multi-value lookup fields.
            Case Keys.F3
                Dim oFieldDefinition As FieldDefinition
                oFieldDefinition = aFieldDefinitions.Item(CurrentFieldNumber)

                If oFieldDefinition.Type = "text" Then
                    'show notes
                    Dim frm As frmNotes
                    Dim oTextBox As TextBox
                    Dim sName As String

                    oTextBox = CType(GetControlByTypeAndNumber("txt", CurrentFieldNumber), TextBox)
                    sName = oFieldDefinition.Name
                    LastItemAdded = ""
                    frm = New frmNotes
                    frm.TextBox1.Text = oTextBox.Text
                    frm.Text = oFieldDefinition.DisplayName
                    ' The notes form receives the text box itself and this form, so it can write
                    ' edits back directly; changes are flagged after it closes whether or not the
                    ' text changed.
                    frm.oTextbox = oTextBox
                    frm.ofrmMain2 = Me
                    frm.ShowDialog()
                    SetChangesMade(True)
                Else
                    If oFieldDefinition.AllowMultiple And oFieldDefinition.Lookup Then

                        'get textbox that corresponds to this control
                        Dim oTextBox As TextBox
                        Dim iX As Integer
                        Dim sOriginalText As String

                        oTextBox = Nothing

                        ' Finds the field's text box by scanning the panel for a name starting
                        ' with "txt" whose digits equal the current field number.
                        For iX = 0 To pnlWork.Controls.Count - 1
                            If GetControlNumber(pnlWork.Controls.Item(iX).Name) = CurrentFieldNumber Then
                                If Mid(pnlWork.Controls.Item(iX).Name, 1, 3) = "txt" Then
                                    oTextBox = CType(pnlWork.Controls.Item(iX), TextBox)
                                    Exit For
                                End If
                            End If
                        Next iX

                        ' Saved so changes are flagged only when the lookup dialog actually
                        ' altered the text.
                        sOriginalText = oTextBox.Text

                        If oFieldDefinition.AllowMultiple Then
                            'look-up has been checked
                            Dim frm As New frmMultiSelectLookup

                            frm.Text = "Select " & oFieldDefinition.PluralName
                            frm.SelectedItems = oTextBox.Text
                            ' The dialog gets the current text as its preselection and the text
                            ' box as the target for the result.
                            frm.ReturnToControl = oTextBox
                            frm.DataName = oFieldDefinition.Name
                            frm.DisplayDataName = oFieldDefinition.DisplayName
                            frm.ShowDialog()
                        Else
                            'note specific case of single-value selection from foreign file
                            Dim frm As New frmSelectLookup

                            frm.ReturnToControl = oTextBox
                            frm.DataName = oFieldDefinition.Name
                            frm.DisplayName = oFieldDefinition.DisplayName
                            frm.Text = "Select " & oFieldDefinition.DisplayName
                            frm.ShowDialog()
                        End If
                        If sOriginalText <> oTextBox.Text Then
                            SetChangesMade(True)
                        End If
                    End If
                End If
            ' These keys pass without flagging changes; any other key, including arrow keys, marks
            ' the record as changed.
            Case Keys.F5, Keys.F10
            Case Keys.Escape, Keys.Tab
            Case Keys.F8
            Case Else
                SetChangesMade(True)
        End Select
    End Sub

    ''' <summary>
    ''' Key handler for date text boxes. Like ProcessKeyDown, it acts on CurrentFieldNumber and
    ''' ignores keys pressed with only Ctrl held.
    ''' </summary>
    Private Sub ProcessDateKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Modifiers = Keys.Control Then Exit Sub

        Select Case e.KeyCode
            Case Keys.T, Keys.F2
                Dim oTextBox As TextBox

                'Today
                oTextBox = CType(GetControlByTypeAndNumber("txt", CurrentFieldNumber), TextBox)
                ' Fills in today's date in month/day/year order; this branch does not call
                ' SetChangesMade itself.
                oTextBox.Text = Now.ToString("MM/dd/yyyy")
            Case Keys.F3
                Dim oTextBox As TextBox
                Dim frm As frmCalendar
                Dim oFieldDefinition As FieldDefinition

                oTextBox = CType(GetControlByTypeAndNumber("txt", CurrentFieldNumber), TextBox)
                frm = New frmCalendar
                oFieldDefinition = aFieldDefinitions(CurrentFieldNumber)
                ' The title gets " Date" appended unless the display name already contains "date"
                ' in any case: "Purchase" becomes "Purchase Date", while "Date Sold" stays as it
                ' is.
                If InStr(LCase(oFieldDefinition.DisplayName), "date") = 0 Then
                    'name doesn't have date in it
                    frm.Text = Trim(oFieldDefinition.DisplayName) & " Date"
                Else
                    frm.Text = oFieldDefinition.DisplayName
                End If

                ' The calendar writes its choice straight into the field's text box.
                frm.ControlToUpdate = CType(GetControlByTypeAndNumber("txt", CurrentFieldNumber), TextBox)
                frm.ShowDialog()
            Case Keys.F5, Keys.F10
            Case Keys.Escape, Keys.Tab
            Case Keys.F8
            Case Else
                SetChangesMade(True)
        End Select
    End Sub

    ''' <summary>
    ''' Compares with EnterTextboxValue, saved when the box got focus, so unchanged text leaves the
    ''' change flag alone.
    ''' </summary>
    Private Sub ProcessChangesMade(ByVal sender As Object, ByVal ev As EventArgs)
        Dim oText As TextBox

        oText = CType(sender, TextBox)

        If EnterTextboxValue <> oText.Text Then
            SetChangesMade(True)
        End If
    End Sub

    ''' <summary>
    ''' Mouse counterpart of the Insert key: the add-item button beside a combo opens the same add
    ''' dialog, with the field taken from the button's name rather than from CurrentFieldNumber.
    ''' </summary>
    Private Sub ProcessAddItemButton(ByVal sender As Object, ByVal ev As EventArgs)
        Dim lFileNumber As Integer
        Dim oPictureBox As PictureBox
        Dim oFieldDefinition As FieldDefinition
        Dim sName As String

        oPictureBox = CType(sender, PictureBox)
        lFileNumber = GetControlNumber(oPictureBox.Name)
        oFieldDefinition = aFieldDefinitions.Item(lFileNumber)
        sName = oFieldDefinition.Name
        LastItemAdded = ""
        Dim frm As New frmItemMaint
        frm.mode = "add"
        frm.DataName = sName
        frm.lblItem.Text = "Description"
        frm.Text = "Add New " & oFieldDefinition.DisplayName
        frm.ShowDialog()

        If LastItemAdded <> "" Then
            RepopulateCombo(sName, False)
            With CType(GetControlByTypeAndNumber("cbo", lFileNumber), ComboBox)
                .Text = LastItemAdded
                .Focus()
            End With
            SetChangesMade(True)
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick an image file for an image field and shows it scaled in the field's
    ''' picture box. The Bitmap is kept in aBitmap, and the file is copied into the images folder as
    ''' a temp file whose name becomes the field's value. Clicks outside add and edit modes are
    ''' ignored.
    ''' </summary>
    Private Sub ProcessLookupImageButton(ByVal sender As Object, ByVal ev As EventArgs)
        If mode <> "add" And mode <> "edit" Then
            Exit Sub
        End If

        Dim oPictureBox As PictureBox
        Dim lFileNumber As Integer
        Dim oFieldDefinition As FieldDefinition

        oPictureBox = CType(sender, PictureBox)
        lFileNumber = GetControlNumber(oPictureBox.Name)
        oFieldDefinition = aFieldDefinitions.Item(lFileNumber)

        With OpenFileDialog1
            .Title = "Select Image File"
            .RestoreDirectory = True
            .Filter = "Image files (*.jpg; *.bmp; *.gif; *.png)|*.jpg; *.jpeg; *.bmp; *.gif; *.png|All files (*.*)|*.*"

            ' A cancelled dialog changes nothing.
            If .ShowDialog() = DialogResult.OK AndAlso .FileName <> "" Then
                Dim oFieldImage As FieldImage
                Dim iX As Integer
                Dim sOldFilename, sTempFilename As String
                Dim oTextBox As TextBox
                Dim oPic As PictureBox
                Dim ex1, ex2, ex3, ex4, ex5 As Exception
                Dim lControlWidth As Long
                Dim lControlHeight As Long
                Dim dImageRatio As Double

                'change Textbox to the image file name.
                'change Picturebox to the image file name.

                oTextBox = Nothing
                ' Scans all panel controls for this field's txt and pic controls; the loop never
                ' stops early, so the last match of each prefix wins.
                For iX = 0 To pnlWork.Controls.Count - 1
                    If GetControlNumber(pnlWork.Controls.Item(iX).Name) = lFileNumber Then
                        If Mid(pnlWork.Controls.Item(iX).Name, 1, 3) = "txt" Then
                            oTextBox = CType(pnlWork.Controls.Item(iX), TextBox)
                        End If
                        If Mid(pnlWork.Controls.Item(iX).Name, 1, 3) = "pic" Then
                            oPic = CType(pnlWork.Controls.Item(iX), PictureBox)
                        End If
                    End If
                Next iX

                sOldFilename = oTextBox.Text
                oTextBox.Text = .FileName
                ' Flags changes only when the picked path differs from the previous value.
                If sOldFilename <> oTextBox.Text Then
                    SetChangesMade(True)
                End If

                'Remove existing bitmap from collection if present
                'remove any existing bitmap and dispose of it
                For iX = aBitmap.Count - 1 To 0 Step -1
                    oFieldImage = CType(aBitmap.Item(iX), FieldImage)
                    If oFieldImage.ImageIndex = oFieldDefinition.ImageIndex Then
                        'this is the one to remove and dispose of
                        If Not oFieldImage.oBitmap Is Nothing Then

                            Try
                                oFieldImage.oBitmap.Dispose()
                            Catch ex1
                            End Try
                        End If
                        aBitmap.Remove(oFieldImage)
                    End If
                Next iX

                ' The picture box's current image is disposed as well, since it may not be one of
                ' the bitmaps held in aBitmap.
                If Not oPic.Image Is Nothing Then
                    Try
                        oPic.Image.Dispose()
                    Catch ex2
                    End Try
                End If

                'OK.  We have no existing bitmap object.  Save the picture for later storage.
                'Delete the tempimage.tmp if it exists
                sTempFilename = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & CStr(oFieldDefinition.ImageIndex) & "tempimage.tmp"

                'First remove any existing bitmap data file if exists
                Try
                    ' Deleted first because File.Copy with two arguments fails when the target
                    ' already exists.
                    If File.Exists(sTempFilename) Then
                        Kill(sTempFilename)
                    End If
                Catch ex3
                    ShowErrorMessage(ex3)
                End Try

                'add new image to bitmap object and picture to screen
                Try
                    oPic.SizeMode = PictureBoxSizeMode.Normal
                    ' Only an existing file is loaded; otherwise the picture box is left without
                    ' an image and aBitmap gets no entry.
                    If File.Exists(oTextBox.Text) Then
                        oFieldImage = New FieldImage
                        oFieldImage.ImageIndex = oFieldDefinition.ImageIndex
                        oFieldImage.oBitmap = New Bitmap(oTextBox.Text)
                        oFieldImage.Extension = modPath.FileExtension(oTextBox.Text)
                        oFieldImage.Filename = oTextBox.Text

                        If Not oFieldImage.oBitmap Is Nothing Then
                            'size the picture box control according to the image while preserving aspect ratio

                            lControlWidth = CType(oFieldImage.oBitmap.PhysicalDimension.Width, Long)
                            lControlHeight = CType(oFieldImage.oBitmap.PhysicalDimension.Height, Long)

                            If lControlHeight > 0 Then
                                dImageRatio = lControlWidth / lControlHeight
                            End If

                            If lControlWidth < lControlHeight Then
                                lControlHeight = 100
                                lControlWidth = CType(lControlHeight * dImageRatio, Long)

                            Else
                                If Not dImageRatio = 0 Then
                                    lControlWidth = 100
                                    lControlHeight = CType(lControlWidth / dImageRatio, Long)
                                End If
                            End If
                            oPic.Width = CType(lControlWidth, Integer)
                            oPic.Height = CType(lControlHeight, Integer)
                            oPic.SizeMode = PictureBoxSizeMode.StretchImage
                            oPic.Image = oFieldImage.oBitmap
                            oPic.Visible = True
                        End If
                        ' Stored in aBitmap under the field's ImageIndex so that a reset or a
                        ' later pick can find and dispose it.
                        aBitmap.Add(oFieldImage)

                        'realign controls to take account of difference in height of picture
                        'depending on image loaded
                        AlignControls()
                    End If
                Catch ex4
                    ShowErrorMessage(ex4)
                End Try

                'attempt to copy the image file that exists to the temporary file
                'in the images folder.  Then reset text box
                'to refer to the tempimage.tmp file
                Try
                    ' Copies the picked file to the temp path; a failure is reported, but the text
                    ' box is still switched to the temp name below.
                    File.Copy(oTextBox.Text, sTempFilename)
                Catch ex5
                    ShowErrorMessage(ex5)
                End Try
                ' The field's value becomes the temp file name relative to the images folder, not
                ' the original path.
                oTextBox.Text = CStr(oFieldDefinition.ImageIndex) & "tempimage.tmp"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clears an image field: empties the filename, shows the 100x100 placeholder from
    ''' imgList100by100, and removes and disposes this field's bitmaps in aBitmap. Unlike the pick
    ''' handler, it does not check the mode.
    ''' </summary>
    Private Sub ProcessResetImageButton(ByVal sender As Object, ByVal ev As EventArgs)
        Dim oFieldDefinition As FieldDefinition
        Dim oFieldImage As FieldImage
        Dim iX As Integer
        Dim lFileNumber As Integer
        Dim oPictureBox As PictureBox
        Dim oTextBox As TextBox
        Dim oPic As PictureBox
        Dim ex As Exception
        Dim sOldFilename As String


        oPictureBox = CType(sender, PictureBox)
        lFileNumber = GetControlNumber(oPictureBox.Name)
        oFieldDefinition = aFieldDefinitions.Item(lFileNumber)

        'change Textbox to the image file name.
        'change Picturebox to the image file name.
        oTextBox = CType(GetControlByTypeAndNumber("txt", lFileNumber), TextBox)
        sOldFilename = oTextBox.Text
        oTextBox.Text = ""
        If oTextBox.Text <> sOldFilename Then
            SetChangesMade(True)
        End If

        oPic = CType(GetControlByTypeAndNumber("pic", lFileNumber), PictureBox)
        oPic.Width = 100
        oPic.Height = 100
        oPic.Image = (imgList100by100.Images(0))

        ' Backward loop for the same reason as in the pick handler; an error on any entry is
        ' swallowed so the remaining entries are still processed.
        For iX = aBitmap.Count - 1 To 0 Step -1
            'remove any existing bitmap and dispose of it
            Try
                oFieldImage = CType(aBitmap.Item(iX), FieldImage)
                If oFieldImage.ImageIndex = oFieldDefinition.ImageIndex Then
                    'this is the one to remove and dispose of

                    If Not oFieldImage.oBitmap Is Nothing Then
                        Try
                            oFieldImage.oBitmap.Dispose()
                        Catch ex
                        End Try
                    End If

                    aBitmap.Remove(oFieldImage)
                End If
            Catch
            End Try
        Next iX
    End Sub

    ''' <summary>
    ''' Opens the field's image in frmZoomImage over the main form's bounds; an empty filename shows
    ''' a message instead.
    ''' </summary>
    Private Sub ProcessZoomImageButton(ByVal sender As Object, ByVal ev As EventArgs)
        Dim lFileNumber As Integer
        Dim oPictureBox As PictureBox
        Dim oFieldDefinition As FieldDefinition
        Dim oTextBox As TextBox

        oPictureBox = CType(sender, PictureBox)
        lFileNumber = GetControlNumber(oPictureBox.Name)
        oFieldDefinition = aFieldDefinitions.Item(lFileNumber)
        oTextBox = CType(GetControlByTypeAndNumber("txt", lFileNumber), TextBox)
        If oTextBox.Text = "" Then
            MsgBox("There is no image to show.  Add an image first.", MsgBoxStyle.OKOnly, "Info")
        Else
            Dim frm As New frmZoomImage

            ' In add mode the title is the filename only; otherwise the selected lstItem entry is
            ' put in front of it when one is selected.
            If mode = "add" Then
                frm.Text = oTextBox.Text
            Else
                If lstItem.SelectedIndex <> -1 Then
                    frm.Text = lstItem.Items(lstItem.SelectedIndex) & " - " & oTextBox.Text
                Else
                    frm.Text = oTextBox.Text
                End If
            End If

            frm.Filename = oTextBox.Text
            frm.Top = Me.Top
            frm.Left = Me.Left
            frm.Width = Me.Width
            frm.Height = Me.Height
            frm.WindowState = FormWindowState.Normal
            ' DrawImage is called before ShowDialog, after the size has been set from the main
            ' form.
            frm.DrawImage()
            frm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Same zoom as the button, triggered by clicking the picture itself, but without the
    ''' empty-filename check or the add-mode title rule.
    ''' </summary>
    Private Sub ProcessZoomPictureBox(ByVal sender As Object, ByVal ev As EventArgs)
        Dim lFileNumber As Integer
        Dim oPictureBox As PictureBox
        Dim oFieldDefinition As FieldDefinition
        Dim oTextBox As TextBox

        oPictureBox = CType(sender, PictureBox)
        lFileNumber = GetControlNumber(oPictureBox.Name)
        oFieldDefinition = aFieldDefinitions.Item(lFileNumber)
        oTextBox = CType(GetControlByTypeAndNumber("txt", lFileNumber), TextBox)
        Dim frm As New frmZoomImage

        If lstItem.SelectedIndex <> -1 Then
            frm.Text = lstItem.Items(lstItem.SelectedIndex) & " - " & oTextBox.Text
        Else
            frm.Text = oTextBox.Text
        End If
        frm.Filename = oTextBox.Text
        frm.Top = Me.Top
        frm.Left = Me.Left
        frm.Width = Me.Width
        frm.Height = Me.Height
        frm.WindowState = FormWindowState.Normal
        frm.DrawImage()
        frm.ShowDialog()
    End Sub

End Class
End Namespace
