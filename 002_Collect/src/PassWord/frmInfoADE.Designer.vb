Namespace PassWord
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmInfoADE
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoADE))
        Me.tbWebSite = New System.Windows.Forms.TextBox()
        Me.tbUserName = New System.Windows.Forms.TextBox()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.tbSeqQues = New System.Windows.Forms.TextBox()
        Me.tbSeqAns = New System.Windows.Forms.TextBox()
        Me.tbSiteURL = New System.Windows.Forms.TextBox()
        Me.rtbNotes = New System.Windows.Forms.RichTextBox()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblWebSite = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblSeqQues = New System.Windows.Forms.Label()
        Me.lblSeqAns = New System.Windows.Forms.Label()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.lblSiteURL = New System.Windows.Forms.Label()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMin = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'tbWebSite
        '
        Me.tbWebSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWebSite.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbWebSite.Location = New System.Drawing.Point(200, 40)
        Me.tbWebSite.MaxLength = 35
        Me.tbWebSite.Name = "tbWebSite"
        Me.tbWebSite.Size = New System.Drawing.Size(320, 30)
        Me.tbWebSite.TabIndex = 0
        '
        'tbUserName
        '
        Me.tbUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbUserName.Location = New System.Drawing.Point(200, 100)
        Me.tbUserName.MaxLength = 35
        Me.tbUserName.Name = "tbUserName"
        Me.tbUserName.Size = New System.Drawing.Size(320, 30)
        Me.tbUserName.TabIndex = 1
        '
        'tbPassword
        '
        Me.tbPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPassword.Location = New System.Drawing.Point(200, 160)
        Me.tbPassword.MaxLength = 35
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.Size = New System.Drawing.Size(320, 30)
        Me.tbPassword.TabIndex = 2
        '
        'tbSeqQues
        '
        Me.tbSeqQues.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSeqQues.Location = New System.Drawing.Point(200, 220)
        Me.tbSeqQues.MaxLength = 65
        Me.tbSeqQues.Name = "tbSeqQues"
        Me.tbSeqQues.Size = New System.Drawing.Size(700, 30)
        Me.tbSeqQues.TabIndex = 3
        '
        'tbSeqAns
        '
        Me.tbSeqAns.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSeqAns.Location = New System.Drawing.Point(200, 280)
        Me.tbSeqAns.MaxLength = 65
        Me.tbSeqAns.Name = "tbSeqAns"
        Me.tbSeqAns.Size = New System.Drawing.Size(700, 30)
        Me.tbSeqAns.TabIndex = 4
        '
        'tbSiteURL
        '
        Me.tbSiteURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSiteURL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbSiteURL.Location = New System.Drawing.Point(200, 520)
        Me.tbSiteURL.Name = "tbSiteURL"
        Me.tbSiteURL.Size = New System.Drawing.Size(887, 30)
        Me.tbSiteURL.TabIndex = 6
        '
        'rtbNotes
        '
        Me.rtbNotes.DetectUrls = False
        Me.rtbNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbNotes.HideSelection = False
        Me.rtbNotes.Location = New System.Drawing.Point(200, 340)
        Me.rtbNotes.MaxLength = 360
        Me.rtbNotes.Name = "rtbNotes"
        Me.rtbNotes.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbNotes.Size = New System.Drawing.Size(540, 140)
        Me.rtbNotes.TabIndex = 5
        Me.rtbNotes.Text = ""
        '
        'btnBack
        '
        Me.btnBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.Location = New System.Drawing.Point(947, 422)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(140, 40)
        Me.btnBack.TabIndex = 7
        Me.btnBack.Text = "BACK"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnEdit.FlatAppearance.BorderSize = 2
        Me.btnEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.Location = New System.Drawing.Point(947, 267)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(140, 40)
        Me.btnEdit.TabIndex = 8
        Me.btnEdit.Text = "EDIT"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(947, 167)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(140, 40)
        Me.btnDelete.TabIndex = 9
        Me.btnDelete.Text = "DELETE"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(947, 340)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(140, 40)
        Me.btnSave.TabIndex = 10
        Me.btnSave.Text = "SAVE"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblWebSite
        '
        Me.lblWebSite.AutoSize = True
        Me.lblWebSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebSite.Location = New System.Drawing.Point(44, 47)
        Me.lblWebSite.Name = "lblWebSite"
        Me.lblWebSite.Size = New System.Drawing.Size(133, 20)
        Me.lblWebSite.TabIndex = 0
        Me.lblWebSite.Text = "WebSite Name"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserName.Location = New System.Drawing.Point(80, 107)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(103, 20)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "User Name"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(92, 167)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(91, 20)
        Me.lblPassword.TabIndex = 0
        Me.lblPassword.Text = "Password"
        '
        'lblSeqQues
        '
        Me.lblSeqQues.AutoSize = True
        Me.lblSeqQues.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeqQues.Location = New System.Drawing.Point(24, 227)
        Me.lblSeqQues.Name = "lblSeqQues"
        Me.lblSeqQues.Size = New System.Drawing.Size(159, 20)
        Me.lblSeqQues.TabIndex = 0
        Me.lblSeqQues.Text = "Security Question"
        '
        'lblSeqAns
        '
        Me.lblSeqAns.AutoSize = True
        Me.lblSeqAns.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeqAns.Location = New System.Drawing.Point(37, 287)
        Me.lblSeqAns.Name = "lblSeqAns"
        Me.lblSeqAns.Size = New System.Drawing.Size(146, 20)
        Me.lblSeqAns.TabIndex = 0
        Me.lblSeqAns.Text = "Security Answer"
        '
        'lblNotes
        '
        Me.lblNotes.AutoSize = True
        Me.lblNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotes.Location = New System.Drawing.Point(125, 352)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(58, 20)
        Me.lblNotes.TabIndex = 0
        Me.lblNotes.Text = "Notes"
        '
        'lblSiteURL
        '
        Me.lblSiteURL.AutoSize = True
        Me.lblSiteURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSiteURL.Location = New System.Drawing.Point(98, 527)
        Me.lblSiteURL.Name = "lblSiteURL"
        Me.lblSiteURL.Size = New System.Drawing.Size(85, 20)
        Me.lblSiteURL.TabIndex = 0
        Me.lblSiteURL.Text = "Site URL"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(185, 22)
        Me.ToolStripMenuItem1.Text = "ToolStripMenuItem1"
        '
        'btnMin
        '
        Me.btnMin.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.btnMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMin.ForeColor = System.Drawing.SystemColors.Desktop
        Me.btnMin.Location = New System.Drawing.Point(966, 47)
        Me.btnMin.Name = "btnMin"
        Me.btnMin.Size = New System.Drawing.Size(101, 35)
        Me.btnMin.TabIndex = 104
        Me.btnMin.Text = "Minimize"
        Me.btnMin.UseVisualStyleBackColor = False
        '
        'frmInfoADE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1160, 596)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnMin)
        Me.Controls.Add(Me.lblSiteURL)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.lblSeqAns)
        Me.Controls.Add(Me.lblSeqQues)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.lblWebSite)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.rtbNotes)
        Me.Controls.Add(Me.tbSiteURL)
        Me.Controls.Add(Me.tbSeqAns)
        Me.Controls.Add(Me.tbSeqQues)
        Me.Controls.Add(Me.tbPassword)
        Me.Controls.Add(Me.tbUserName)
        Me.Controls.Add(Me.tbWebSite)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmInfoADE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pass Word Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tbWebSite As TextBox
    Friend WithEvents tbUserName As TextBox
    Friend WithEvents tbPassword As TextBox
    Friend WithEvents tbSeqQues As TextBox
    Friend WithEvents tbSeqAns As TextBox
    Friend WithEvents tbSiteURL As TextBox
    Friend WithEvents rtbNotes As RichTextBox
    Friend WithEvents btnBack As Button
    Friend WithEvents btnEdit As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents lblWebSite As Label
    Friend WithEvents lblUserName As Label
    Friend WithEvents lblPassword As Label
    Friend WithEvents lblSeqQues As Label
    Friend WithEvents lblSeqAns As Label
    Friend WithEvents lblNotes As Label
    Friend WithEvents lblSiteURL As Label
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents btnMin As Button
End Class
End Namespace
