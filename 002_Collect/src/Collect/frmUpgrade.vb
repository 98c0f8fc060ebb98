' Saves an upgrade reminder date, which is today plus the number of days in cboDays (default 1),
' as MM/dd/yyyy under "upgradereminderdate". The link label opens the upgrade page for the current
' CollectionType through the shell.
Option Strict On
Option Explicit On 
Namespace Collect
Public Class frmUpgrade

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

  Private Sub frmUpgrade_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If Not (AppIcon Is Nothing) Then
      Me.Icon = AppIcon
    End If
    cboDays.Text = "1"

  End Sub

  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

    Dim iDays As Integer
    ' Int drops any fraction, so "2.7" becomes 2 days.
    iDays = CInt(Int(cboDays.Text))
    ' The saved value is a date only, with no time; for example, 3 days chosen on the 5th gives
    ' the 8th.
    SaveSettingToFile(REGAPP, "Settings", "upgradereminderdate", Format(DateAdd(DateInterval.Day, iDays, Now), "MM/dd/yyyy"))
    Me.Close()
  End Sub

  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
    OpenWithShell("http://www.upgrades.example/upgrade/" & CollectionType & ".html")
  End Sub
End Class
End Namespace
