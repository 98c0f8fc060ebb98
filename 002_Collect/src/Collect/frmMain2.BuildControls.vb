' Builds, shows and refreshes the input controls of a data-entry form, driven by the field list
' aFieldDefinitions. BuildControls runs first: for each field it creates a label and one or more
' controls chosen by the field type, names each with a prefix plus the field's index in the list,
' wires its event handlers and adds it, mostly hidden, to pnlWork. ShowCurrentPage and
' RepopulateCombo then find those controls again through GetControlByTypeAndNumber with the same
' prefix and index, so they depend on BuildControls having run over the same field list.
' Single-choice lookup fields fill a combo box from a text file in the database folder; when that
' file is missing, it is copied from a default file beside the executable or created empty.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace Collect
Partial Public Class frmMain2
	Inherits System.Windows.Forms.Form


    '-----------------------------------------------------------------------------
    'Function       : RepopulateCombo
    'Description    : reloads the items of a lookup combo box from its list file
    'Parameters     : asDataName:      database field to look for
    '                 abRedrawPage:    refresh the screen after changes are made
    '-----------------------------------------------------------------------------
    Public Sub RepopulateCombo(ByVal asDataName As String, ByVal abRedrawPage As Boolean)

        Dim ldDataSource As FieldDefinition
        Dim liCounter As Integer
        Dim lcCombo As ComboBox
        Dim lsFileBase As String, lsFileDefault As String
        Dim liFile As Integer, lsLine As String
        Dim oEx As Exception

        ' Scans the fields in list order and acts only on the first single-choice lookup whose
        ' name matches, ignoring case; the Exit For below stops the scan there. A multi-choice
        ' lookup or a non-lookup field with that name is passed over, and the combo is left
        ' unchanged.
        For liCounter = 0 To aFieldDefinitions.Count - 1

            ldDataSource = CType(aFieldDefinitions(liCounter), FieldDefinition)

            If (ldDataSource.Lookup And ldDataSource.AllowMultiple = False) Then
                If LCase(ldDataSource.Name) = LCase(asDataName) Then

                    ' The combo was created by BuildControls as "cbo" plus this same index, so the
                    ' index of the field in aFieldDefinitions is what ties the definition to its
                    ' control.
                    lcCombo = CType(GetControlByTypeAndNumber("cbo", liCounter), ComboBox)

                    ' Clearing first means each call rebuilds the whole list, so items removed
                    ' from the file disappear and nothing is listed twice from earlier loads.
                    ' "(none)" is always present, even when the file has no entries.
                    lcCombo.Items.Clear()
                    lcCombo.Items.Add("(none)")

                    ' The list file sits in the folder of the current database and is named after
                    ' the field, for example a field named Colour gives Colour.txt, while its seed
                    ' file Colour.default sits beside the executable. StripBackSlash on the folder
                    ' keeps the joined path to a single backslash.
                    lsFileBase = modCommon.StripBackSlash(modCommon.PathName(CurrentDatabasePath)) & "\" & ldDataSource.Name & ".txt"
                    lsFileDefault = modCommon.StripBackSlash(modCommon.PathName(Application.ExecutablePath)) & "\" & ldDataSource.Name & ".default"

                    ' A missing list file is first seeded from the default file if there is one,
                    ' so a new database starts with the shipped entries rather than an empty list.
                    If Not File.Exists(lsFileBase) Then
                        If File.Exists(lsFileDefault) Then
                            Try
                                File.Copy(lsFileDefault, lsFileBase)
                            Catch oEx
                                ' A failed copy leaves the combo holding only "(none)", and the
                                ' Exit Sub also skips the redraw below.
                                ShowErrorMessage(oEx)
                                Exit Sub
                            End Try
                        Else
                            ' create the empty file
                            liFile = FreeFile()
                            ' Opening for Output creates a zero-length file, so later calls find
                            ' it and read it normally. The fo and fc counters are each raised once
                            ' per FileOpen and FileClose, keeping them in step.
                            FileOpen(liFile, lsFileBase, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                            fo = fo + 1
                            FileClose(liFile)
                            fc = fc + 1
                            ' The new file has no lines, so returning here leaves just "(none)" in
                            ' the combo; it also skips the redraw requested by abRedrawPage.
                            Exit Sub
                        End If
                    End If

                    ' FreeFile returns an unused file number, which must be taken just before the
                    ' open so that it does not clash with another open file.
                    liFile = FreeFile()
                    FileOpen(liFile, lsFileBase, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                    fo = fo + 1

                    Do While Not EOF(liFile)
                        lsLine = LineInput(liFile)
                        ' Blank lines are skipped, so an empty line in the file never becomes a
                        ' selectable item. Duplicate lines are not filtered and each appears as
                        ' its own item.
                        If Not lsLine = "" Then
                            lcCombo.Items.Add(lsLine)
                        End If
                    Loop

                    ' The file is closed only after the whole file has been read, so the shared
                    ' read handle stays open for the length of the loop.
                    FileClose(liFile)
                    fc = fc + 1

                    Exit For

                End If
            End If
        Next

        ' The page shows the record again, its value now picked from the reloaded list.
        If abRedrawPage Then
            ' The redraw runs even when no field matched, in which case no combo was touched.
            DrawPage()
            EnableDisableFormControls()
        End If

    End Sub

    '-----------------------------------------------------------------------------
    'Function       : BuildControls
    'Description    : build the various controls on the form to represent data
    '               : all controls are beneath the headers and are invisible
    '-----------------------------------------------------------------------------
    Public Sub BuildControls()

        ' Widths are estimated as characters times 9 pixels, capped at 15 characters: a field of
        ' length 10 gets 90 pixels, and one of length 40 gets 15 times 9, which is 135.
        Const cDefaultCharWidth As Integer = 9
        Const cDefaultMaxLen As Integer = 15

        Dim ldDataSource As FieldDefinition
        Dim liCounter As Integer
        Dim lcNewLabel As Label
        Dim lcNewCheckbox As CheckBox
        Dim lcNewTextBox As TextBox, llDefaultSize As Integer
        Dim lcNewImage As PictureBox, lcBusyImage As PictureBox, lcZoomImage As PictureBox, lcResetImage As PictureBox, lcHiddenTextBox As TextBox
        Dim lcNewExpandTextBoxButton As PictureBox, lcNewCombo As ComboBox, lcNewAddItem As PictureBox
        Dim lcNewLookup As PictureBox, lcNewTextBoxDateCalendar As PictureBox
        Dim lsFileBase As String, lsFileDefault As String
        Dim liFile As Integer, lsLine As String
        Dim oEx As Exception

        ' Each field gets a label named "lbl" plus its index, and then the type-specific controls
        ' under the same index, so each control of one field shares that number.
        For liCounter = 0 To aFieldDefinitions.Count - 1

            ldDataSource = CType(aFieldDefinitions(liCounter), FieldDefinition)

            lcNewLabel = New Label
            lcNewLabel.Name = "lbl" & liCounter
            ' The label text comes from DisplayName with underscores turned into spaces, not from
            ' the database name used elsewhere to build file names.
            lcNewLabel.Text = ReplaceUnderscoresWithSpaces(ldDataSource.DisplayName)
            lcNewLabel.AutoSize = True

            lcNewLabel.Visible = False
            lcNewLabel.SendToBack()

            If ldDataSource.Required Then
                ' Required fields are marked only by the red label text.
                lcNewLabel.ForeColor = Color.Red

            End If

            If ldDataSource.Type = "boolean" Then
                ' Only labels of boolean fields react to clicks, letting the caption next to a
                ' checkbox be clicked as well.
                AddHandler lcNewLabel.Click, AddressOf ProcessLabelClick
            End If
            pnlWork.Controls.Add(lcNewLabel)

            ' The type names are matched exactly as written in lower case; any other type,
            ' including a differently cased one, falls through to Case Else and is treated as a
            ' general or lookup field.
            Select Case ldDataSource.Type

                Case "boolean"
                    lcNewCheckbox = New CheckBox
                    lcNewCheckbox.Name = "chk" & liCounter
                    ' TabIndex is the field index, so tabbing follows the order of the field list;
                    ' the extra buttons of a field reuse the same number.
                    lcNewCheckbox.TabIndex = liCounter

                    lcNewCheckbox.Visible = False
                    lcNewCheckbox.BringToFront()

                    AddHandler lcNewCheckbox.CheckedChanged, AddressOf ProcessCheckboxChanged
                    AddHandler lcNewCheckbox.Enter, AddressOf ProcessEnterCheckbox
                    pnlWork.Controls.Add(lcNewCheckbox)

                Case "money"
                    lcNewTextBox = New TextBox
                    lcNewTextBox.Name = "txt" & liCounter
                    lcNewTextBox.Text = ""
                    ' MaxLength is the field length, so typing beyond the database width is
                    ' blocked; the visible width is capped separately by the IIf below.
                    lcNewTextBox.MaxLength = ldDataSource.Len
                    lcNewTextBox.Width = IIf(ldDataSource.Len > cDefaultMaxLen, cDefaultMaxLen * cDefaultCharWidth, ldDataSource.Len * cDefaultCharWidth)
                    lcNewTextBox.TabIndex = liCounter

                    lcNewTextBox.BringToFront()
                    lcNewTextBox.Visible = False
                    ' Leaving a money box runs ProcessFormatMoney, which is where the typed value
                    ' gets its formatting.
                    AddHandler lcNewTextBox.Leave, AddressOf ProcessFormatMoney
                    AddHandler lcNewTextBox.KeyDown, AddressOf ProcessKeyDown
                    AddHandler lcNewTextBox.Enter, AddressOf ProcessEnterTextbox
                    pnlWork.Controls.Add(lcNewTextBox)

                Case "image"
                    lcNewImage = New PictureBox
                    lcNewImage.Name = "pic" & liCounter
                    lcNewImage.Width = 100
                    lcNewImage.Height = 100

                    ' Unlike the other controls, the picture box is visible as soon as it is
                    ' built, showing the first placeholder from imgList100by100 at 100 by 100
                    ' pixels.
                    lcNewImage.Visible = True

                    lcNewImage.Image = imgList100by100.Images(0)

                    AddHandler lcNewImage.DoubleClick, AddressOf ProcessLookupImageButton
                    pnlWork.Controls.Add(lcNewImage)

                    ' This hidden box, named "txt" like the text inputs of other types, stands
                    ' behind the picture; ShowCurrentPage checks its text to tell whether the
                    ' field holds an image.
                    lcHiddenTextBox = New TextBox
                    lcHiddenTextBox.Name = "txt" & liCounter
                    lcHiddenTextBox.Visible = False
                    pnlWork.Controls.Add(lcHiddenTextBox)

                    lcNewExpandTextBoxButton = New PictureBox
                    ' The add-picture button opens the same handler as double-clicking the picture
                    ' itself.
                    lcNewExpandTextBoxButton.Name = "btnAddPic" & liCounter
                    lcNewExpandTextBoxButton.SizeMode = PictureBoxSizeMode.Zoom
                    lcNewExpandTextBoxButton.Image = ImageList1.Images(2)
                    lcNewExpandTextBoxButton.Visible = False

                    AddHandler lcNewExpandTextBoxButton.Click, AddressOf ProcessLookupImageButton
                    pnlWork.Controls.Add(lcNewExpandTextBoxButton)

                    ' The zoom and reset buttons are given Text values, but a PictureBox does not
                    ' display its Text, so only their images show.
                    lcZoomImage = New PictureBox
                    lcZoomImage.Name = "btnZoom" & liCounter
                    lcZoomImage.Text = "Zoom"
                    lcZoomImage.Image = ImageList1.Images(0)
                    lcZoomImage.Visible = False
                    lcZoomImage.SizeMode = PictureBoxSizeMode.Zoom
                    AddHandler lcZoomImage.Click, AddressOf ProcessZoomImageButton
                    pnlWork.Controls.Add(lcZoomImage)

                    lcResetImage = New PictureBox
                    lcResetImage.Name = "btnReset" & liCounter
                    lcResetImage.Text = "Reset"
                    lcResetImage.SizeMode = PictureBoxSizeMode.Zoom
                    lcResetImage.Image = ImageList1.Images(3)
                    lcResetImage.Visible = False

                    AddHandler lcResetImage.Click, AddressOf ProcessResetImageButton
                    pnlWork.Controls.Add(lcResetImage)

                Case "text"

                    lcNewTextBox = New TextBox
                    lcNewTextBox.Name = "txt" & liCounter
                    lcNewTextBox.Text = ""
                    ' Free text ignores the field length and allows up to 2048 characters, in a
                    ' multiline box with a vertical scroll bar at the full 135-pixel width.
                    lcNewTextBox.MaxLength = 2048
                    lcNewTextBox.Width = cDefaultMaxLen * cDefaultCharWidth
                    lcNewTextBox.Height = 70
                    lcNewTextBox.Multiline = True
                    lcNewTextBox.ScrollBars = ScrollBars.Vertical
                    lcNewTextBox.TabIndex = liCounter
                    lcNewTextBox.BringToFront()
                    lcNewTextBox.Visible = False

                    AddHandler lcNewTextBox.Leave, AddressOf ProcessChangesMade
                    AddHandler lcNewTextBox.KeyDown, AddressOf ProcessKeyDown
                    AddHandler lcNewTextBox.Enter, AddressOf ProcessEnterTextbox
                    pnlWork.Controls.Add(lcNewTextBox)

                    lcNewExpandTextBoxButton = New PictureBox
                    lcNewExpandTextBoxButton.Name = "btnExpand" & liCounter
                    ' The expand button is placed one pixel to the right of the box: with the box
                    ' at Left 0 and Width 135 it starts at 136.
                    lcNewExpandTextBoxButton.Left = lcNewTextBox.Left + lcNewTextBox.Width + 1
                    lcNewExpandTextBoxButton.SizeMode = PictureBoxSizeMode.Zoom
                    lcNewExpandTextBoxButton.Image = ImageList1.Images(0)
                    lcNewExpandTextBoxButton.TabIndex = liCounter
                    lcNewExpandTextBoxButton.Visible = False

                    ' Clicking the expand button calls ProcessBigTextboxExpand.
                    AddHandler lcNewExpandTextBoxButton.Click, AddressOf ProcessBigTextboxExpand
                    pnlWork.Controls.Add(lcNewExpandTextBoxButton)

                Case "int"

                    lcNewTextBox = New TextBox
                    lcNewTextBox.Name = "txt" & liCounter
                    lcNewTextBox.Text = ""
                    lcNewTextBox.MaxLength = ldDataSource.Len
                    lcNewTextBox.Width = IIf(ldDataSource.Len > cDefaultMaxLen, cDefaultMaxLen * cDefaultCharWidth, ldDataSource.Len * cDefaultCharWidth)
                    lcNewTextBox.TabIndex = liCounter
                    lcNewTextBox.BringToFront()
                    lcNewTextBox.Visible = False

                    AddHandler lcNewTextBox.Enter, AddressOf ProcessEnterTextbox
                    ' Leaving an int box runs ProcessFormatInteger, which handles the value once
                    ' the user moves away.
                    AddHandler lcNewTextBox.Leave, AddressOf ProcessFormatInteger
                    AddHandler lcNewTextBox.KeyDown, AddressOf ProcessKeyDown
                    pnlWork.Controls.Add(lcNewTextBox)

                Case "date"

                    lcNewTextBox = New TextBox
                    lcNewTextBox.Name = "txt" & liCounter
                    lcNewTextBox.Text = ""
                    lcNewTextBox.MaxLength = ldDataSource.Len
                    lcNewTextBox.Width = IIf(ldDataSource.Len > cDefaultMaxLen, cDefaultMaxLen * cDefaultCharWidth, ldDataSource.Len * cDefaultCharWidth)
                    lcNewTextBox.TabIndex = liCounter
                    lcNewTextBox.BringToFront()
                    lcNewTextBox.Visible = False

                    AddHandler lcNewTextBox.Enter, AddressOf ProcessEnterTextbox
                    AddHandler lcNewTextBox.Leave, AddressOf ProcessDateTextbox
                    ' Date boxes get their own key handler, ProcessDateKeyDown, instead of the
                    ' ProcessKeyDown shared by the other inputs.
                    AddHandler lcNewTextBox.KeyDown, AddressOf ProcessDateKeyDown
                    pnlWork.Controls.Add(lcNewTextBox)

                    lcNewTextBoxDateCalendar = New PictureBox
                    ' The calendar button is named "btnLookupDate", the name ShowCurrentPage looks
                    ' up to make it visible.
                    lcNewTextBoxDateCalendar.Name = "btnLookupDate" & liCounter

                    lcNewTextBoxDateCalendar.SizeMode = PictureBoxSizeMode.Zoom
                    lcNewTextBoxDateCalendar.Image = ImageList1.Images(1)
                    lcNewTextBoxDateCalendar.TabIndex = liCounter
                    lcNewTextBoxDateCalendar.Visible = False

                    AddHandler lcNewTextBoxDateCalendar.Click, AddressOf ProcessLookupDateButton
                    pnlWork.Controls.Add(lcNewTextBoxDateCalendar)

                Case Else

                    ' Lookup without AllowMultiple gets a drop-down combo; every other remaining
                    ' field, including a multi-choice lookup, gets a text box in the Else branch.
                    If ldDataSource.Lookup And ldDataSource.AllowMultiple = False Then
                        'A lookup
                        lcNewCombo = New ComboBox
                        lcNewCombo.Name = "cbo" & liCounter
                        lcNewCombo.Width = IIf(ldDataSource.Len > cDefaultMaxLen, cDefaultMaxLen * cDefaultCharWidth, ldDataSource.Len * cDefaultCharWidth)
                        If lcNewCombo.Width > cDefaultMaxLen * cDefaultCharWidth Then lcNewCombo.Width = cDefaultMaxLen * cDefaultCharWidth
                        ' DropDownList allows only values from the list, so the text file is the
                        ' sole source of choices. Sorted orders the items as text, and "(none)"
                        ' takes its place in that order too.
                        lcNewCombo.DropDownStyle = ComboBoxStyle.DropDownList
                        lcNewCombo.TabIndex = liCounter
                        lcNewCombo.Sorted = True
                        lcNewCombo.BringToFront()
                        lcNewCombo.Visible = False

                        ' These paths follow the same scheme as in RepopulateCombo, so both
                        ' methods read and seed the same list file.
                        lsFileBase = modCommon.StripBackSlash(modCommon.PathName(CurrentDatabasePath)) & "\" & ldDataSource.Name & ".txt"
                        lsFileDefault = modCommon.StripBackSlash(modCommon.PathName(Application.ExecutablePath)) & "\" & ldDataSource.Name & ".default"

                        If Not File.Exists(lsFileBase) Then
                            If File.Exists(lsFileDefault) Then
                                Try
                                    File.Copy(lsFileDefault, lsFileBase)
                                Catch oEx
                                    ShowErrorMessage(oEx)
                                    ' A failed copy leaves the list unread, as RepopulateCombo
                                    ' does, but the combo is still added and the later fields
                                    ' still get their controls.
                                    GoTo AddLookupCombo
                                End Try
                            Else
                                ' create the empty file
                                liFile = FreeFile()
                                ' Unlike RepopulateCombo, building continues after creating the
                                ' empty file, and reading it below leaves the combo with just
                                ' "(none)".
                                FileOpen(liFile, lsFileBase, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                                fo = fo + 1
                                FileClose(liFile)
                                fc = fc + 1
                            End If

                        End If

                        liFile = FreeFile()
                        FileOpen(liFile, lsFileBase, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                        fo = fo + 1

                        ' "(none)" is added only once the file has opened, so a combo reached
                        ' through the failed-copy jump to AddLookupCombo has no items at all.
                        lcNewCombo.Items.Add("(none)")

                        Do While Not EOF(liFile)
                            lsLine = LineInput(liFile)
                            If Not lsLine = "" Then
                                lcNewCombo.Items.Add(lsLine)
                            End If
                        Loop

                        FileClose(liFile)
                        fc = fc + 1

' Both the normal path and a failed copy arrive here, so the combo and its add-item button are
' created in either case and the remaining fields are still processed.
AddLookupCombo:
                        AddHandler lcNewCombo.Leave, AddressOf ProcessComboChangesMade
                        AddHandler lcNewCombo.Enter, AddressOf ProcessEnterCombo
                        AddHandler lcNewCombo.KeyDown, AddressOf ProcessKeyDown
                        pnlWork.Controls.Add(lcNewCombo)

                        lcNewAddItem = New PictureBox
                        lcNewAddItem.Name = "btnAddItem" & liCounter
                        lcNewAddItem.Visible = False
                        lcNewAddItem.SizeMode = PictureBoxSizeMode.Zoom
                        ' The add-item button uses the same image, index 2, as the add-picture
                        ' button of image fields.
                        lcNewAddItem.Image = ImageList1.Images(2)
                        AddHandler lcNewAddItem.Click, AddressOf ProcessAddItemButton
                        pnlWork.Controls.Add(lcNewAddItem)

                    Else

                        ' Lookup or Lookup,AllowMultiple
                        lcNewTextBox = New TextBox
                        lcNewTextBox.Name = "txt" & liCounter
                        lcNewTextBox.Text = ""
                        lcNewTextBox.MaxLength = ldDataSource.Len
                        lcNewTextBox.Width = IIf(ldDataSource.Len > cDefaultMaxLen, cDefaultMaxLen * cDefaultCharWidth, ldDataSource.Len * cDefaultCharWidth)
                        lcNewTextBox.TabIndex = liCounter
                        lcNewTextBox.BringToFront()
                        lcNewTextBox.Visible = False

                        ' Within this branch Lookup can only be true together with AllowMultiple,
                        ' because single-choice lookups took the combo branch. Such a box cannot
                        ' be typed into, is greyed, and can hold up to 32000 characters, well
                        ' beyond the field length.
                        If ldDataSource.Lookup Then
                            lcNewTextBox.ReadOnly = True
                            lcNewTextBox.BackColor = Color.Gainsboro
                            lcNewTextBox.TabStop = True
                            lcNewTextBox.MaxLength = 32000
                        End If

                        AddHandler lcNewTextBox.Leave, AddressOf ProcessGeneralTextbox
                        AddHandler lcNewTextBox.Enter, AddressOf ProcessEnterTextbox
                        AddHandler lcNewTextBox.KeyDown, AddressOf ProcessKeyDown
                        pnlWork.Controls.Add(lcNewTextBox)

                        ' Only multi-choice lookups get the lookup button; a plain field has just
                        ' its text box.
                        If ldDataSource.Lookup And ldDataSource.AllowMultiple Then
                            'show only the lookup button
                            lcNewLookup = New PictureBox
                            lcNewLookup.Name = "btnLookup" & liCounter
                            lcNewLookup.SizeMode = PictureBoxSizeMode.Zoom
                            lcNewLookup.Image = ImageList1.Images(0)
                            lcNewLookup.TabIndex = liCounter
                            lcNewLookup.Visible = False
                            AddHandler lcNewLookup.Click, AddressOf ProcessLookupButton
                            pnlWork.Controls.Add(lcNewLookup)
                        End If

                    End If

            End Select

        Next

        ' The buttons beside the fields take the size of their images, which the layout spaces 17
        ' pixels apart.
        For Each lcButton As Control In pnlWork.Controls
            ' Buttons are recognised only by the first three letters of their names, ignoring
            ' case, so every control whose name starts with "btn" is resized, whatever field type
            ' made it.
            If LCase(Mid(lcButton.Name, 1, 3)) = "btn" Then lcButton.Size = ImageList1.ImageSize
        Next

    End Sub


    '-----------------------------------------------------------------------------
    'Function       : ShowCurrentPage
    'Description    : makes the header and the input controls of every field visible
    '-----------------------------------------------------------------------------
    Public Sub ShowCurrentPage()

        Dim ldDataSource As FieldDefinition
        Dim liCounter As Integer
        Dim lcNewLabel As Label
        Dim lcNewCheckbox As CheckBox
        Dim lcNewTextBox As TextBox
        Dim lcNewImage As PictureBox, lcNewExpandTextBoxButton As PictureBox, lcNewCombo As ComboBox
        Dim lcNewAddItem As PictureBox
        Dim lcNewLookup As PictureBox, lcNewTextBoxDateCalendar As PictureBox, lcHiddenTextBox As TextBox

        ' Walks the same field list in the same order as BuildControls, so each index finds the
        ' controls that were built for it.
        For liCounter = 0 To aFieldDefinitions.Count - 1

            ldDataSource = CType(aFieldDefinitions(liCounter), FieldDefinition)

            ' Every field has a label, so this lookup is done before the type check.
            lcNewLabel = CType(GetControlByTypeAndNumber("lbl", liCounter), Label)

            ' all pages, all fields have a header
            lcNewLabel.Visible = True

            Select Case ldDataSource.Type
                Case "boolean"
                    lcNewCheckbox = CType(GetControlByTypeAndNumber("chk", liCounter), CheckBox)

                    lcNewCheckbox.Visible = True

                Case "money"
                    lcNewTextBox = CType(GetControlByTypeAndNumber("txt", liCounter), TextBox)
                    lcNewTextBox.Visible = True

                Case "image"

                    lcHiddenTextBox = CType(GetControlByTypeAndNumber("txt", liCounter), TextBox)

                    lcNewImage = CType(GetControlByTypeAndNumber("pic", liCounter), PictureBox)

                    ' A non-empty hidden value only makes the picture visible, keeping whatever
                    ' image is already loaded; an empty value first resets the picture to the 100
                    ' by 100 placeholder, so an image from an earlier record is not left showing.
                    If Not lcHiddenTextBox.Text = "" Then
                        lcNewImage.Visible = True
                    Else
                        lcNewImage.Width = 100
                        lcNewImage.Height = 100

                        lcNewImage.Image = imgList100by100.Images(0)

                        lcNewImage.Visible = True
                    End If

                Case "text"
                    lcNewTextBox = CType(GetControlByTypeAndNumber("txt", liCounter), TextBox)
                    lcNewTextBox.Visible = True
                    lcNewExpandTextBoxButton = CType(GetControlByTypeAndNumber("btnExpand", liCounter), PictureBox)
                    lcNewExpandTextBoxButton.Visible = True

                Case "int"
                    lcNewTextBox = CType(GetControlByTypeAndNumber("txt", liCounter), TextBox)
                    lcNewTextBox.Visible = True

                Case "date"
                    lcNewTextBox = CType(GetControlByTypeAndNumber("txt", liCounter), TextBox)
                    lcNewTextBox.Visible = True
                    lcNewTextBoxDateCalendar = CType(GetControlByTypeAndNumber("btnLookupDate", liCounter), PictureBox)
                    lcNewTextBoxDateCalendar.Visible = True

                Case Else
                    ' This test must match the one in BuildControls: a field shown as a combo here
                    ' must have been built as one, or the "cbo" lookup would find no such control.
                    If ldDataSource.Lookup And ldDataSource.AllowMultiple = False Then
                        'Simple lookup
                        lcNewCombo = CType(GetControlByTypeAndNumber("cbo", liCounter), ComboBox)
                        lcNewCombo.Visible = True

                        lcNewAddItem = CType(GetControlByTypeAndNumber("btnAddItem", liCounter), PictureBox)
                        ' The add-item button is shown with the combo; the buttons of image fields
                        ' are not made visible in this method.
                        lcNewAddItem.Visible = True

                    Else
                        lcNewTextBox = CType(GetControlByTypeAndNumber("txt", liCounter), TextBox)
                        lcNewTextBox.Visible = True

                        ' Only multi-choice lookups have a "btnLookup" button, so the same
                        ' condition as in BuildControls guards this lookup.
                        If ldDataSource.Lookup And ldDataSource.AllowMultiple Then
                            'show only the lookup button
                            lcNewLookup = CType(GetControlByTypeAndNumber("btnLookup", liCounter), PictureBox)
                            lcNewLookup.Visible = True
                        End If

                    End If

            End Select

        Next

    End Sub

End Class
End Namespace
