' Maintains one lookup list whose values are stored one per line in a text file named after
' DataName, in the current database's folder. On load, the file is read into the list box. If the
' file is missing, it is first seeded from a .default file beside the executable, or created
' empty. Add and edit open frmItemMaint modally with a reference back to this form. Delete
' rewrites the file without the chosen line through a temp-and-backup swap. Closing asks the main
' form to repopulate the combo for DataName, so its choices follow any change.
Namespace Collect
Public Class frmSetupLookup
    ''' <summary>
    ''' Base name of both the data and default files; it must be set before the form loads, since
    ''' LoadData builds both paths from it.
    ''' </summary>
    Public DataName As String
    Public DisplayName As String
    ''' <summary>
    ''' OnClosing calls RepopulateCombo on this, so it must be assigned before the form closes.
    ''' </summary>
    Public oMainForm2 As frmMain2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        AddNewItem()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        EditSelectedItem()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        DeleteSelectedItem()
    End Sub

    ''' <summary>
    ''' When nothing is selected, prompts with the action's name and returns focus to the list;
    ''' callers skip their work on False.
    ''' </summary>
    Private Function VerifySomethingSelected(ByVal asAction As String) As Boolean

        If lstItem.SelectedItems.Count = 0 Then
            MsgBox("Select an item to " & asAction & ".")
            lstItem.Focus()
            VerifySomethingSelected = False
        Else
            VerifySomethingSelected = True
        End If

    End Function
    Private Sub frmSetupLookup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not AppIcon Is Nothing Then Me.Icon = AppIcon

        Call LoadData()

    End Sub

    Private Sub LoadData()

        Dim sLine As String
        Dim sdatafile As String
        Dim sdefaultfile As String
        Dim fn As Integer
        '===========================================
        'fill listbox with data
        '===========================================
        lstItem.Items.Clear()
        ' Example: with DataName "Color", the list lives in Color.txt in the database folder and
        ' is seeded from Color.default in the program folder.
        sdatafile = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & DataName & ".txt"

        sdefaultfile = StripBackSlash(PathName(Application.ExecutablePath)) & "\" & DataName & ".default"
        ' A missing data file is created once, from the default copy when one exists; if that copy
        ' fails, the list stays empty.
        If Not System.IO.File.Exists(sdatafile) Then
            If System.IO.File.Exists(sdefaultfile) Then
                Try
                    System.IO.File.Copy(sdefaultfile, sdatafile)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                    Exit Sub
                End Try
            Else
                'create an empty datafile
                fn = FreeFile()
                FileOpen(fn, sdatafile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                ' Each FileOpen here is followed by an increment of fo, and each FileClose by one
                ' of fc.
                fo = fo + 1
                FileClose(fn)
                fc = fc + 1
                Exit Sub
            End If
        End If

        fn = FreeFile()
        FileOpen(fn, sdatafile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        fo = fo + 1
        Do While Not EOF(fn)
            sLine = LineInput(fn)
            ' Blank lines are skipped, so they never appear as items.
            If sLine <> "" Then
                lstItem.Items.Add(sLine)
            End If
        Loop
        FileClose(fn)
        fc = fc + 1
        If lstItem.Items.Count > 0 Then
            ' Selecting the first item gives Enter, Delete and the edit button a target straight
            ' after loading.
            lstItem.SetSelected(0, True)
        End If
        lstItem.Focus()
    End Sub
    Private Sub DeleteItem(ByVal asDataName As String, _
                            ByVal asItem As String)
        Dim iselectedindex As Integer
        Dim sDataFile As String
        Dim sTempFile As String
        Dim sbakfile As String
        Dim line As String
        Dim ffn As Integer
        Dim tfn As Integer

        sDataFile = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & DataName & ".txt"
        sTempFile = sDataFile & ".tmp"
        sbakfile = sDataFile & ".bak"
        ffn = FreeFile()
        FileOpen(ffn, sDataFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        fo = fo + 1

        tfn = FreeFile()
        FileOpen(tfn, sTempFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        fo = fo + 1
        Do While Not EOF(ffn)
            line = LineInput(ffn)
            If line <> "" Then
                ' The comparison ignores case and outer spaces, so deleting "red" also drops "
                ' Red" and "RED". Every matching line is removed, not just the first, and blank
                ' lines are left out of the rewritten file too.
                If Trim(UCase(line)) <> Trim(UCase(asItem)) Then
                    PrintLine(tfn, line)
                End If
            End If
        Loop
        FileClose(ffn)
        fc = fc + 1

        FileClose(tfn)
        fc = fc + 1

        Try
            ' A leftover backup would make the first File.Move below fail, since File.Move throws
            ' when the destination already exists.
            If System.IO.File.Exists(sbakfile) Then
                Kill(sbakfile)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        ' The filtered copy is complete before the data file is moved aside and the copy takes its
        ' place.
        ' A failed move leaves the files and the list as they are, and the .bak keeps the data.
        Try
            System.IO.File.Move(sDataFile, sbakfile)
        Catch ex As Exception
            ShowErrorMessage(ex)
            Exit Sub
        End Try
        Try
            System.IO.File.Move(sTempFile, sDataFile)
        Catch ex As Exception
            ShowErrorMessage(ex)
            Exit Sub
        End Try
        ' Both moves succeeded, so the backup is no longer needed; a failure here only leaves the
        ' .bak behind.
        Try
            System.IO.File.Delete(sbakfile)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


        ' Keeps the selection at the same position, or steps back one place when the last item was
        ' removed: deleting index 4 of 5 items leaves 4 items and selects index 3.
        iselectedindex = lstItem.SelectedIndex
        lstItem.Items.Remove(lstItem.Items(lstItem.SelectedIndex))
        If lstItem.Items.Count > 0 Then
            If iselectedindex + 1 > lstItem.Items.Count Then
                lstItem.SetSelected(iselectedindex - 1, True)
            Else
                lstItem.SetSelected(iselectedindex, True)
            End If
        End If

    End Sub
    Private Sub lstItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItem.DoubleClick
        EditSelectedItem()
    End Sub

    Private Sub EditSelectedItem()
        Dim oForm As frmItemMaint

        If VerifySomethingSelected("edit") Then
            oForm = New frmItemMaint
            oForm.DataName = DataName
            ' The current text goes both to OldValue and into the edit box, so the dialog opens
            ' showing the value being changed.
            oForm.OldValue = lstItem.Items(lstItem.SelectedIndex)
            oForm.mfrmSetupLookup = Me
            oForm.mode = "edit"
            oForm.txtItem.Text = lstItem.Items(lstItem.SelectedIndex)
            oForm.Text = "Edit " & DisplayName
            oForm.ShowDialog()
        End If
    End Sub

    Private Sub AddNewItem()
        Dim oForm As frmItemMaint

        oForm = New frmItemMaint
        ' Add mode sets no OldValue, unlike EditSelectedItem.
        oForm.mode = "add"
        oForm.mfrmSetupLookup = Me
        oForm.DataName = DataName
        oForm.lblItem.Text = "Description"
        oForm.Text = "Add New " & DisplayName
        oForm.ShowDialog()

    End Sub

    Private Sub DeleteSelectedItem()

        If VerifySomethingSelected("delete") Then
            If MsgBox("Delete this item?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                DeleteItem(DataName, lstItem.Items(lstItem.SelectedIndex))
            End If
        End If

    End Sub

    Private Sub frmSetupLookup_KeyDown(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.KeyEventArgs) _
                                        Handles MyBase.KeyDown

        ' Insert, Delete and Enter do the same as the add, delete and edit buttons, including the
        ' selection check and delete confirmation.
        Select Case e.KeyCode
            Case Keys.Insert
                AddNewItem()
            Case Keys.Delete
                DeleteSelectedItem()
            Case Keys.Enter
                EditSelectedItem()
        End Select
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        ' Runs whenever the form closes, including through the Close button, so the main form's
        ' combo for this list is rebuilt after any add, edit or delete.
        oMainForm2.RepopulateCombo(DataName, True)

    End Sub

End Class
End Namespace
