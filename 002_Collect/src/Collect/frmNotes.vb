Namespace Collect
''' <summary>
''' Edits a long text field. OK puts TextBox1's text back into oTextbox; Cancel leaves it.
''' </summary>
Public Class frmNotes

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' The text box on the main form that is being edited.
    Public oTextbox As TextBox
    Public ofrmMain2 As frmMain2

    Private Sub frmNotes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not AppIcon Is Nothing Then
            Icon = AppIcon
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        oTextbox.Text = TextBox1.Text
        Close()
    End Sub
End Class
End Namespace
