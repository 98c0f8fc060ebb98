' Restores a collection's files from a chosen backup folder into the current database folder, then
' refreshes the main form. Load fills the path box from the path saved for the current database
' name. The Restore button checks that folder, saves it as the backup path, and runs Restore,
' which copies each file through CopyFile. ofrmMain2 must be set by the opener, because it is
' reloaded after every Restore call that returns, partial or not.
Option Strict Off
Option Explicit On 

Imports System.IO.Directory
Imports System.IO.File
Imports System.IO.Path
Namespace Collect
Public Class frmRestore

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Main form whose data is reloaded after a restore; nothing here assigns it, so whoever opens
    ''' this form must set it.
    ''' </summary>
    Public ofrmMain2 As frmMain2

    Private Sub frmRestore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not AppIcon Is Nothing Then
            Icon = AppIcon
        End If

        Dim lsPath As String
        lsPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\backup"
        Dim lsPathLast As String = GetBackupPath(CurrentDatabaseName)
        ' A saved path that is only a backslash is shown as an empty box rather than as a path.
        If lsPathLast = "\" Then
            lsPathLast = ""
        End If

        txtPath.Text = lsPathLast
    End Sub

    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        If Trim(txtPath.Text) = "" Then
            MsgBox("Enter a path to restore from.", MsgBoxStyle.OKOnly, "Info")
            txtPath.Focus()
            Exit Sub
        End If

        ' The button stays disabled while files copy, so a second click cannot start an
        ' overlapping restore; both exits below re-enable it.
        btnRestore.Enabled = False

        If Not System.IO.Directory.Exists(txtPath.Text) Then
            MsgBox("The path you entered does not exist.", MsgBoxStyle.OKOnly, "Info")
            btnRestore.Enabled = True
            Exit Sub
        End If

        ' The path is remembered before copying, so it is kept even if the restore then fails.
        ' Trailing backslashes are stripped from both folders because CopyFile joins them with its
        ' own backslash.
        SaveBackupPath(CurrentDatabaseName, txtPath.Text)
        '===============
        Dim bComplete As Boolean = Restore(StripBackSlash(txtPath.Text), StripBackSlash(PathName(CurrentDatabasePath)))
        '===============
        btnRestore.Enabled = True

        ofrmMain2.LoadData()

        ' A restore that stopped partway shows what it copied, but is not called complete.
        If bComplete Then MsgBox("Restore complete.", MsgBoxStyle.OKOnly, "Info")
        ' Restore may already have closed the form on failure; this closes it in every case.
        Close()
    End Sub

    ''' <summary>
    ''' Copies in this order: data, index, each lookup field's list, then images. A file missing
    ''' from the backup is skipped. A copy error that CopyFile reports as False closes the form and
    ''' stops here. Returns False when the restore stopped before its end.
    ''' </summary>
    Private Function Restore(ByVal asFromPath As String, ByVal asToPath As String) As Boolean
        If Not CopyFile(CollectionType & "data.txt", asFromPath, asToPath) Then
            Close()
            Return False
        End If

        If Not CopyFile(CollectionType & "index.txt", asFromPath, asToPath) Then
            Close()
            Return False
        End If

        Dim lDef As FieldDefinition
        Dim I As Integer
        ' Restore the lookup files...
        For I = 0 To aFieldDefinitions.Count - 1 Step 1
            lDef = CType(aFieldDefinitions.Item(I), FieldDefinition)
            If lDef.Lookup Then
                If Not CopyFile(lDef.Name & ".txt", asFromPath, asToPath) Then
                    Close()
                    Return False
                End If
            End If

        Next

        Dim lsImageSourceFolder As String
        Dim lsImageDesinationFolder As String

        ' Image files sit in an images subfolder on both sides. The destination one is created if
        ' missing, and a failure there returns False without closing the form.
        lsImageSourceFolder = asFromPath & "\images"
        lsImageDesinationFolder = asToPath & "\images"
        If Not System.IO.Directory.Exists(lsImageDesinationFolder) Then
            Try
                CreateDirectory(lsImageDesinationFolder)
            Catch ex As Exception
                ShowErrorMessage(ex)
                Return False
            End Try
        End If

        Dim lRecord As DataRecord
        Dim lsImageFile As String
        Dim lJ As Integer
        Dim lsFieldData As String
        Dim lsImagePath As String

        DataFileOpenRead()

        ' Restore the images...
        While Not EOF(hDataIn)
            lRecord = New DataRecord
            If DataFileReadRecord(lRecord, "", "") Then
                For I = 0 To aFieldDefinitions.Count - 1 Step 1
                    lDef = CType(aFieldDefinitions.Item(I), FieldDefinition)

                    If lDef.Type = "image" Then
                        For lJ = 0 To lRecord.Fields.Count - 1
                            lsFieldData = CStr(lRecord.Fields(lJ))
                            ' Each record field holds a name=value string, and the prefix is
                            ' compared case-insensitively. For field Photo and entry
                            ' photo=cat.jpg, the first 6 characters match photo=, and Mid from
                            ' position 7 gives cat.jpg as the image file.
                            If Mid(LCase(lsFieldData), 1, Len(lDef.Name) + 1) = LCase(lDef.Name) & "=" Then
                                lsImagePath = Mid(lsFieldData, Len(lDef.Name) + 2)

                                ' An empty value means the record has no image, so nothing is
                                ' copied.
                                If lsImagePath <> "" Then
                                    If Not CopyFile(lsImagePath, lsImageSourceFolder, lsImageDesinationFolder) Then
                                        ' The data file is closed before leaving so its handle is
                                        ' not left open.
                                        DataFileClose()
                                        Close()
                                        Return False
                                    End If
                                End If
                            End If
                        Next
                    End If

                Next
            End If
        End While

        DataFileClose()
        Return True
    End Function

    Private Function CopyFile(ByVal asFile As String, ByVal asFromPath As String, ByVal asToPath As String) As Boolean
        ' A source file that does not exist is not an error: the result is True and the target is
        ' left as it was. An existing target is overwritten.
        If System.IO.File.Exists(asFromPath & "\" & asFile) Then
            Try
                System.IO.File.Copy(asFromPath & "\" & asFile, asToPath & "\" & asFile, True)
            Catch ex As Exception
                ' After a copy error the result comes from ShowErrorMessageContinue, so a True
                ' answer lets the restore go on past the failed file.
                CopyFile = ShowErrorMessageContinue(ex)
                Exit Function
            End Try
        End If
        CopyFile = True
    End Function

    Private Sub btnLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookup.Click
        Dim fbd As New FolderBrowserDialog
        fbd.ShowNewFolderButton = True
        fbd.RootFolder = Environment.SpecialFolder.MyComputer
        fbd.Description = "Select Path to Restore From"
        fbd.ShowDialog()

        ' An empty selected path, as when no folder is chosen, leaves the current text unchanged.
        If fbd.SelectedPath <> "" Then
            txtPath.Text = fbd.SelectedPath
        End If

    End Sub
End Class
End Namespace
