Imports System.ComponentModel
Imports System.Resources

Namespace Collect
Partial Class frmFind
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
    Friend WithEvents lblLegend As System.Windows.Forms.Label

    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents txtFind As System.Windows.Forms.TextBox 


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ResourceManager = New ResourceManager(GetType(frmFind))
        lblLegend = New Label
        btnFind = New Button
        btnClose = New Button
        lblFind = New Label
        txtFind = New TextBox
        SuspendLayout()
        '
        'lblLegend
        '
        lblLegend.Location = New System.Drawing.Point(8, 72)
        lblLegend.Name = "lblLegend"
        lblLegend.Size = New System.Drawing.Size(112, 16)
        lblLegend.TabIndex = 0
        lblLegend.Text = "Use * as a wildcard"
        '
        'btnFind
        '
        btnFind.Location = New System.Drawing.Point(144, 72)
        btnFind.Name = "btnFind"
        btnFind.Size = New System.Drawing.Size(64, 23)
        btnFind.TabIndex = 1
        btnFind.Text = "&Find"
        '
        'btnClose
        '
        btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        btnClose.Location = New System.Drawing.Point(216, 72)
        btnClose.Name = "btnClose"
        btnClose.Size = New System.Drawing.Size(56, 23)
        btnClose.TabIndex = 2
        btnClose.Text = "&Close"
        '
        'lblFind
        '
        lblFind.Location = New System.Drawing.Point(8, 8)
        lblFind.Name = "lblFind"
        lblFind.Size = New System.Drawing.Size(256, 16)
        lblFind.TabIndex = 3
        lblFind.Text = "Find Item"
        '
        'txtFind
        '
        txtFind.Location = New System.Drawing.Point(8, 32)
        txtFind.Name = "txtFind"
        txtFind.Size = New System.Drawing.Size(264, 20)
        txtFind.TabIndex = 0
        txtFind.Text = "*"
        '
        'frmFind
        '
        AcceptButton = btnFind
        AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        CancelButton = btnClose
        ClientSize = New System.Drawing.Size(282, 103)
        Controls.Add(txtFind)
        Controls.Add(lblFind)
        Controls.Add(btnClose)
        Controls.Add(btnFind)
        Controls.Add(lblLegend)
        FormBorderStyle = FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmFind"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Find Item"
        ResumeLayout(False)


    End Sub

End Class
End Namespace
