Imports System.Data.SQLite

Namespace PassWord
Public Class frmStart
    Public connStr As String = "Data Source={0};Version=3;"         'Connection string

    Public conn As SQLiteConnection                                 'SQLite Connection

    Private Sub frmStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'PwInfoADE DB Found
        If My.Computer.FileSystem.FileExists(gv_dbName) = True Then
            Me.Width = 207
            Me.Height = 327
            btnAdd.Visible = True           'add entry command button
            btnCreate.Visible = False       'create DB command button
        Else
            'PwInfoADE DB is Not Found
            Me.Width = 207
            Me.Height = 125
            btnCreate.Visible = True        'Create PwInfoADE DB Command Button

        End If

    End Sub

    ' Show Make DB Form
    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        frmMakeDB.Show()            'display make Database Form
        Me.Close()
    End Sub

    'Show Input Entry Form for Add, Edit, and Delete
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        gvActionType = "Add"          'set reason to come to InputEntry for screen title
        frmInfoADE.Show()           'display input form 
        Me.Close()                  'close start up form

    End Sub

    'Show View Search data
    Public Sub btnViewData_Click(sender As Object, e As EventArgs) Handles btnViewData.Click
        gvActionType = "View"            'set reason to come to ViewData for screen title
        frmViewInfo.Show()          'display form
        Me.Close()                  'close start up form
    End Sub

    Private Sub btnOpenSite_Click(sender As Object, e As EventArgs) Handles btnOpenSite.Click
        gvActionType = "Open"            'set reason to come to ViewData for screen title
        frmViewInfo.Show()          'display form
        Me.Close()                  'close start up form

    End Sub

    Public Sub frmStart_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        Const iKey_ESC = 27
        If Asc(e.KeyChar) = iKey_ESC Then           'Did user press ESC (exit)

            Application.Exit()                      'If the user hits Escape exit the app
        End If

    End Sub

End Class
End Namespace
