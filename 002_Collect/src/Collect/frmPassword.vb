Namespace Collect
''' <summary>
''' Asked at start when the setting "Password" is set. PasswordValid is set only when the typed
''' password matches it; otherwise it stays False and the program ends.
''' </summary>
Public Class frmPassword

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not AppIcon Is Nothing Then
            Icon = AppIcon
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        PasswordValid = (Trim(txtPassword.Text) = GetSettingFromFile(REGAPP, "Settings", "Password", ""))
        If Not PasswordValid Then
            MsgBox("Invalid password.", MsgBoxStyle.OkOnly, "Info")
        End If
        Close()
    End Sub
End Class
End Namespace
