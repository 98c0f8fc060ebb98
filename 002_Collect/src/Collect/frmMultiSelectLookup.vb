Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.IO
Imports System.Collections
Namespace Collect
''' <summary>
''' Dialog for checking several values from the lookup list DataName &amp; ".txt" in the current
''' database folder. The caller sets SelectedItems, DataName, DisplayDataName and, if wanted,
''' ReturnToControl before showing it.
''' </summary>
Public Class frmMultiSelectLookup
    Inherits System.Windows.Forms.Form

    ' used to pass from calling form to here
    Public SelectedItems As String      ' semicolon-delimited list of current selected items
    Public DataName As String           ' name of lookup list
    Public DisplayDataName As String    ' name of lookup list for display (singular)

    Public ReturnToControl As Control  ' after we select, set this controls text 
    ' to the list of selected items.

    ' for comparing current selected items and items in the lookup, 
    ' for correctly highlighting already-selected items in the lookup
    Private aSelected As ArrayList


#Region "Event handlers"

    Private Sub lnkSelectAll_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
    Handles lnkSelectAll.LinkClicked
        Dim i As Integer
        For i = 0 To chklstItem.Items.Count - 1
            chklstItem.SetItemChecked(i, True)
        Next
    End Sub
    Private Sub lnkSelectNone_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
    Handles lnkSelectNone.LinkClicked
        Dim i As Integer
        For i = 0 To chklstItem.Items.Count - 1
            chklstItem.SetItemChecked(i, False)
        Next
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Close the form.
        Me.Close()
    End Sub

    Private Sub frmMultiSelectLookup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DataFilePath As String
        Dim DefaultFilePath As String
        Dim FileHandle As Integer
        Dim CurrentItem As String
        Dim i As Integer
        Dim ex As Exception
        Dim bChecked As Boolean

        If AppIcon IsNot Nothing Then
            Me.Icon = AppIcon
        End If

        ' set up a flag for allowing cancel of lookup
        CancelMultiSelectLookup = True

        Dim iPos As Integer

        aSelected = New ArrayList  ' clean this up
        ' break up currently selected items into pieces and put into aSelected
        For iPos = 1 To Len(SelectedItems)
            If Mid(SelectedItems, iPos, 1) <> MultiItemDelimiter Then
                CurrentItem = CurrentItem & Mid(SelectedItems, iPos, 1)
            Else
                CurrentItem = VB.Trim(CurrentItem)
                If CurrentItem <> "" Then
                    aSelected.Add(CurrentItem)
                End If
                CurrentItem = ""
            End If
        Next iPos
        CurrentItem = VB.Trim(CurrentItem)
        If CurrentItem <> "" Then
            aSelected.Add(CurrentItem)
        End If
        CurrentItem = ""

        chklstItem.Items.Clear()

        DataFilePath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & DataName & ".txt"
        DefaultFilePath = StripBackSlash(PathName(Application.ExecutablePath)) & "\" & DataName & ".default"
        ' When no list file exists, the .default file from the program folder is copied if there
        ' is one. Otherwise an empty file is created, and the list holds only the selected values.
        If Not File.Exists(DataFilePath) Then
            ' if no database file, see if there is a default file to copy to the database folder
            If File.Exists(DefaultFilePath) Then
                Try
                    File.Copy(DefaultFilePath, DataFilePath)
                Catch ex
                    ' If the copy fails, the list stays empty.
                    ShowErrorMessage(ex)
                    Return
                End Try
            Else
                ' if no default file either, just create an empty data file.
                FileHandle = FreeFile()
                FileOpen(FileHandle, DataFilePath, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                fo = fo + 1
                FileClose(FileHandle)
                fc = fc + 1
            End If
        End If

        ' open the datafile
        FileHandle = FreeFile()
        FileOpen(FileHandle, DataFilePath, OpenMode.Input, OpenAccess.Read, OpenShare.Shared) '(file open code shouldn't be hard-coded)
        fo = fo + 1

        ' for each item in the database,
        ' if the item is in the selected list, 
        ' check that item.
        While Not EOF(FileHandle)
            bChecked = False
            CurrentItem = LineInput(FileHandle)
            ' Blank lines in the file are skipped.
            If CurrentItem <> "" Then
                ' is this item in the array of selected items?
                For i = aSelected.Count - 1 To 0 Step -1
                    If LCase(VB.Trim(aSelected.Item(i))) = LCase(VB.Trim(CurrentItem)) Then
                        aSelected.Remove(aSelected.Item(i))
                        bChecked = True
                    End If
                Next i
                chklstItem.Items.Add(CurrentItem, bChecked)
            End If
        End While
        FileClose(FileHandle)
        fc = fc + 1

        ' add in anything not found in the lookup already
        If aSelected.Count > 0 Then
            ' Values not in the file are shown checked and appended to the lookup file.
            For i = 0 To aSelected.Count - 1
                chklstItem.Items.Add(aSelected.Item(i), True)
                AddItemToLookupFile(DataName, aSelected.Item(i), False)
            Next i
        End If


        If chklstItem.Items.Count > 0 Then
            ' The list is sorted, so index 0 is the first value alphabetically.
            chklstItem.SetSelected(0, True)  ' select the first lookup value
        End If
        chklstItem.Focus()  'set focus in the listbox

    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Handles the Select button click.  Return the selected items.

        Dim i As Integer
        Dim values As String

        values = ""

        ' Fill the global public list variable with a
        ' list of checked items
        aSelectedValues.Clear()  ' reinitialize to empty array

        ' Checked items come in sorted list order. Each one after the first is preceded by the
        ' delimiter and a blank: "A", "B" gives "A" & MultiItemDelimiter & " B".
        For i = 0 To chklstItem.CheckedItems.Count - 1
            aSelectedValues.Add(chklstItem.CheckedItems(i))
            If values <> "" Then
                values = values & MultiItemDelimiter & " " ' put blank after the delimiter
            End If
            values = values & chklstItem.CheckedItems(i)
        Next i
        ' toggle off the cancel flag 
        CancelMultiSelectLookup = False
        If ReturnToControl IsNot Nothing Then
            ReturnToControl.Text = values
        End If
        Me.Close()


    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        InsertItem()  ' opens a new lookup item dialog
    End Sub

    Private Sub chklstItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles chklstItem.KeyDown
        Select Case e.KeyCode
            Case Keys.Insert
                InsertItem()
        End Select
    End Sub
#End Region

#Region "Private methods"

    Private Sub InsertItem()
        Dim frm As New frmItemMaint ' opens a new lookup item dialog

        frm.mode = "add"
        frm.mfrmMultiSelectLookup = Me
        frm.DataName = DataName
        frm.lblItem.Text = "Description"
        frm.Text = "Add New " & DisplayDataName

        ' ShowDialog blocks until the add dialog closes; only then does focus return to the list.
        frm.ShowDialog()


        chklstItem.Focus()  'return focus to the listbox

    End Sub

#End Region

End Class
End Namespace
