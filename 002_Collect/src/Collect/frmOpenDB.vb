' Dialog that lets the user choose, add, edit or delete entries in the shared list of database
' definitions held in modMain.aDatabaseDefinitions and stored in the definitions file. The list
' box is rebuilt from that array by LoadData. Every button acts on the entry whose trimmed,
' lower-cased name matches the selected item. Adding appends one block to the file, while editing
' and deleting rewrite the whole file from the array. Opening sets the current database name and
' path in modMain, saves them as settings, and refreshes the main form held in oMainForm2, which
' must be set before the Open button is used.
Imports VB = Microsoft.VisualBasic
Namespace Collect
Public Class frmOpenDB
    Inherits System.Windows.Forms.Form
    ' *****************************************************************************
    ' Description: Dialog box for opening a database
    ' *****************************************************************************

    Public oMainForm2 As frmMain2
    ''' <summary>
    ''' Snapshot of the current database taken at load, used by the Open handler to roll back if the
    ''' chosen folder cannot be created.
    ''' </summary>
    Dim SaveDatabaseName As String = ""  ' saved database name
    Dim SaveDatabasePath As String = ""  ' saved database path

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Fills the list, then preselects the current database by name, falling back to the first
    ''' entry. With an empty list nothing is selected, so Open, Edit and Delete each report that a
    ''' database must be chosen.
    ''' </summary>
    Private Sub frmOpenDB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' get the app icon
        If Not (modMain.AppIcon Is Nothing) Then
            Me.Icon = modMain.AppIcon
        End If

        Me.Text = "Open " + modString.Proper(modMain.ItemName) + " Database"

        ' get all of the current databases
        LoadData()

        ' find the current database (or the first one)

        ' select the current database
        For i = 0 To Me.lstItem.Items.Count - 1
            If Me.lstItem.Items(i) = modMain.CurrentDatabaseName Then
                Me.lstItem.SelectedIndex = i
                Exit For
            End If
        Next

        Me.lstItem.Focus()

        If Me.lstItem.SelectedIndex = -1 Then
            If Me.lstItem.Items.Count > 0 Then
                Me.lstItem.SelectedIndex = 0
            End If
        End If

        ' save the current db information
        SaveDatabaseName = modMain.CurrentDatabaseName
        SaveDatabasePath = modMain.CurrentDatabasePath

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the selected definition, makes it current, persists it as a setting, makes sure its
    ''' folder and the images folder exist, then refreshes the main form and closes.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim Def As DatabaseDefinition

        If Me.lstItem.SelectedIndex = -1 Then
            MsgBox("Select a database to open.", MsgBoxStyle.OkOnly, "Info")
            Me.lstItem.Focus()
        Else
            ' set the current database
            Dim i As Integer
            ' The loop does not stop at the first match, so if two definitions share a name once
            ' trimmed and lower-cased (for example ' Books ' and 'books'), the last one becomes
            ' current and its settings are written last.
            For i = 0 To modMain.aDatabaseDefinitions.Count - 1
                Def = aDatabaseDefinitions.Item(i)

                If VB.Trim(VB.LCase(Def.Name)) = VB.Trim(VB.LCase(Me.lstItem.SelectedItem)) Then

                    ' set the current database
                    modMain.CurrentDatabaseName = Def.Name
                    modMain.CurrentDatabasePath = Def.Path

                    ' save the current database setting
                    SaveSettingToFile(REGAPP, "Settings", "CurrentDatabaseName", Def.Name)
                    SaveSettingToFile(REGAPP, "Settings", "CurrentDatabasepath", Def.Path)
                End If
            Next

            ' Creates the folder for a database whose path does not exist yet. If that fails, the
            ' name and path saved at load are restored both in modMain and in the settings file,
            ' and the handler still goes on to refresh the main form.
            If Not System.IO.Directory.Exists(modMain.CurrentDatabasePath) Then
                Try
                    System.IO.Directory.CreateDirectory(modMain.CurrentDatabasePath)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                    modMain.CurrentDatabasePath = SaveDatabasePath
                    modMain.CurrentDatabaseName = SaveDatabaseName
                    SaveSettingToFile(REGAPP, "Settings", "CurrentDatabaseName", modMain.CurrentDatabaseName)
                    SaveSettingToFile(REGAPP, "Settings", "CurrentDatabasepath", modMain.CurrentDatabasePath)
                End Try
            End If

            ' Pictures go in the images folder, made here as at start.
            If Not System.IO.Directory.Exists(ImagePath("")) Then System.IO.Directory.CreateDirectory(ImagePath(""))

            ' The main form's title, data and control states are refreshed after the current
            ' database changes, so it shows the newly opened database.
            Me.oMainForm2.Text = modMain.AppName & " (" & modMain.CurrentDatabaseName & ")"

            Me.oMainForm2.LoadData()
            Me.oMainForm2.EnableDisableFormControls()

            ' close the open database form
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The maintenance dialog reports its result through modMain.TempDatabaseName and
    ''' TempDatabasePath rather than a return value; a name that is blank after trimming counts as
    ''' cancel.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim Def As DatabaseDefinition
        Dim hFile As Integer
        Dim i As Integer

        ' display database maintenance form
        Dim oDatabaseMaintForm As New frmDatabaseMaint
        oDatabaseMaintForm.Text = "Add New Database"
        oDatabaseMaintForm.txtName.Text = "New Database"
        oDatabaseMaintForm.txtPath.Text = modCommon.StripBackSlash(modCommon.PathName(Application.ExecutablePath)) + "\" + "New"
        oDatabaseMaintForm.ShowDialog()
        oDatabaseMaintForm.Dispose()

        ' if the user canceled then exit
        If VB.Trim(modMain.TempDatabaseName) = "" Then
            Exit Sub
        End If

        ' Rejects a new entry whose name or path equals an existing one once both are trimmed and
        ' lower-cased. For example, the path 'c:\data\books ' clashes with 'C:\Data\Books'.
        ' Nothing is written in that case.
        For i = 0 To modMain.aDatabaseDefinitions.Count - 1
            Def = aDatabaseDefinitions.Item(i)

            If VB.LCase(VB.Trim(Def.Name)) = VB.LCase(VB.Trim(modMain.TempDatabaseName)) Then
                MsgBox("Database '" + modMain.TempDatabaseName + "' already exists.", MsgBoxStyle.OkOnly, "Info")
                Exit Sub
            End If

            If VB.LCase(VB.Trim(Def.Path)) = VB.LCase(VB.Trim(modMain.TempDatabasePath)) Then
                MsgBox("Path '" + modMain.TempDatabasePath + "' is already used.", MsgBoxStyle.OkOnly, "Info")
                Exit Sub
            End If
        Next

        ' add the database to the collection of databases
        hFile = FreeFile()
        ' Append mode adds one block to the end of the file without rewriting existing entries.
        ' The block layout must match the one written by the delete and edit handlers, and a new
        ' entry starts with an empty backup path.
        FileOpen(hFile, modMain.DatabaseDefinitionFile, OpenMode.Append, OpenAccess.Write, OpenShare.Shared)

        PrintLine(hFile, "<database>")
        PrintLine(hFile, " name=" & modMain.TempDatabaseName)
        PrintLine(hFile, " path=" & modMain.TempDatabasePath)
        PrintLine(hFile, " backuppath=")
        PrintLine(hFile, "</database>")

        FileClose(hFile)

        ' add to the definitions array
        Def = New DatabaseDefinition
        Def.Name = modMain.TempDatabaseName
        Def.Path = modPath.AddBackSlash(modMain.TempDatabasePath)
        ' The in-memory copy goes to the end of the array, matching its position in the file, so a
        ' later full rewrite keeps the same order.
        modMain.aDatabaseDefinitions.Add(Def)

        ' add to the listbox
        Me.lstItem.Items.Add(modMain.TempDatabaseName)

        Me.lstItem.Focus()
    End Sub

    ''' <summary>
    ''' Only the definition is removed: this handler deletes no folders or data. It drops the first
    ''' entry with a matching name from the array and rewrites the definitions file.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim Def As DatabaseDefinition
        Dim hFile As Integer
        Dim i As Integer

        If Me.lstItem.SelectedIndex = -1 Then
            MsgBox("Select a database to delete.", MsgBoxStyle.OkOnly, "Info")
            Me.lstItem.Focus()
        Else
            ' verify delete
            If MsgBox("Delete database '" & Me.lstItem.SelectedItem & "'?", MsgBoxStyle.YesNo, _
                "Question") = MsgBoxResult.No Then
                Exit Sub
            End If

            ' remove the matching definition from the arraylist
            For i = 0 To modMain.aDatabaseDefinitions.Count - 1
                Def = aDatabaseDefinitions.Item(i)

                If VB.Trim(VB.LCase(Def.Name)) = VB.Trim(VB.LCase(Me.lstItem.SelectedItem)) Then
                    modMain.aDatabaseDefinitions.Remove(aDatabaseDefinitions.Item(i))
                    ' Exit For is needed because removing an item shifts later entries down while
                    ' the loop's upper bound stays fixed, so continuing would index past the end
                    ' of the shrunken list.
                    Exit For
                End If
            Next


            ' open the db def file
            hFile = FreeFile()
            ' Output mode truncates the file, so every remaining definition, including its backup
            ' path, is written back in array order.
            FileOpen(hFile, modMain.DatabaseDefinitionFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

            ' write the def from the def arraylist
            For i = 0 To modMain.aDatabaseDefinitions.Count - 1
                Def = aDatabaseDefinitions.Item(i)

                PrintLine(hFile, "<database>")
                PrintLine(hFile, " name=" & Def.Name)
                PrintLine(hFile, " path=" & Def.Path)
                PrintLine(hFile, " backuppath=" & Def.BackupPath)
                PrintLine(hFile, "</database>")
            Next

            FileClose(hFile)

            ' refresh the window
            LoadData()

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list box from the array, so list positions follow array order. It is called at
    ''' load and after delete and edit.
    ''' </summary>
    Private Sub LoadData()
        Dim Def As DatabaseDefinition
        Dim i As Integer

        ' clear the listbox
        Me.lstItem.Items.Clear()

        ' add all of the database names to the listbox
        For i = 0 To modMain.aDatabaseDefinitions.Count - 1
            Def = aDatabaseDefinitions.Item(i)

            ' add to the listbox
            Me.lstItem.Items.Add(Def.Name)
        Next
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Me.EditItem()
    End Sub

    Private Sub EditItem()
        Dim Def As DatabaseDefinition
        Dim hFile As Integer
        Dim i As Integer
        Dim LastPath As String
        Dim Idx As Integer = -1

        If Me.lstItem.SelectedIndex = -1 Then
            MsgBox("Select a database to edit.", MsgBoxStyle.OkOnly, "Info")
            Me.lstItem.Focus()
            Exit Sub
        End If

        ' Finds the array index of the selected name with the same trimmed, case-insensitive
        ' comparison used elsewhere. Idx is reused below to skip this entry in the duplicate check
        ' and to update it in place.
        For Idx = 0 To modMain.aDatabaseDefinitions.Count - 1
            Def = aDatabaseDefinitions.Item(Idx)

            If VB.LCase(VB.Trim(Def.Name)) = VB.LCase(VB.Trim(CStr(Me.lstItem.SelectedItem))) Then
                Exit For
            End If
        Next

        If Idx = -1 Then
            Exit Sub
        End If

        ' save the backup path so we can reset it
        LastPath = Def.BackupPath

        ' display edit db form
        Dim oDatabaseMaintForm As New frmDatabaseMaint
        oDatabaseMaintForm.Text = "Edit Database '" & Me.lstItem.SelectedItem & "'"
        oDatabaseMaintForm.txtName.Text = Def.Name
        oDatabaseMaintForm.txtPath.Text = Def.Path
        oDatabaseMaintForm.ShowDialog()

        ' if the user canceled then exit
        If modMain.TempDatabaseName = "" Then
            ' The dialog is disposed on each exit path once it has been shown, including cancel
            ' and duplicate rejections.
            oDatabaseMaintForm.Dispose()
            Exit Sub
        End If

        ' Same duplicate rule as for a new database, but the entry being edited is skipped so that
        ' it may keep its own name or path. For example, saving 'Books' unchanged is not reported
        ' as already existing.
        For i = 0 To modMain.aDatabaseDefinitions.Count - 1
            If Idx = i Then Continue For

            Def = aDatabaseDefinitions.Item(i)

            If VB.LCase(VB.Trim(Def.Name)) = VB.LCase(VB.Trim(modMain.TempDatabaseName)) Then
                MsgBox("Database '" + modMain.TempDatabaseName + "' already exists.", MsgBoxStyle.OkOnly, "Info")
                oDatabaseMaintForm.Dispose()
                Exit Sub
            End If

            If VB.LCase(VB.Trim(Def.Path)) = VB.LCase(VB.Trim(modMain.TempDatabasePath)) Then
                MsgBox("Path '" + modMain.TempDatabasePath + "' is already used.", MsgBoxStyle.OkOnly, "Info")
                oDatabaseMaintForm.Dispose()
                Exit Sub
            End If
        Next

        ' save the item
        Def = aDatabaseDefinitions.Item(Idx)
        ' Name and path come from the dialog. The backup path is set back to the value read before
        ' the dialog opened, since only the name and path are passed to the dialog.
        Def.Name = modMain.TempDatabaseName
        Def.Path = modMain.TempDatabasePath
        Def.BackupPath = LastPath

        ' open the db def file
        hFile = FreeFile()
        ' The whole file is rewritten from the array in the same block format used by the add and
        ' delete handlers.
        FileOpen(hFile, modMain.DatabaseDefinitionFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

        ' write the defs from the arraylist
        For i = 0 To modMain.aDatabaseDefinitions.Count - 1
            Def = aDatabaseDefinitions.Item(i)

            PrintLine(hFile, "<database>")
            PrintLine(hFile, " name=" & Def.Name)
            PrintLine(hFile, " path=" & Def.Path)
            PrintLine(hFile, " backuppath=" & Def.BackupPath)
            PrintLine(hFile, "</database>")
        Next

        FileClose(hFile)

        ' refresh the window
        LoadData()

        oDatabaseMaintForm.Dispose()
    End Sub

    ''' <summary>
    ''' Double-clicking an entry edits it, the same as the Edit button.
    ''' </summary>
    Private Sub lstItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItem.DoubleClick
        EditItem()
    End Sub

End Class
End Namespace
