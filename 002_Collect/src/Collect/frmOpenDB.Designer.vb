Option Strict Off
Option Explicit On

Namespace Collect
Partial Class frmOpenDB
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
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

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOpenDB))
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lstItem = New System.Windows.Forms.ListBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(8, 208)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(128, 23)
        Me.btnOpen.TabIndex = 98
        Me.btnOpen.Text = "&Open Database"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(208, 64)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(56, 23)
        Me.btnNew.TabIndex = 95
        Me.btnNew.Text = "&New"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(208, 128)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(56, 23)
        Me.btnDelete.TabIndex = 97
        Me.btnDelete.Text = "&Delete"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(144, 208)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 23)
        Me.btnCancel.TabIndex = 99
        Me.btnCancel.Text = "&Cancel"
        '
        'lstItem
        '
        Me.lstItem.Location = New System.Drawing.Point(8, 64)
        Me.lstItem.Name = "lstItem"
        Me.lstItem.Size = New System.Drawing.Size(192, 134)
        Me.lstItem.Sorted = True
        Me.lstItem.TabIndex = 0
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(8, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(264, 56)
        Me.lblInfo.TabIndex = 101
        Me.lblInfo.Text = "Select a database to open.  Click on New to create a new database.  Click on Edit " & _
            "to change the database name (or path).  Click on Delete to delete an existing da" & _
            "tabase."
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(208, 96)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 23)
        Me.btnEdit.TabIndex = 96
        Me.btnEdit.Text = "&Edit"
        '
        'frmOpenDB
        '
        Me.AcceptButton = Me.btnOpen
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(272, 239)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lstItem)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnOpen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpenDB"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Open Database"
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents btnOpen As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnNew As System.Windows.Forms.Button
	Friend WithEvents btnDelete As System.Windows.Forms.Button
	Friend WithEvents lstItem As System.Windows.Forms.ListBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
	Friend WithEvents btnEdit As System.Windows.Forms.Button
#End Region 
End Class
End Namespace
