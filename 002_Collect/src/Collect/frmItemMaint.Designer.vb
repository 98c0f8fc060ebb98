Namespace Collect
Partial Class frmItemMaint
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

	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents txtItem As System.Windows.Forms.TextBox
	Friend WithEvents lblItem As System.Windows.Forms.Label
	Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
	Friend WithEvents txtNotes As System.Windows.Forms.TextBox
	Friend WithEvents lblDetailedDesc As System.Windows.Forms.Label

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmItemMaint))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtItem = New System.Windows.Forms.TextBox()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.chkDefault = New System.Windows.Forms.CheckBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.lblDetailedDesc = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(112, 56)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(176, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'txtItem
        '
        Me.txtItem.Location = New System.Drawing.Point(8, 27)
        Me.txtItem.Name = "txtItem"
        Me.txtItem.Size = New System.Drawing.Size(232, 20)
        Me.txtItem.TabIndex = 0
        Me.txtItem.Text = ""
        '
        'lblItem
        '
        Me.lblItem.Location = New System.Drawing.Point(8, 8)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(200, 16)
        Me.lblItem.TabIndex = 3
        Me.lblItem.Text = "Description"
        '
        'chkDefault
        '
        Me.chkDefault.Location = New System.Drawing.Point(32, 304)
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.Size = New System.Drawing.Size(168, 24)
        Me.chkDefault.TabIndex = 2
        Me.chkDefault.Text = "make this the default value"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(32, 232)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(280, 62)
        Me.txtNotes.TabIndex = 1
        Me.txtNotes.Text = ""
        '
        'lblDetailedDesc
        '
        Me.lblDetailedDesc.AutoSize = True
        Me.lblDetailedDesc.Location = New System.Drawing.Point(32, 216)
        Me.lblDetailedDesc.Name = "lblDetailedDesc"
        Me.lblDetailedDesc.Size = New System.Drawing.Size(104, 16)
        Me.lblDetailedDesc.TabIndex = 6
        Me.lblDetailedDesc.Text = "Detailed description"
        '
        'frmItemMaint
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(250, 87)
        Me.Controls.Add(Me.lblDetailedDesc)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.chkDefault)
        Me.Controls.Add(Me.lblItem)
        Me.Controls.Add(Me.txtItem)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmItemMaint"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Item Maintenance"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
