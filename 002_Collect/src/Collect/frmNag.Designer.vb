Namespace Collect
Partial Class frmNag
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lnkURL As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLicense As System.Windows.Forms.Label
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents grpMail As System.Windows.Forms.GroupBox
    Friend WithEvents grpOnlineCC As System.Windows.Forms.GroupBox
    Friend WithEvents grpOrderPayPal As System.Windows.Forms.GroupBox
    Friend WithEvents lnkPayPal As System.Windows.Forms.LinkLabel
    Friend WithEvents lblMailInstruction As System.Windows.Forms.Label
    Friend WithEvents lblPayPalInstruction As System.Windows.Forms.Label
    Friend WithEvents lblCCInstruction As System.Windows.Forms.Label
    Friend WithEvents lblWarn As System.Windows.Forms.Label
    Friend WithEvents optCC As System.Windows.Forms.RadioButton
    Friend WithEvents optPayPal As System.Windows.Forms.RadioButton
    Friend WithEvents optMail As System.Windows.Forms.RadioButton
    Friend WithEvents btnBenefits As System.Windows.Forms.Button
    Friend WithEvents picPayPal As System.Windows.Forms.PictureBox
    Friend WithEvents picCC As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNag))
        Me.lblLicense = New System.Windows.Forms.Label
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.lnkURL = New System.Windows.Forms.LinkLabel
        Me.btnOK = New System.Windows.Forms.Button
        Me.grpMail = New System.Windows.Forms.GroupBox
        Me.lblMailInstruction = New System.Windows.Forms.Label
        Me.grpOnlineCC = New System.Windows.Forms.GroupBox
        Me.lblCCInstruction = New System.Windows.Forms.Label
        Me.picCC = New System.Windows.Forms.PictureBox
        Me.grpOrderPayPal = New System.Windows.Forms.GroupBox
        Me.lblPayPalInstruction = New System.Windows.Forms.Label
        Me.lnkPayPal = New System.Windows.Forms.LinkLabel
        Me.picPayPal = New System.Windows.Forms.PictureBox
        Me.lblWarn = New System.Windows.Forms.Label
        Me.optCC = New System.Windows.Forms.RadioButton
        Me.optPayPal = New System.Windows.Forms.RadioButton
        Me.optMail = New System.Windows.Forms.RadioButton
        Me.btnBenefits = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.grpMail.SuspendLayout()
        Me.grpOnlineCC.SuspendLayout()
        Me.grpOrderPayPal.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLicense
        '
        Me.lblLicense.AutoSize = True
        Me.lblLicense.Location = New System.Drawing.Point(37, 289)
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.Size = New System.Drawing.Size(53, 16)
        Me.lblLicense.TabIndex = 1
        Me.lblLicense.Text = "License #"
        '
        'txtLicense
        '
        Me.txtLicense.Location = New System.Drawing.Point(99, 286)
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.Size = New System.Drawing.Size(96, 20)
        Me.txtLicense.TabIndex = 2
        Me.txtLicense.Text = "(Enter license)"
        '
        'lnkURL
        '
        Me.lnkURL.Location = New System.Drawing.Point(8, 104)
        Me.lnkURL.Name = "lnkURL"
        Me.lnkURL.Size = New System.Drawing.Size(136, 16)
        Me.lnkURL.TabIndex = 3
        Me.lnkURL.TabStop = True
        Me.lnkURL.Text = "Click here to order online"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(203, 285)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "Continue >>"
        '
        'grpMail
        '
        Me.grpMail.Controls.Add(Me.lblMailInstruction)
        Me.grpMail.Location = New System.Drawing.Point(336, 24)
        Me.grpMail.Name = "grpMail"
        Me.grpMail.Size = New System.Drawing.Size(296, 168)
        Me.grpMail.TabIndex = 8
        Me.grpMail.TabStop = False
        Me.grpMail.Visible = False
        '
        'lblMailInstruction
        '
        Me.lblMailInstruction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMailInstruction.Location = New System.Drawing.Point(8, 16)
        Me.lblMailInstruction.Name = "lblMailInstruction"
        Me.lblMailInstruction.Size = New System.Drawing.Size(276, 136)
        Me.lblMailInstruction.TabIndex = 0
        Me.lblMailInstruction.Text = "Send a check (or money order) payable to: Northwind Apps"
        '
        'grpOnlineCC
        '
        Me.grpOnlineCC.Controls.Add(Me.picCC)
        Me.grpOnlineCC.Controls.Add(Me.Label2)
        Me.grpOnlineCC.Controls.Add(Me.Label1)
        Me.grpOnlineCC.Controls.Add(Me.lblCCInstruction)
        Me.grpOnlineCC.Controls.Add(Me.lnkURL)
        Me.grpOnlineCC.Location = New System.Drawing.Point(8, 104)
        Me.grpOnlineCC.Name = "grpOnlineCC"
        Me.grpOnlineCC.Size = New System.Drawing.Size(296, 168)
        Me.grpOnlineCC.TabIndex = 9
        Me.grpOnlineCC.TabStop = False
        '
        'lblCCInstruction
        '
        Me.lblCCInstruction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCCInstruction.Location = New System.Drawing.Point(8, 16)
        Me.lblCCInstruction.Name = "lblCCInstruction"
        Me.lblCCInstruction.Size = New System.Drawing.Size(276, 80)
        Me.lblCCInstruction.TabIndex = 6
        '
        'picCC
        '
        Me.picCC.Image = CType(resources.GetObject("picCC.Image"), System.Drawing.Image)
        Me.picCC.Location = New System.Drawing.Point(136, 97)
        Me.picCC.Name = "picCC"
        Me.picCC.Size = New System.Drawing.Size(150, 26)
        Me.picCC.TabIndex = 16
        Me.picCC.TabStop = False
        '
        'grpOrderPayPal
        '
        Me.grpOrderPayPal.Controls.Add(Me.lblPayPalInstruction)
        Me.grpOrderPayPal.Controls.Add(Me.lnkPayPal)
        Me.grpOrderPayPal.Controls.Add(Me.picPayPal)
        Me.grpOrderPayPal.Location = New System.Drawing.Point(336, 192)
        Me.grpOrderPayPal.Name = "grpOrderPayPal"
        Me.grpOrderPayPal.Size = New System.Drawing.Size(296, 168)
        Me.grpOrderPayPal.TabIndex = 10
        Me.grpOrderPayPal.TabStop = False
        Me.grpOrderPayPal.Visible = False
        '
        'lblPayPalInstruction
        '
        Me.lblPayPalInstruction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayPalInstruction.Location = New System.Drawing.Point(8, 16)
        Me.lblPayPalInstruction.Name = "lblPayPalInstruction"
        Me.lblPayPalInstruction.Size = New System.Drawing.Size(276, 112)
        Me.lblPayPalInstruction.TabIndex = 5
        '
        'lnkPayPal
        '
        Me.lnkPayPal.Location = New System.Drawing.Point(8, 144)
        Me.lnkPayPal.Name = "lnkPayPal"
        Me.lnkPayPal.Size = New System.Drawing.Size(100, 16)
        Me.lnkPayPal.TabIndex = 4
        Me.lnkPayPal.TabStop = True
        Me.lnkPayPal.Text = "www.paypal.com"
        '
        'picPayPal
        '
        Me.picPayPal.Image = CType(resources.GetObject("picPayPal.Image"), System.Drawing.Image)
        Me.picPayPal.Location = New System.Drawing.Point(208, 136)
        Me.picPayPal.Name = "picPayPal"
        Me.picPayPal.Size = New System.Drawing.Size(80, 20)
        Me.picPayPal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPayPal.TabIndex = 17
        Me.picPayPal.TabStop = False
        '
        'lblWarn
        '
        Me.lblWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarn.ForeColor = System.Drawing.Color.Red
        Me.lblWarn.Location = New System.Drawing.Point(8, 16)
        Me.lblWarn.Name = "lblWarn"
        Me.lblWarn.Size = New System.Drawing.Size(296, 23)
        Me.lblWarn.TabIndex = 11
        Me.lblWarn.Text = "There are 15 days left in your trial."
        Me.lblWarn.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'optCC
        '
        Me.optCC.Checked = True
        Me.optCC.Location = New System.Drawing.Point(32, 80)
        Me.optCC.Name = "optCC"
        Me.optCC.Size = New System.Drawing.Size(80, 24)
        Me.optCC.TabIndex = 12
        Me.optCC.TabStop = True
        Me.optCC.Text = "Credit card"
        '
        'optPayPal
        '
        Me.optPayPal.Location = New System.Drawing.Point(128, 80)
        Me.optPayPal.Name = "optPayPal"
        Me.optPayPal.Size = New System.Drawing.Size(64, 24)
        Me.optPayPal.TabIndex = 13
        Me.optPayPal.Text = "PayPal"
        '
        'optMail
        '
        Me.optMail.Location = New System.Drawing.Point(216, 80)
        Me.optMail.Name = "optMail"
        Me.optMail.Size = New System.Drawing.Size(48, 24)
        Me.optMail.TabIndex = 14
        Me.optMail.Text = "Mail"
        '
        'btnBenefits
        '
        Me.btnBenefits.Location = New System.Drawing.Point(88, 40)
        Me.btnBenefits.Name = "btnBenefits"
        Me.btnBenefits.Size = New System.Drawing.Size(136, 23)
        Me.btnBenefits.TabIndex = 15
        Me.btnBenefits.Text = "Licensed User Benefits"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(14, 129)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(280, 16)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "30 day money back guarantee"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(10, 145)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(280, 16)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "No questions asked"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmNag
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(314, 319)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnBenefits)
        Me.Controls.Add(Me.optMail)
        Me.Controls.Add(Me.optPayPal)
        Me.Controls.Add(Me.optCC)
        Me.Controls.Add(Me.lblWarn)
        Me.Controls.Add(Me.grpOrderPayPal)
        Me.Controls.Add(Me.grpOnlineCC)
        Me.Controls.Add(Me.grpMail)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtLicense)
        Me.Controls.Add(Me.lblLicense)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNag"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Collect 1.0"
        Me.grpMail.ResumeLayout(False)
        Me.grpOnlineCC.ResumeLayout(False)
        Me.grpOrderPayPal.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
