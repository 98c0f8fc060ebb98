Option Strict Off
Option Explicit On 

Namespace Collect
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lnkURL As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCopy As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.btnOK = New System.Windows.Forms.Button
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.lnkURL = New System.Windows.Forms.LinkLabel
        Me.lblCopy = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(192, 72)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(48, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'picIcon
        '
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(15, 7)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(48, 48)
        Me.picIcon.TabIndex = 7
        Me.picIcon.TabStop = False
        '
        'lnkURL
        '
        Me.lnkURL.Location = New System.Drawing.Point(56, 48)
        Me.lnkURL.Name = "lnkURL"
        Me.lnkURL.Size = New System.Drawing.Size(168, 23)
        Me.lnkURL.TabIndex = 6
        Me.lnkURL.TabStop = True
        Me.lnkURL.Text = "www.pelvetro.example"
        '
        'lblCopy
        '
        Me.lblCopy.Location = New System.Drawing.Point(56, 8)
        Me.lblCopy.Name = "lblCopy"
        Me.lblCopy.Size = New System.Drawing.Size(192, 40)
        Me.lblCopy.TabIndex = 5
        Me.lblCopy.Text = "Collect.  Version 1.0.00  Copyright 2003, all rights reserved."
        '
        'frmAbout
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(250, 103)
        Me.Controls.Add(Me.lnkURL)
        Me.Controls.Add(Me.lblCopy)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About Collect 1.0"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
