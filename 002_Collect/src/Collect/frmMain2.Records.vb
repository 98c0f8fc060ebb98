' Moves one record between a DataRecord and the controls on the work panel, and keeps the item
' list box in step with saves. ReadData fills dr from the data file by the first field's value.
' PutDataOnPage then walks the field definitions and copies each "name=value" entry from dr into
' the control whose number matches the field's index, loading images as scaled thumbnails.
' Controls are found by a name prefix (txt, cbo, chk, pic) plus that index, so a field's position
' in aFieldDefinitions ties together its definition, its control and its stored value. SaveChanges
' checks required fields and duplicates against the list, then inserts a new record, or for an
' edit deletes by the name remembered in LastName and LastIndex at load time and inserts again.
Namespace Collect
Partial Public Class frmMain2
	Inherits System.Windows.Forms.Form

	Private Sub PutDataOnPage()

		Dim lFieldDef As FieldDefinition
		Dim oFieldImage As FieldImage

		' Walks aBitmap backwards so removing an item never shifts one still to be visited. Each
		' bitmap from the previous page is disposed, since a Bitmap built from a file holds that
		' file and its memory until disposed.
		For i As Integer = aBitmap.Count - 1 To 0 Step -1
			Try
				oFieldImage = CType(aBitmap(i), FieldImage)
				If (Not oFieldImage.oBitmap Is Nothing) Then
					Try
						oFieldImage.oBitmap.Dispose()
					Catch ex As Exception
					End Try
				End If
			Catch ex As Exception
			End Try
			aBitmap.Remove(oFieldImage)
		Next

		' Cleared so that the first txt control filled below records the name and list position
		' this record was loaded under; an edit in SaveChanges deletes by that name.
		LastName = ""
		LastIndex = -1

		For intFieldNumber As Integer = 0 To aFieldDefinitions.Count - 1
			lFieldDef = CType(aFieldDefinitions(intFieldNumber), FieldDefinition)
			Select Case lFieldDef.Type
				Case "image"
					Dim txt As TextBox
					txt = GetControlByTypeAndNumber("txt", intFieldNumber)
					MoveDataFromArrayToControl(lFieldDef.Name, txt)
					Dim pic As PictureBox
					pic = GetControlByTypeAndNumber("pic", intFieldNumber)

					'dispose of the existing image
					If (Not pic.Image Is Nothing) Then
						Try
							pic.Image.Dispose()
						Catch ex As Exception
						End Try
					End If

					' An image field's text box holds the stored file reference, which ImagePath
					' turns into the path to load.
					Dim sFileName As String
					sFileName = ImagePath(txt.Text)
					pic.Visible = False
					' When the file is gone, the text box is emptied so the stale reference is
					' dropped, and the picture box stays hidden.
					If (Not System.IO.File.Exists(sFileName)) Then
						txt.Text = ""
					Else
						Try
							pic.SizeMode = PictureBoxSizeMode.Normal
							' Each loaded bitmap is wrapped in a FieldImage and added to aBitmap,
							' so the next call to this method can dispose it.
							oFieldImage = New FieldImage
							oFieldImage.ImageIndex = lFieldDef.ImageIndex
							oFieldImage.oBitmap = New Bitmap(sFileName)
							oFieldImage.Extension = modPath.FileExtension(sFileName)
							oFieldImage.Filename = sFileName

							If (Not oFieldImage.oBitmap Is Nothing) Then
								Dim lWidth As Long
								Dim lHeight As Long
								Dim dImageRatio As Double
								lWidth = CLng(oFieldImage.oBitmap.PhysicalDimension.Width)
								lHeight = CLng(oFieldImage.oBitmap.PhysicalDimension.Height)
								' The ratio stays 0 when the height is 0, which the branch below
								' relies on. Example: a 400x200 image gives ratio 2, takes the
								' else branch and becomes 100x50; a 200x400 image gives 0.5 and
								' becomes 50x100; a square image takes the else branch and becomes
								' 100x100.
								If (lHeight > 0) Then
									dImageRatio = lWidth / lHeight
								End If

								'set the longer side to 100 pixels.  Calculate & set the other side
								If (lWidth < lHeight) Then
									lHeight = 100
									lWidth = CLng(lHeight * dImageRatio)
								Else
									' With a zero ratio the original size is kept rather than
									' dividing by zero.
									If (dImageRatio <> 0) Then
										lWidth = 100
										lHeight = CLng(lWidth / dImageRatio)
									End If
								End If
								pic.Width = CInt(lWidth)
								pic.Height = CInt(lHeight)
								' StretchImage scales the bitmap into the box sized above instead
								' of cropping it.
								pic.SizeMode = PictureBoxSizeMode.StretchImage
								pic.Image = oFieldImage.oBitmap
								pic.Visible = True
							End If

							aBitmap.Add(oFieldImage)

						Catch ex As Exception
							ShowErrorMessage(ex)
						End Try
					End If

				Case "boolean"
					Dim chk As CheckBox
					chk = GetControlByTypeAndNumber("chk", intFieldNumber)
					MoveDataFromArrayToCheckbox(lFieldDef.Name, chk)
				Case "money"
					Dim txt As TextBox
					txt = GetControlByTypeAndNumber("txt", intFieldNumber)
					MoveDataFromArrayToControl(lFieldDef.Name, txt)
				Case "date"
					Dim txt As TextBox
					txt = GetControlByTypeAndNumber("txt", intFieldNumber)
					MoveDataFromArrayToControl(lFieldDef.Name, txt)
				Case "int"
					Dim txt As TextBox
					txt = GetControlByTypeAndNumber("txt", intFieldNumber)
					MoveDataFromArrayToControl(lFieldDef.Name, txt)
				Case "text"
					Dim txt As TextBox
					txt = GetControlByTypeAndNumber("txt", intFieldNumber)
					MoveDataFromArrayToControl(lFieldDef.Name, txt)
				' Every other type is a lookup or plain field: a lookup that allows only one value
				' is shown in a combo box, and anything else, including multi-value lookups, in a
				' text box.
				Case Else
					If (lFieldDef.Lookup And Not lFieldDef.AllowMultiple) Then
						Dim cbo As ComboBox
						cbo = GetControlByTypeAndNumber("cbo", intFieldNumber)
						MoveDataFromArrayToControl(lFieldDef.Name, cbo)
					Else
						Dim txt As TextBox
						txt = GetControlByTypeAndNumber("txt", intFieldNumber)
						MoveDataFromArrayToControl(lFieldDef.Name, txt)
					End If
			End Select
		Next

		' Cleared last so a freshly loaded record counts as unchanged.
		SetChangesMade(False)

	End Sub

	''' <summary>
	''' The field name comes from the definition at the control's own number. Any of the listed
	''' spellings, compared in lower case, checks the box; any other value, or no entry for the
	''' field, unchecks it.
	''' </summary>
	Private Sub MoveDataFromArrayToCheckbox(ByVal asName As String, ByRef oChk As CheckBox)
		If (oChk Is Nothing) Then
			Exit Sub
		End If

		Dim sSearch As String
		Dim i As Integer
		Dim inx As Integer
		Dim lFieldDef As FieldDefinition
		Dim lsFieldName As String

		sSearch = asName & "="
		inx = GetControlNumber(oChk.Name)
		lFieldDef = CType(aFieldDefinitions(inx), FieldDefinition)
		lsFieldName = lFieldDef.Name
		Dim sRetVal As String

		sRetVal = ""
		For i = 0 To dr.Fields.Count - 1
			' For a field named "Color", the entry "color=Red" matches on its first six characters
			' "color=", and Mid from position 7 gives "Red". Including "=" in the compare stops
			' "Color" from matching an entry such as "Colors=...". The first match wins.
			If (LCase(Mid(CStr(dr.Fields(i)), 1, Len(lsFieldName) + 1)) = LCase(lsFieldName & "=")) Then
				sRetVal = Mid(CStr(dr.Fields(i)), Len(lsFieldName) + 2)
				Exit For
			End If
		Next

		Select Case (LCase(sRetVal))

			Case "y", "yes", "1", "true", "t", "-1", "checked"
				oChk.Checked = True

			Case Else
				oChk.Checked = False

		End Select

	End Sub

	''' <summary>
	''' Uses the same prefix lookup as MoveDataFromArrayToCheckbox and puts the value in Text, which
	''' becomes "" when dr has no entry for the field.
	''' </summary>
	Private Sub MoveDataFromArrayToControl(ByVal asName As String, ByRef oCtl As Control)
		If (oCtl Is Nothing) Then
			Exit Sub
		End If

		Dim sSearch As String
		Dim i As Integer
		Dim inx As Integer
		Dim lFieldDef As FieldDefinition
		Dim lsFieldName As String

		sSearch = asName & "="
		inx = GetControlNumber(oCtl.Name)
		lFieldDef = CType(aFieldDefinitions(inx), FieldDefinition)
		lsFieldName = lFieldDef.Name
		Dim sRetVal As String

		sRetVal = ""
		For i = 0 To dr.Fields.Count - 1
			If (LCase(Mid(CStr(dr.Fields(i)), 1, Len(lsFieldName) + 1)) = LCase(lsFieldName & "=")) Then
				sRetVal = Mid(CStr(dr.Fields(i)), Len(lsFieldName) + 2)
				Exit For
			End If
		Next
		oCtl.Text = sRetVal

		'here's where it gets tricky.  If its a new field, and the name changes,
		'then we're no longer sorted.  Remember the first name loaded and
		'the selected index so a rename can be found later.
		If (Mid(oCtl.Name, 1, 3) = "txt") Then
			' Only the first txt control filled after PutDataOnPage cleared LastName sets it,
			' together with the list position selected at that moment.
			If (LastName = "") Then
				LastName = sRetVal
				LastIndex = Me.lstItem.SelectedIndex
			End If
		End If

		If (Trim(sRetVal) <> "") Then
			' A combo may not take a value that is missing from its items, which shows up as Text
			' differing after the assignment. The value is then added to the lookup file, the
			' combo is refilled and the value is set again, so a stored value is still shown.
			If (Mid(oCtl.Name, 1, 3) = "cbo") Then
				If (oCtl.Text = sRetVal) Then
					' do nothing
				Else
					AddItemToLookupFile(lsFieldName, sRetVal, False)
					RepopulateCombo(lsFieldName, False)
					oCtl.Text = sRetVal
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Returns the first panel control whose number matches aiNum and whose name starts with the
	''' prefix, ignoring case. With no match the loop ends without a Return, so the function yields
	''' Nothing.
	''' </summary>
	Private Function GetControlByTypeAndNumber(ByVal asPrefix As String, ByVal aiNum As Integer) As Control
		Dim i As Integer
		For i = 0 To Me.pnlWork.Controls.Count - 1
			If (GetControlNumber(Me.pnlWork.Controls(i).Name) = aiNum) Then
				If (LCase(Mid(Me.pnlWork.Controls(i).Name, 1, Len(asPrefix))) = LCase(asPrefix)) Then
					Return Me.pnlWork.Controls(i)
				End If
			End If
		Next
	End Function

	''' <summary>
	''' The record is looked up by the first field's name, also while a search filters the list. The
	''' file is opened and closed on each read.
	''' </summary>
	Private Sub ReadData(ByVal asValue As String)
		ShowSearchMessage()

		Dim lFieldDef As FieldDefinition
		lFieldDef = CType(aFieldDefinitions(0), FieldDefinition)

		DataFileOpenRead()
		' A fresh DataRecord replaces dr, so the Move methods read only what this lookup returns.
		dr = New DataRecord
		DataFileReadRecord(dr, lFieldDef.Name, asValue)
		DataFileClose()

	End Sub

	Public Sub ClearForm()
		Dim i As Integer
		Dim j As Integer
		Dim lFieldDef As FieldDefinition

		' Text boxes are emptied and combos set to "(none)", which HasRequiredFields treats as
		' empty. Picture boxes and the image buttons are left as they are.
		For i = 0 To pnlWork.Controls.Count - 1
			'set varchar to ""
			If (Mid(pnlWork.Controls(i).Name, 1, 3) = "txt") Then
				pnlWork.Controls(i).Text = ""

				'ignore pictures
			ElseIf (Mid(pnlWork.Controls(i).Name, 1, 3) = "pic") Then
				' do nothing
			ElseIf (Mid(pnlWork.Controls(i).Name, 1, 7) = "btnZoom") Then
				' do nothing
			ElseIf (Mid(pnlWork.Controls(i).Name, 1, 8) = "btnReset") Then
				' do nothing
			ElseIf (Mid(pnlWork.Controls(i).Name, 1, 9) = "btnAddPic") Then
				' do nothing

				'set combo to (none)
			ElseIf (Mid(pnlWork.Controls(i).Name, 1, 3) = "cbo") Then
				pnlWork.Controls(i).Text = "(none)"
			End If
		Next

		'loop thru the checkboxes that may not be on the page.
		For j = 0 To aFieldDefinitions.Count() - 1
			lFieldDef = CType(aFieldDefinitions(j), FieldDefinition)
			If (lFieldDef.Type = "boolean") Then
				Dim chk As CheckBox
				chk = GetControlByTypeAndNumber("chk", j)
				chk.Checked = False
			End If
		Next

		' The page is refreshed only once PageLoading is positive, the same guard the list
		' selection handler uses.
		If (PageLoading > 0) Then
			ShowCurrentPage()
		End If
	End Sub

	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.Close()
	End Sub

	''' <summary>
	''' Each selection redraws the page and shows the chosen record; selections made while
	''' PageLoading is zero or less are ignored.
	''' </summary>
	Private Sub lstItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItem.SelectedIndexChanged
		If (PageLoading > 0) Then
			Me.DrawPage()
			ShowCurrentPage()
			Me.EnableDisableFormControls()
		End If
	End Sub

	Private Sub mnuSetupReports001_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' Each report menu item passes its own report number to Report, together with the preview
		' dialog.
		Report(PrintPreviewDialog1, 1, True)
	End Sub

	Private Sub mnuSetupReports002_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Report(PrintPreviewDialog1, 2, True)
	End Sub

	Private Sub mnuSetupReports003_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Report(PrintPreviewDialog1, 3, True)
	End Sub

	Private Sub mnuSetupReports004_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Report(PrintPreviewDialog1, 4, True)
	End Sub

	Private Sub mnuSetupReports005_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Report(PrintPreviewDialog1, 5, True)
	End Sub

	Private Sub mnuSetupReports006_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Report(PrintPreviewDialog1, 6, True)
	End Sub

	Private Sub mnuSetupReports007_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Report(PrintPreviewDialog1, 7, True)
	End Sub

	Private Sub mnuSetupReports008_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Report(PrintPreviewDialog1, 8, True)
	End Sub

	Private Sub mnuSetupReports009_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Report(PrintPreviewDialog1, 9, True)
	End Sub

	Private Sub mnuSetupReports010_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Report(PrintPreviewDialog1, 10, True)
	End Sub

	Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		NextRecord()
	End Sub

	Private Sub ShowReqMsg(ByRef aCtl As Control, ByVal asDisplayName As String)
		MsgBox("'" & asDisplayName & "' is required.", , "Info")
		aCtl.Focus()
	End Sub

	''' <summary>
	''' Fields are checked in definition order. The first empty required field shows a message, gets
	''' focus and stops the check with False. Boolean and image fields are never checked.
	''' </summary>
	Private Function HasRequiredFields() As Boolean
		Dim i As Integer
		Dim lFieldDef As FieldDefinition
		Dim oCtl As Control

		For i = 0 To aFieldDefinitions.Count - 1
			lFieldDef = CType(aFieldDefinitions(i), FieldDefinition)
			Select Case lFieldDef.Type
				Case "boolean"
					'skip it
				Case "money"
					oCtl = GetControlByTypeAndNumber("txt", i)
					If (oCtl.Text = "") Then
						If (lFieldDef.Required = True) Then
							ShowReqMsg(oCtl, lFieldDef.DisplayName)
							Return False
						End If
					End If
				Case "image"
					'skip it
				Case "text"
					oCtl = GetControlByTypeAndNumber("txt", i)
					If (oCtl.Text = "") Then
						If (lFieldDef.Required = True) Then
							ShowReqMsg(oCtl, lFieldDef.DisplayName)
							Return False
						End If
					End If
				Case "int"
					oCtl = GetControlByTypeAndNumber("txt", i)
					If (oCtl.Text = "") Then
						If (lFieldDef.Required = True) Then
							ShowReqMsg(oCtl, lFieldDef.DisplayName)
							Return False
						End If
					End If
				Case "date"
					oCtl = GetControlByTypeAndNumber("txt", i)
					If (oCtl.Text = "") Then
						If (lFieldDef.Required = True) Then
							ShowReqMsg(oCtl, lFieldDef.DisplayName)
							Return False
						End If
					End If

				Case Else
					If (lFieldDef.Lookup And Not lFieldDef.AllowMultiple) Then
						oCtl = GetControlByTypeAndNumber("cbo", i)
						If (oCtl.Text = "") Or (oCtl.Text = "(none)") Then
							If (lFieldDef.Required = True) Then
								ShowReqMsg(oCtl, lFieldDef.DisplayName)
								Return False
							End If
						End If
					Else
						oCtl = GetControlByTypeAndNumber("txt", i)
						If (oCtl.Text = "") Then
							If (lFieldDef.Required = True) Then
								ShowReqMsg(oCtl, lFieldDef.DisplayName)
								Return False
							End If
						End If
					End If
			End Select
		Next

		Return True

	End Function

	''' <summary>
	''' Returns True only after a record is written. It returns False when a required field is
	''' empty, the first field duplicates another list entry, or the delete in an edit fails. With
	''' an expired trial the nag dialog is shown and nothing is saved.
	''' </summary>
	Private Function SaveChanges(Optional ByVal abAskQuestion As Boolean = True) As Boolean

		If (TrialExpired) Then
			Dim f As New frmNag
			f.btnOK.Text = "Continue >>"
			f.ShowDialog()
		Else
			If (HasRequiredFields() = False) Then
				Return False
			Else
				If (Me.mode = "add") Then

					PageToDR()

					'does this any already exist?
					'only way to test this is to loop thru the array.
					'changed per version 2.0.4
					Dim bFound As Boolean
					Dim i As Integer
					Dim oCtl As Control
					bFound = False
					For i = 0 To Me.pnlWork.Controls.Count - 1
						' The duplicate check uses the control named txt0, field 0 shown as a text
						' box. The compare trims and lowers both sides, so " Apple" matches
						' "apple".
						If (LCase(Me.pnlWork.Controls(i).Name) = "txt0") Then
							oCtl = Me.pnlWork.Controls(i)
							Exit For
						End If
					Next

					If (oCtl Is Nothing) Then
						MsgBox("The first field must be a varchar.  Cannot check for duplicates.")
						Return False
					End If

					For i = 0 To Me.lstItem.Items.Count - 1
						If (Trim(LCase(Me.lstItem.Items(i))) = Trim(LCase(oCtl.Text))) Then
							bFound = True
							Exit For
						End If
					Next

					If (bFound = True) Then
						MsgBox(Proper(ItemName) & " '" & oCtl.Text & "' already exists.", , "Info")
						Return False
					End If

					Dim sValue As String
					sValue = oCtl.Text

					'code below added in version 2.0.9
					SetChangesMade(False)

					' Selecting the new entry below raises SelectedIndexChanged, which reloads the
					' page from the file when PageLoading is positive.
					DataFileInsert(dr)
					Me.lstItem.Items.Add(sValue)
					Call ShowItemCount()

					For i = 0 To Me.lstItem.Items.Count - 1
						If (LCase(Me.lstItem.Items(i)) = LCase(sValue)) Then
							lstItem.SelectedIndex = i
							Exit For
						End If
					Next

				Else
					Dim bFound As Boolean
					Dim i As Integer
					Dim oCtl As Control

					'1. if user renamed, delete the old record (we know the old name),
					'2. then add the new record.

					PageToDR()

					'does this any already exist?
					'only way to test this is to loop thru the array.
					'changed per version 2.0.4.
					'changed because duplicate check run against all the items in the 
					'listbox - even the one that's being checked - flagging it as a duplicate.

					bFound = False

					For i = 0 To Me.pnlWork.Controls.Count - 1
						If (LCase(Me.pnlWork.Controls(i).Name) = "txt0") Then
							oCtl = Me.pnlWork.Controls(i)
							Exit For
						End If
					Next

					If (oCtl Is Nothing) Then
						MsgBox("The first field must be a varchar.  Cannot check for duplicates.")
						Return False
					End If

					For i = 0 To Me.lstItem.Items.Count - 1
						' In edit mode the selected entry is skipped, so saving a record under its
						' unchanged name does not count as a duplicate.
						If (Me.lstItem.SelectedIndex <> i) Then
							If (Trim(LCase(Me.lstItem.Items(i))) = Trim(LCase(oCtl.Text))) Then
								bFound = True
								Exit For
							End If
						End If
					Next

					If (bFound = True) Then
						MsgBox(Proper(ItemName) & " '" & oCtl.Text & "' already exists.", , "Info")
						Return False
					End If

					Dim lFieldDef As FieldDefinition

					'get the field definition for the first field
					lFieldDef = CType(aFieldDefinitions(0), FieldDefinition)

					'code below added in version 2.0.9
					SetChangesMade(False)

					' A rename is saved as a delete by the name loaded with the page, then an
					' insert. When the delete fails, nothing is inserted, the list is left alone
					' and the record stays in edit mode.
					If (DataFileDelete(lFieldDef.Name, Me.LastName, True) = True) Then
						' The old list entry is removed by the LastIndex recorded at load, not by
						' name, and the new name is appended at the end of the list.
						DataFileInsert(dr)
						'don't need to worry about a dependant lookup
						'by this point, it should be in the data file
						Me.lstItem.Items.Remove(Me.lstItem.Items(Me.LastIndex))
						Me.lstItem.Items.Add(Me.NewName)
						Call ShowItemCount()

						'select the new item in the list box (to maintain focus)
						For i = 0 To Me.lstItem.Items.Count - 1
							If (LCase(Trim(CStr(Me.lstItem.Items(i)))) = LCase(Trim(NewName))) Then
								Me.lstItem.SelectedIndex = i
								Exit For
							End If
						Next
					Else
						' Nothing was written, so the edits stay on the page to be saved again.
						SetChangesMade(True)
						Return False
					End If
				End If
				Return True
			End If
		End If
	End Function

	Private Sub NextRecord()
		' Moving the selection raises SelectedIndexChanged, which loads that record; at the last
		' item nothing happens.
		If (Me.lstItem.SelectedIndex < (Me.lstItem.Items.Count - 1)) Then
			Me.lstItem.SelectedIndex += 1
		End If
	End Sub

	Private Sub PreviousRecord()
		' At the first item, or with nothing selected, the selection stays where it is.
		If (Me.lstItem.SelectedIndex > 0) Then
			Me.lstItem.SelectedIndex -= 1
		End If
	End Sub

	Private Sub FirstRecord()
		' Guarded because setting SelectedIndex to 0 on an empty list raises an
		' ArgumentOutOfRangeException.
		If (Me.lstItem.Items.Count > 0) Then
			Me.lstItem.SelectedIndex = 0
		End If
	End Sub

	Private Sub LastRecord()
		' For three items this selects index 2; an empty list is skipped for the same reason as in
		' FirstRecord.
		If (Me.lstItem.Items.Count > 0) Then
			Me.lstItem.SelectedIndex = Me.lstItem.Items.Count - 1
		End If
	End Sub

	''' <summary>
	''' Single setter for ChangesMade: PutDataOnPage clears it after loading a record, and
	''' SaveChanges clears it before writing and sets it again when the delete in an edit fails.
	''' </summary>
	Public Sub SetChangesMade(ByVal abSetting As Boolean)
		ChangesMade = abSetting
	End Sub
End Class
End Namespace
