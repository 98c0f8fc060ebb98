Option Explicit On 

Imports System.IO
Imports VB = Microsoft.VisualBasic

Namespace Collect
Public Class frmItemMaint
	Inherits System.Windows.Forms.Form

	Public mode As String  ' add or edit
	Public OldValue As String  ' old value as it is stored in the lookup file (add = null string, if adding)
	Public mfrmSetupLookup As frmSetupLookup
	Public mfrmMultiSelectLookup As frmMultiSelectLookup
	Public DataName As String  ' i.e. 'branch', 'county'

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Dim i As Int32
		' see if any invalid characters are entered
		For i = 1 To Len(txtItem.Text)
			If Mid(txtItem.Text, i, 1) = modMain.MultiItemDelimiter Then
				MsgBox("The character '" & modMain.MultiItemDelimiter & "' is not allowed.", MsgBoxStyle.OkOnly, "Info")
				Exit Sub
			End If
		Next i

		' Trimmed and lowercased, so " (None) " is rejected too.
		If LCase(Trim(txtItem.Text)) = "(none)" Then
			MsgBox("'(none)' is not a valid value.", MsgBoxStyle.OkOnly, "Info")
			Exit Sub
		End If

		' Any mode other than add or edit just closes the form.
		Select Case LCase(mode)
			Case "add"
				Dim bItemExists As Boolean
				bItemExists = False
				modLookup.AddItemToLookupFile(DataName, txtItem.Text, bItemExists)

				If Not mfrmSetupLookup Is Nothing Then
					' The lists gain the item only if bItemExists is still False after AddItemToLookupFile.
					If Not bItemExists Then
						mfrmSetupLookup.lstItem.Items.Add(txtItem.Text)
					End If

					For i = 0 To mfrmSetupLookup.lstItem.Items.Count - 1
						If mfrmSetupLookup.lstItem.Items(i) = txtItem.Text Then
							mfrmSetupLookup.lstItem.SetSelected(i, True)
							Exit For
						End If
					Next i
				End If

				If Not mfrmMultiSelectLookup Is Nothing Then
					If Not bItemExists Then
						' The new entry is added already checked.
						mfrmMultiSelectLookup.chklstItem.Items.Add(txtItem.Text, True)
					End If
				End If

			Case "edit"
                Dim sLookupFile As String = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & DataName & ".txt"
                Dim sLookupOut As String = sLookupFile & ".tmp"
                Dim sLookupOldBAK As String = sLookupFile & ".bak"

                Dim fInputFile As Int32 = FreeFile()
                FileOpen(fInputFile, sLookupFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                fo += 1

                Dim fOutputFile As Int32 = FreeFile()
                FileOpen(fOutputFile, sLookupOut, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                fo += 1

                Dim s As String

                Do While Not EOF(fInputFile)
                    s = LineInput(fInputFile)
                    ' Blank lines are dropped from the rewritten file.
                    If s <> "" Then
                        ' Matching ignores case and surrounding spaces, and every matching line is
                        ' replaced, not only the first.
                        If Trim(UCase(s)) = Trim(UCase(OldValue)) Then
                            PrintLine(fOutputFile, txtItem.Text)
                        Else
                            PrintLine(fOutputFile, s)
                        End If
                    End If
                Loop

                FileClose(fInputFile)
                fc += 1
                FileClose(fOutputFile)
                fc += 1


                ' delete to bak file, delete current lookup file, rename
                Try
                    If System.IO.File.Exists(sLookupOldBAK) Then Kill(sLookupOldBAK)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
                ' Each file step has its own Try, so a failure is reported. The old file is moved to
                ' .bak before the .tmp file takes its name, because File.Move fails when the
                ' destination exists; if that last move fails, the .bak is kept.
                Try
                    System.IO.File.Move(sLookupFile, sLookupOldBAK)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
                Try
                    System.IO.File.Move(sLookupOut, sLookupFile)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                    Me.Close()
                    Exit Sub
                End Try
                Try
                    System.IO.File.Delete(sLookupOldBAK)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

				For i = 0 To mfrmSetupLookup.lstItem.Items.Count - 1
					' The list match is exact and case-sensitive, unlike the file match above.
					If mfrmSetupLookup.lstItem.Items(i) = OldValue Then
						mfrmSetupLookup.lstItem.Items(i) = txtItem.Text
						Exit For
					End If
				Next i
		End Select
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

	Private Sub frmItemMaint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		If Not AppIcon Is Nothing Then
			Me.Icon = AppIcon
		End If

		Dim i As Int32
		For i = 0 To aFieldDefinitions.Count - 1
			Dim afd As FieldDefinition = DirectCast(aFieldDefinitions(i), FieldDefinition)
			' The name match ignores case. If several definitions match, the last one sets
			' MaxLength.
			If LCase(afd.Name) = LCase(DataName) Then
				txtItem.MaxLength = afd.Len
			End If
		Next i
	End Sub
End Class
End Namespace
