Namespace Collect
Partial Public Class frmStartOver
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
  Friend WithEvents btnStartOver As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents lblInfo As System.Windows.Forms.Label
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmStartOver))
    Me.lblInfo = New System.Windows.Forms.Label
    Me.btnStartOver = New System.Windows.Forms.Button
    Me.btnCancel = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'lblInfo
    '
    Me.lblInfo.Location = New System.Drawing.Point(8, 8)
    Me.lblInfo.Name = "lblInfo"
    Me.lblInfo.Size = New System.Drawing.Size(280, 40)
    Me.lblInfo.TabIndex = 0
    Me.lblInfo.Text = "Click on the [Start Over] button to erase all of your data and start over.  This" & _
        " action is not recoverable.  Only use this option if you want to begin with no d" & _
        "ata."
    '
    'btnStartOver
    '
    Me.btnStartOver.Location = New System.Drawing.Point(136, 72)
    Me.btnStartOver.Name = "btnStartOver"
    Me.btnStartOver.TabIndex = 1
    Me.btnStartOver.Text = "&Start Over"
    '
    'btnCancel
    '
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(216, 72)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(64, 23)
    Me.btnCancel.TabIndex = 2
    Me.btnCancel.Text = "&Cancel"
    '
    'frmStartOver
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(290, 103)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnStartOver)
    Me.Controls.Add(Me.lblInfo)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmStartOver"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Start Over"
    Me.ResumeLayout(False)

  End Sub

#End Region
End Class
End Namespace
