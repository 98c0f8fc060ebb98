' Shows the trial-period form that reports the days left, offers three ways to pay, and accepts a
' license number. On load it fills the payment instructions and works out the remaining trial days
' from a date read through GetSettingFromFile, setting the shared TrialExpired flag once no days
' are left. The three option buttons route through ShowPaymentMethod so that one instruction group
' shows at a time. OK either closes the form on the placeholder text or checks the entry with
' IsValidLicense and saves a valid one through SaveSettingToFile before closing.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Namespace Collect
Public Class frmNag

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub lnkURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkURL.LinkClicked
        LoadCC()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim lsLic As String
        lsLic = UCase(Trim(txtLicense.Text))
        ' The text is compared after trimming and uppercasing, so the placeholder in any letter
        ' case closes the form without a license check.
        If lsLic = "(ENTER LICENSE)" Then
            Me.Close()
            Return
        End If

        If IsValidLicense(UCase(Trim(txtLicense.Text))) = True Then
            MsgBox("License # accepted.  Thank you for ordering!", , "Thank you!")
            SaveSettingToFile(REGAPP, "Settings", "license", txtLicense.Text)
            Me.Close()
        Else
            MsgBox("License # is not valid.", , "Message")
            ' Putting the placeholder back means pressing OK again closes the form instead of
            ' reporting another invalid license.
            txtLicense.Text = "(Enter license)"
        End If
    End Sub

    Private Sub lnkPayPal_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPayPal.LinkClicked
        LoadPayPal()
    End Sub

    Private Sub frmNag_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The window icon and picture are set only when AppIcon exists; a failure to load the
        ' picture file is swallowed so the form still opens.
        If AppIcon Is Nothing = False Then
            Me.Icon = AppIcon
            Try
                PictureBox1.Image = Bitmap.FromFile(AppIconFile)
            Catch

            End Try
        End If
        Me.Text = AppName & " " & VersionNumber

        Dim liResult As Integer
        lblMailInstruction.Text = "Send a check (or money order) for $" & SoftwareCost & " payable to: Northwind Apps.  " & _
        "Email info@northwind.example for our address or check our website: www.northwind.example." & vbCrLf & vbCrLf & _
        "Include your email address so we can process your order!  Write '" & CollectionType & " " & VersionNumber & "' on your check."

        lblPayPalInstruction.Text = "Click on the PayPal link below.  Send $" & SoftwareCost & " to info@northwind.example (mention that you want to order the '" & CollectionType & " " & VersionNumber & "' license)." & vbCrLf & vbCrLf & _
            "We will email your license number to you."

        lblCCInstruction.Text = "Click on the link below to go to the secure server.  After your order is received, you will receive your license # and an emailed receipt."

        liResult = 0
        ' Remaining days are 15 minus whole days since the stored "dofu" date: a date 10 days ago
        ' gives 15 - 10 = 5, and one 20 days ago gives -5, which counts as expired.
        liResult = CInt(15 - DateDiff(DateInterval.Day, CDateUS(GetSettingFromFile(REGAPP, "Settings", "dofu", "")), Now))
        If liResult <= 0 Then
            lblWarn.Text = "Trial expired.  Why not buy a license today?"
            TrialExpired = True
        Else
            ' A stored date later than today makes the difference negative and the result above
            ' 15, so the count is capped at the full 15 days.
            If liResult > 15 Then
                liResult = 15
            End If
            lblWarn.Text = CStr(liResult) & " days left in trial."
        End If
        ' Selecting the whole box lets the first keystroke replace the placeholder text.
        txtLicense.SelectAll()
    End Sub

    Private Sub optCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCC.CheckedChanged
        ' CheckedChanged also fires when a button is cleared, so only the newly checked button
        ' changes the display; this also keeps the unchecking done in ShowPaymentMethod from
        ' calling it again.
        If optCC.Checked = True Then
            ShowPaymentMethod("cc")
        End If
    End Sub

    Private Sub ShowPaymentMethod(ByVal asType As String)
        ' All three groups are hidden first, so exactly one is visible after a known type; an
        ' unknown type leaves none showing.
        grpOnlineCC.Visible = False
        grpOrderPayPal.Visible = False
        grpMail.Visible = False

        Select Case asType
            Case "cc"
                grpOnlineCC.Visible = True
                optPayPal.Checked = False
                optMail.Checked = False
            Case "paypal"
                ' The chosen group is moved to the credit-card group's position so every method
                ' appears in the same spot on the form.
                grpOrderPayPal.Left = grpOnlineCC.Left
                grpOrderPayPal.Top = grpOnlineCC.Top
                grpOrderPayPal.Visible = True
                optCC.Checked = False
                optMail.Checked = False
            Case "mail"
                grpMail.Left = grpOnlineCC.Left
                grpMail.Top = grpOnlineCC.Top
                grpMail.Visible = True
                optCC.Checked = False
                optPayPal.Checked = False
        End Select
    End Sub

    Private Sub optPayPal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPayPal.CheckedChanged
        If optPayPal.Checked = True Then
            ShowPaymentMethod("paypal")
        End If
    End Sub

    Private Sub optMail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMail.CheckedChanged
        If optMail.Checked = True Then
            ShowPaymentMethod("mail")
        End If
    End Sub

    ''' <summary>
    ''' The text names the same 15-day trial length used in the day count on load.
    ''' </summary>
    Private Sub btnBenefits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBenefits.Click
        MsgBox(AppName & " " & VersionNumber & " will run for 15 days in 'trial mode'." & vbCrLf & vbCrLf & _
        "Benefits of ordering a license: " & vbCrLf & vbCrLf & _
        "   (1) add unlimited " & PluralItemName & vbCrLf & _
        "   (2) change existing " & PluralItemName & vbCrLf & _
        "   (3) remove " & PluralItemName, , "Benefits")
    End Sub

    Private Sub picPayPal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPayPal.Click
        LoadPayPal()
    End Sub

    Private Sub LoadPayPal()
        OpenWithShell("http://www.paypal.com")
    End Sub

    Private Sub LoadCC()
        OpenWithShell("http://www.northwind.example")
    End Sub

    Private Sub picCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picCC.Click
        LoadCC()
    End Sub

End Class
End Namespace
