Option Strict Off
Option Explicit On
Namespace Collect
Partial Class frmMultiSelectLookup
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnClose = New System.Windows.Forms.Button
		Me.btnSelect = New System.Windows.Forms.Button
		Me.lnkSelectAll = New System.Windows.Forms.LinkLabel
		Me.lnkSelectNone = New System.Windows.Forms.LinkLabel
		Me.chklstItem = New System.Windows.Forms.CheckedListBox
		Me.btnAdd = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'btnClose
		'
		Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnClose.Location = New System.Drawing.Point(256, 243)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(56, 23)
		Me.btnClose.TabIndex = 5
		Me.btnClose.Text = "&Close"
		'
		'btnSelect
		'
		Me.btnSelect.Location = New System.Drawing.Point(192, 243)
		Me.btnSelect.Name = "btnSelect"
		Me.btnSelect.Size = New System.Drawing.Size(56, 23)
		Me.btnSelect.TabIndex = 4
		Me.btnSelect.Text = "&Select"
		'
		'lnkSelectAll
		'
		Me.lnkSelectAll.Location = New System.Drawing.Point(10, 246)
		Me.lnkSelectAll.Name = "lnkSelectAll"
		Me.lnkSelectAll.Size = New System.Drawing.Size(56, 23)
		Me.lnkSelectAll.TabIndex = 1
		Me.lnkSelectAll.TabStop = True
		Me.lnkSelectAll.Text = "Select All"
		'
		'lnkSelectNone
		'
		Me.lnkSelectNone.Location = New System.Drawing.Point(66, 246)
		Me.lnkSelectNone.Name = "lnkSelectNone"
		Me.lnkSelectNone.Size = New System.Drawing.Size(72, 23)
		Me.lnkSelectNone.TabIndex = 2
		Me.lnkSelectNone.TabStop = True
		Me.lnkSelectNone.Text = "Select None"
		'
		'chklstItem
		'
        Me.chklstItem.CheckOnClick = True
        Me.chklstItem.Location = New System.Drawing.Point(8, 8)
		Me.chklstItem.MultiColumn = True
		Me.chklstItem.Name = "chklstItem"
		Me.chklstItem.Size = New System.Drawing.Size(304, 229)
		Me.chklstItem.Sorted = True
		Me.chklstItem.TabIndex = 0
		'
		'btnAdd
		'
		Me.btnAdd.Location = New System.Drawing.Point(144, 243)
		Me.btnAdd.Name = "btnAdd"
		Me.btnAdd.Size = New System.Drawing.Size(40, 23)
		Me.btnAdd.TabIndex = 3
		Me.btnAdd.Text = "&Add"
		'
		'frmMultiSelectLookup
		'
		Me.AcceptButton = Me.btnSelect
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnClose
		Me.ClientSize = New System.Drawing.Size(319, 273)
		Me.Controls.Add(Me.btnAdd)
		Me.Controls.Add(Me.chklstItem)
		Me.Controls.Add(Me.lnkSelectNone)
		Me.Controls.Add(Me.lnkSelectAll)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.btnSelect)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMultiSelectLookup"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmMultiSelectLookup"
		Me.ResumeLayout(False)

	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents btnSelect As System.Windows.Forms.Button
	Friend WithEvents lnkSelectAll As System.Windows.Forms.LinkLabel
	Friend WithEvents lnkSelectNone As System.Windows.Forms.LinkLabel
	Friend WithEvents chklstItem As System.Windows.Forms.CheckedListBox
	Friend WithEvents btnAdd As System.Windows.Forms.Button
#End Region 
End Class
End Namespace
