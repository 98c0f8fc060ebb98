Option Strict Off
Option Explicit On 

Imports System.IO

Namespace Collect
Public Class frmBackup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prefills the folder with the one saved for this collection, or builds a default when none is
    ''' saved.
    ''' </summary>
    Private Sub frmBackup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Called when the form is loaded.

        ' Set icon.
        If Not AppIcon Is Nothing Then
            Me.Icon = AppIcon
        End If

        ' Get path to default to.
        Dim sPath As String
        sPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\backup"
        sPath = GetBackupPath(CurrentDatabaseName)
        ' A saved value of a single backslash counts as no saved folder.
        If sPath = "\" Then sPath = ""
        ' The default puts the backup under a Backup folder beside the data files, with one
        ' subfolder for each collection type.
        If sPath = "" Then sPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\Backup\" & CollectionType
        txtPath.Text = sPath

    End Sub

    Private Sub btnBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click
        ' Backup data.

        ' Check that they entered a path to backup into.
        If Trim(txtPath.Text) = "" Then
            ' The button is still enabled here, so nothing needs restoring.
            MsgBox("Enter a path to backup to.", MsgBoxStyle.OkOnly, "Info")
            txtPath.Focus()
            Exit Sub
        End If

        ' Disallow user to press the button again while this is executing (this can take quite a while).
        btnBackup.Enabled = False

        ' Check if path to backup to exists.
        If Not System.IO.Directory.Exists(txtPath.Text) Then

            ' Path doesn't exist, ask user if we should create it.
            If MsgBox("The path you entered does not exist.  Create it?", MsgBoxStyle.YesNo, "Question") = MsgBoxResult.Yes Then
                Try
                    System.IO.Directory.CreateDirectory(txtPath.Text)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                    ' Every exit after the button is disabled must enable it again, or the dialog
                    ' is left unusable.
                    btnBackup.Enabled = True
                    Exit Sub
                End Try
            Else
                ' User said, don't create, so exit.
                btnBackup.Enabled = True
                Exit Sub
            End If

        End If

        ' Save backup path for future defaults.
        SaveBackupPath(CurrentDatabaseName, txtPath.Text)

        ' Backup data.
        Dim bComplete As Boolean = Backup(StripBackSlash(PathName(CurrentDatabasePath)), StripBackSlash(txtPath.Text))

        ' Re-enable button.
        btnBackup.Enabled = True

        ' Tell them backup is complete, when it is.
        If bComplete Then MsgBox("Backup complete.", MsgBoxStyle.OkOnly, "Info")

        ' Exit.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies the data and index files first, then each lookup list, then every image named in the
    ''' records. A failed copy that the user does not continue closes the form. Returns False when
    ''' the backup stopped before its end.
    ''' </summary>
    Private Function Backup(ByVal asFromPath As String, ByVal asToPath As String) As Boolean
        ' Backup the database.

        ' Copy the main files.
        If Not CopyFile(CollectionType & "data.txt", asFromPath, asToPath) Then
            Me.Close()
            Return False
        End If
        If Not CopyFile(CollectionType & "index.txt", asFromPath, asToPath) Then
            Me.Close()
            Return False
        End If

        ' Loop through lookup files,  and if lookup, copy it.
        Dim iIndex As Integer
        Dim oTestFieldDefinition As FieldDefinition
        For iIndex = 0 To aFieldDefinitions.Count - 1
            oTestFieldDefinition = aFieldDefinitions.Item(iIndex)
            If oTestFieldDefinition.Lookup Then
                ' A lookup field keeps its list in a file named after the field.
                If Not CopyFile(oTestFieldDefinition.Name & ".txt", asFromPath, asToPath) Then
                    Me.Close()
                    Return False
                End If
            End If
        Next

        ' Path for images.
        Dim sImagePathFrom As String
        Dim sImagePathTo As String
        ' Image file names in the records are relative to an images folder on each side.
        sImagePathFrom = asFromPath & "\images"
        sImagePathTo = asToPath & "\images"

        ' Make sure images path exists.
        If Not System.IO.Directory.Exists(sImagePathTo) Then

            ' Path doesn't exist, create it.
            Try
                ' File.Copy does not create folders, so the target images folder must exist first.
                System.IO.Directory.CreateDirectory(sImagePathTo)
            Catch ex As Exception
                ShowErrorMessage(ex)
                Return False
            End Try

        End If

        ' Loop through file.
        Dim oDataRecord As DataRecord
        Dim sField As String
        Dim lFieldIndex As Integer
        Dim lFieldDefinitionIndex As Integer
        Dim oFieldDefinition As FieldDefinition
        Dim sFieldValue As String
        Dim sFieldName As String
        Dim sImageName As String

        ' Open data file.
        Call DataFileOpenRead()

        ' Read file.
        Do Until EOF(hDataIn)

            ' Load data into data record for current client.
            oDataRecord = New DataRecord()
            ' A record that fails to read is skipped. Only end of file ends the loop.
            If DataFileReadRecord(oDataRecord, "", "") Then

                ' Get images.
                For lFieldDefinitionIndex = 0 To aFieldDefinitions.Count - 1
                    oFieldDefinition = aFieldDefinitions.Item(lFieldDefinitionIndex)

                    ' Only process image type fields.
                    If oFieldDefinition.Type = "image" Then

                        ' Look for image field in client record.
                        For lFieldIndex = 0 To oDataRecord.Fields.Count - 1

                            ' Get field name and value.
                            sField = CStr(oDataRecord.Fields.Item(lFieldIndex))
                            ' Fields are "name=value" strings, and the name part is compared
                            ' ignoring case. For example, with the name "Cover" and the field
                            ' "cover=front.jpg", this gives "cover=" and the next line gives
                            ' "front.jpg".
                            sFieldName = Mid(LCase(sField), 1, Len(oFieldDefinition.Name) + 1)
                            sFieldValue = Mid(sField, Len(oFieldDefinition.Name) + 2)

                            ' Check if field is the image field by comparing names.
                            If sFieldName = LCase(oFieldDefinition.Name) & "=" Then

                                ' We found an image.

                                ' Only process images if the field value is present.
                                sImageName = sFieldValue
                                If sImageName <> "" Then
                                    If Not CopyFile(sImageName, sImagePathFrom, sImagePathTo) Then
                                        ' The data file is open here and must be closed before
                                        ' leaving.
                                        DataFileClose()
                                        Me.Close()
                                        Return False
                                    End If
                                End If
                            End If
                        Next

                    End If

                Next

            End If

        Loop

        ' Close file.
        DataFileClose()

        Return True
    End Function

    Private Function CopyFile(ByVal asFile As String, ByVal asFromPath As String, ByVal asToPath As String) As Boolean
        ' Copy the specifed file to the specified path.

        If System.IO.File.Exists(asFromPath & "\" & asFile) Then
            Try
                System.IO.File.Copy(asFromPath & "\" & asFile, asToPath & "\" & asFile, True)
            Catch ex As Exception
                ' A False result makes every caller stop the backup.
                Return ShowErrorMessageContinue(ex)
            End Try
        End If

        Return True

    End Function

    Private Sub btnLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookup.Click
        ' Call the Browse for Folder dialog.

        Dim lxFolderDlg As System.Windows.Forms.FolderBrowserDialog = New FolderBrowserDialog()

        lxFolderDlg.ShowNewFolderButton = True
        lxFolderDlg.RootFolder = Environment.SpecialFolder.MyComputer
        lxFolderDlg.Description = "Select Path to Backup To"
        ' The dialog result is ignored. A cancelled new dialog leaves SelectedPath empty, so the
        ' typed path stays.
        lxFolderDlg.ShowDialog()

        ' Display the Selected Folder
        If lxFolderDlg.SelectedPath <> "" Then txtPath.Text = lxFolderDlg.SelectedPath

    End Sub

End Class
End Namespace
