' Keeps the main form's controls, toolbar and status bar in step with the shared mode value.
' EnableDisableFormControls first calls EnableDisableToolbarButtons. It then walks pnlWork's
' controls and sets each one's visibility, enabled state or colour from its name prefix. For
' labels and pictures it also uses the field number that GetControlNumber takes from the name,
' which indexes aFieldDefinitions. SetStatusMessage shows a hint for the focused field, naming the
' F3 or Ins key that applies to it. In "select" the item list and open-database menu are usable
' and field editing is off; in the other modes this is reversed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System

Namespace Collect
Partial Public Class frmMain2
	Inherits System.Windows.Forms.Form
	
	' What mode is the application in?
	'   "login" is displaying login screen
	'   "select" is selecting an item to view or edit
	'   "add"    is adding a new item
	'   "edit"   is editing an existing selected item
	'   must be one of those


#Region "Form-specific methods"

	''' <summary>
	''' Builds the status bar hint for field FieldNumber, an index into aFieldDefinitions.
	''' StatusMessage wins over DisplayName, and only the first matching key hint is added, so a
	''' date field that allows multiple values shows only the calendar hint. For example, a date
	''' field named "Bought" with no StatusMessage gives "Bought (press F3 for calendar)".
	''' </summary>
	Private Sub SetStatusMessage(ByVal FieldNumber As Integer)

		Dim FieldDef As FieldDefinition

		' Fields are not editable while selecting, so the hint is cleared; returning early also
		' skips the field lookup.
		If mode = "select" Then
			StatusBarPanel2.Text = ""
			Return
		End If

		FieldDef = aFieldDefinitions(FieldNumber)
		If FieldDef.StatusMessage <> "" Then
			StatusBarPanel2.Text = VB.Trim(FieldDef.StatusMessage) & " "
		Else
			StatusBarPanel2.Text = VB.Trim(FieldDef.DisplayName) & " "
		End If

		If FieldDef.Type = "date" Then
			StatusBarPanel2.Text = StatusBarPanel2.Text & "(press F3 for calendar)"
		ElseIf FieldDef.Type = "text" Then
			StatusBarPanel2.Text = StatusBarPanel2.Text & "(press F3 for expanded notes)"
		ElseIf FieldDef.AllowMultiple Then
			StatusBarPanel2.Text = StatusBarPanel2.Text & "(press F3 to select " & FieldDef.PluralName & ")"
		ElseIf FieldDef.Lookup Then
			StatusBarPanel2.Text = StatusBarPanel2.Text & "(press Ins to add a new " & FieldDef.DisplayName & ")"
		End If

	End Sub

	Private Sub Splitter1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved

		' reset the status bar width to match the listbox width, so there
		' is no ugly line.
		StatusBarPanel1.Width = pnlListBox.Width


	End Sub

	Public Sub EnableDisableFormControls()
		Dim mySubControl As Control
		Dim ctlType As String
		Dim FieldDef As FieldDefinition
		Dim FieldNumber As Integer
		Dim enable As Boolean
		Dim PictureBox As System.Windows.Forms.PictureBox
		Dim textbox As System.Windows.Forms.TextBox

		EnableDisableToolbarButtons()

		' enable stays True for "add", "edit" and any other mode; only "select" turns field
		' controls off and the list on.
		enable = True
		If mode = "select" Then
			mnuOpenDb.Enabled = True
			enable = False
			lstItem.Enabled = True
			StatusBarPanel2.Text = "" ' clear the hints in the status bar
		Else
			mnuOpenDb.Enabled = False
			lstItem.Enabled = False
		End If

		' The longer button prefixes are tested before the generic "btn" case below, because those
		' names also start with "btn" and would otherwise be enabled or disabled instead of shown
		' or hidden.
		For	Each mySubControl In pnlWork.Controls
			' If the control is a lookup button, 
			If VB.LCase(VB.Mid(mySubControl.Name, 1, 9)) = "btnlookup" Then
				mySubControl.Visible = enable
			ElseIf VB.LCase(VB.Mid(mySubControl.Name, 1, 7)) = "btnzoom" Then
				mySubControl.Visible = enable
				' If the control is a reset button,
			ElseIf VB.LCase(Mid(mySubControl.Name, 1, 8)) = "btnreset" Then
				mySubControl.Visible = enable
				' We deal with visibility of command buttons, and with the 
				' enabledness of everything else.
			Else
				ctlType = LCase(Mid(mySubControl.Name, 1, 3))
				If ctlType = "lbl" Then
					' Labels of required fields turn red only while editing; in select mode every
					' label is reset to black.
					If enable Then
						' set text colors for whether field is required or not
						FieldNumber = GetControlNumber(mySubControl.Name)
						FieldDef = aFieldDefinitions(FieldNumber)
						If FieldDef.Required Then
							mySubControl.ForeColor = System.Drawing.Color.Red
						Else
							mySubControl.ForeColor = System.Drawing.Color.Black
						End If
					Else
						mySubControl.ForeColor = System.Drawing.Color.Black
					End If
				ElseIf ctlType = "pic" Then
					' Each picture is paired with the textbox of the same field number. An empty
					' textbox resets the picture to 100 by 100, blank in select mode and showing
					' the first imgList100by100 image otherwise. A non-empty textbox leaves the
					' picture untouched.
					FieldNumber = GetControlNumber(mySubControl.Name)
					textbox = GetControlByTypeAndNumber("txt", FieldNumber)
					PictureBox = GetControlByTypeAndNumber("pic", FieldNumber)
					If mode = "select" Then
						If textbox.Text = "" Then
							PictureBox.Width = 100
							PictureBox.Height = 100
							PictureBox.Image = Nothing
						End If
					Else
						If textbox.Text = "" Then
							PictureBox.Width = 100
							PictureBox.Height = 100
							PictureBox.Image = imgList100by100.Images.Item(0)
						End If
					End If
				ElseIf ctlType = "btn" Then
					' Any other button is hidden in select mode and shown otherwise, and its
					' enabled state follows enable.
					If mode = "select" Then
						mySubControl.Visible = False
					Else
						FieldNumber = GetControlNumber(mySubControl.Name)
						mySubControl.Visible = True
					End If
					mySubControl.Enabled = enable
				Else
					mySubControl.Enabled = enable
				End If
			End If
		Next mySubControl


	End Sub

	''' <summary>
	''' Buttons are addressed by position, and indexes 5 and 10 are never changed. A mode other than
	''' the three cases leaves the toolbar as it was.
	''' </summary>
	Private Sub EnableDisableToolbarButtons()

		Select Case mode 
		Case "select"
			ToolBar1.Buttons(11).Enabled = False
			ToolBar1.Buttons(12).Enabled = False

			ToolBar1.Buttons(0).Enabled = True
			ToolBar1.Buttons(1).Enabled = False
			ToolBar1.Buttons(2).Enabled = False
			ToolBar1.Buttons(3).Enabled = False
			ToolBar1.Buttons(4).Enabled = False
			' Buttons 1 to 4 need a selected item.
			If lstItem.SelectedIndex <> -1 Then
				ToolBar1.Buttons(1).Enabled = True
				ToolBar1.Buttons(2).Enabled = True
				ToolBar1.Buttons(3).Enabled = True
				ToolBar1.Buttons(4).Enabled = True
			End If

			ToolBar1.Buttons(6).Enabled = False
			ToolBar1.Buttons(7).Enabled = False
			ToolBar1.Buttons(8).Enabled = False
			ToolBar1.Buttons(9).Enabled = False
			' With 3 items and index 2 selected, button 7 turns on (2 > 0) and button 8 stays off
			' (2 + 1 is not less than 3). With no selection (-1), button 8 turns on, since 0 < 3.
			If lstItem.Items.Count > 0 Then
				ToolBar1.Buttons(6).Enabled = True
				If lstItem.SelectedIndex > 0 Then
					ToolBar1.Buttons(7).Enabled = True
				End If
				If lstItem.SelectedIndex + 1 < lstItem.Items.Count Then
					ToolBar1.Buttons(8).Enabled = True
				End If
				ToolBar1.Buttons(9).Enabled = True
			End If
		' Add and edit give the same toolbar: only buttons 11 and 12 are enabled.
		Case "add"   
			ToolBar1.Buttons(11).Enabled = True
			ToolBar1.Buttons(12).Enabled = True

			ToolBar1.Buttons(0).Enabled = False
			ToolBar1.Buttons(1).Enabled = False
			ToolBar1.Buttons(2).Enabled = False
			ToolBar1.Buttons(3).Enabled = False
			ToolBar1.Buttons(4).Enabled = False

			ToolBar1.Buttons(6).Enabled = False
			ToolBar1.Buttons(7).Enabled = False
			ToolBar1.Buttons(8).Enabled = False
			ToolBar1.Buttons(9).Enabled = False
		Case "edit"  
			ToolBar1.Buttons(11).Enabled = True
			ToolBar1.Buttons(12).Enabled = True

			ToolBar1.Buttons(0).Enabled = False
			ToolBar1.Buttons(1).Enabled = False
			ToolBar1.Buttons(2).Enabled = False
			ToolBar1.Buttons(3).Enabled = False
			ToolBar1.Buttons(4).Enabled = False

			ToolBar1.Buttons(6).Enabled = False
			ToolBar1.Buttons(7).Enabled = False
			ToolBar1.Buttons(8).Enabled = False
			ToolBar1.Buttons(9).Enabled = False
		End Select

	End Sub

	Private Sub lstItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItem.DoubleClick
		EditItem()
	End Sub
#End Region

#Region "Menu-specific methods"

	Private Sub mnuUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpgrade.Click
		' The page name is built from CollectionType and passed to OpenWithShell.
		OpenWithShell("http://www.upgrades.example/upgrade/" & CollectionType & ".html")
	End Sub


#End Region
End Class
End Namespace
