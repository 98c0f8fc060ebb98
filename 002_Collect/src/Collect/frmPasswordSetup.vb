Namespace Collect
''' <summary>
''' Saves the typed password as the setting "Password" asked for at start; an empty one removes
''' the prompt. Cancel changes nothing.
''' </summary>
Public Class frmPasswordSetup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmPasswordSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not AppIcon Is Nothing Then
            Icon = AppIcon
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SaveSettingToFile(REGAPP, "Settings", "Password", Trim(txtPassword.Text))
        Close()
    End Sub
End Class
End Namespace
