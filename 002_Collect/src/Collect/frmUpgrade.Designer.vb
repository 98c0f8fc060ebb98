Namespace Collect
Partial Public Class frmUpgrade
  Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents cboDays As System.Windows.Forms.ComboBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.Label1 = New System.Windows.Forms.Label
    Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
    Me.btnOK = New System.Windows.Forms.Button
    Me.cboDays = New System.Windows.Forms.ComboBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Label1.Location = New System.Drawing.Point(8, 8)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(232, 56)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "You qualify for reduced upgrade pricing.  It is recommended that you check for up" & _
        "grades periodically to get the latest benefits from your license."
    '
    'LinkLabel1
    '
    Me.LinkLabel1.Location = New System.Drawing.Point(14, 79)
    Me.LinkLabel1.Name = "LinkLabel1"
    Me.LinkLabel1.Size = New System.Drawing.Size(216, 23)
    Me.LinkLabel1.TabIndex = 1
    Me.LinkLabel1.TabStop = True
    Me.LinkLabel1.Text = "Click here to access upgrade pricing page"
    '
    'btnOK
    '
    Me.btnOK.Location = New System.Drawing.Point(175, 115)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(41, 23)
    Me.btnOK.TabIndex = 2
    Me.btnOK.Text = "OK"
    '
    'cboDays
    '
    Me.cboDays.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboDays.Items.AddRange(New Object() {"1", "30", "365"})
    Me.cboDays.Location = New System.Drawing.Point(82, 115)
    Me.cboDays.Name = "cboDays"
    Me.cboDays.Size = New System.Drawing.Size(56, 21)
    Me.cboDays.TabIndex = 3
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(8, 117)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(80, 23)
    Me.Label2.TabIndex = 4
    Me.Label2.Text = "Remind me in "
    '
    'Label3
    '
    Me.Label3.Location = New System.Drawing.Point(140, 117)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(42, 23)
    Me.Label3.TabIndex = 5
    Me.Label3.Text = "days"
    '
    'frmUpgrade
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(234, 151)
    Me.Controls.Add(Me.cboDays)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.LinkLabel1)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Label3)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmUpgrade"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Upgrade Reminder"
    Me.ResumeLayout(False)

  End Sub

#End Region
End Class
End Namespace
