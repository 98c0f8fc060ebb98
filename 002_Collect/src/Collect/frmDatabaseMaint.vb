Namespace Collect
''' <summary>
''' Name and path of a database for frmOpenDB. OK copies them into modMain.TempDatabaseName and
''' TempDatabasePath, which ends in "\" as the stored paths do; any other close leaves
''' TempDatabaseName blank, read as cancelled.
''' </summary>
Public Class frmDatabaseMaint

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmDatabaseMaint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not AppIcon Is Nothing Then
            Icon = AppIcon
        End If
        TempDatabaseName = ""
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        TempDatabaseName = txtName.Text
        TempDatabasePath = AddBackSlash(txtPath.Text)
        Close()
    End Sub
End Class
End Namespace
