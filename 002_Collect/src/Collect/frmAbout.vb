Option Strict Off
Option Explicit On 
Namespace Collect
Public Class frmAbout
	Inherits System.Windows.Forms.Form

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' Close about dialog.
		Me.Close()
	End Sub

    Private Sub lnkURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkURL.LinkClicked
        ' Goto company web site.
        OpenWithShell("http://www.pelvetro.example")
    End Sub

	Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Called when the form is loaded.

		' Set icon.
		If Not AppIcon Is Nothing Then
			' When AppIcon is Nothing, the window and the picture keep the icon and image set by
			' the designer.
			Me.Icon = AppIcon
			picIcon.Image = AppIcon.ToBitmap
		End If

		' Create copyright text.
		Dim sCopyright As String
		' Shows "2003" alone during 2003 and a range after it from the local clock, so in 2010 the
		' text reads "2003-2010".
		sCopyright = "2003"
		If Now.Year > 2003 Then
			sCopyright = "2003-" & CStr(Now.Year)
		End If

		' Set title text.
		Me.Text = "About.."

		' Set copyright text.
		lblCopy.Text = AppName & ".  Version " & VersionNumber & " Copyright " & sCopyright & ", all rights reserved."

	End Sub

End Class
End Namespace
