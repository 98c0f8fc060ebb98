Imports System.ComponentModel
Imports System.Resources

Namespace Collect
Partial Class frmFindDialog
    Inherits Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents lblFind As System.Windows.Forms.Label

    Friend WithEvents lstItem As System.Windows.Forms.ListBox
    Friend WithEvents lblContainingText As System.Windows.Forms.Label
    Friend WithEvents txtFind As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ResourceManager = New ResourceManager(GetType(frmFindDialog))
        btnClose = New Button
        btnFind = New Button
        lblFind = New Label
        lstItem = New ListBox
        lblContainingText = New Label
        txtFind = New TextBox
        SuspendLayout()
        '
        'btnClose
        '
        btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        btnClose.Location = New System.Drawing.Point(240, 240)
        btnClose.Name = "btnClose"
        btnClose.Size = New System.Drawing.Size(56, 23)
        btnClose.TabIndex = 4
        btnClose.Text = "&Close"
        '
        'btnFind
        '
        btnFind.Location = New System.Drawing.Point(168, 240)
        btnFind.Name = "btnFind"
        btnFind.Size = New System.Drawing.Size(64, 23)
        btnFind.TabIndex = 3
        btnFind.Text = "&Find"
        '
        'lblFind
        '
        lblFind.Location = New System.Drawing.Point(5, 8)
        lblFind.Name = "lblFind"
        lblFind.Size = New System.Drawing.Size(136, 23)
        lblFind.TabIndex = 5
        lblFind.Text = "Select an item to find"
        '
        'lstItem
        '
        lstItem.Location = New System.Drawing.Point(9, 29)
        lstItem.MultiColumn = True
        lstItem.Name = "lstItem"
        lstItem.Size = New System.Drawing.Size(287, 160)
        lstItem.Sorted = True
        lstItem.TabIndex = 6
        '
        'lblContainingText
        '
        lblContainingText.AutoSize = True
        lblContainingText.Location = New System.Drawing.Point(8, 200)
        lblContainingText.Name = "lblContainingText"
        lblContainingText.Size = New System.Drawing.Size(83, 16)
        lblContainingText.TabIndex = 7
        lblContainingText.Text = "Containing text:"
        '
        'txtFind
        '
        txtFind.Location = New System.Drawing.Point(96, 200)
        txtFind.Name = "txtFind"
        txtFind.Size = New System.Drawing.Size(200, 20)
        txtFind.TabIndex = 8
        txtFind.Text = ""
        '
        'frmFindDialog
        '
        AcceptButton = btnFind
        AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        CancelButton = btnClose
        ClientSize = New System.Drawing.Size(306, 271)
        Controls.Add(txtFind)
        Controls.Add(lblContainingText)
        Controls.Add(lstItem)
        Controls.Add(lblFind)
        Controls.Add(btnClose)
        Controls.Add(btnFind)
        FormBorderStyle = FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Name = "frmFindDialog"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Find Dialog"
        ResumeLayout(False)

    End Sub

End Class
End Namespace
