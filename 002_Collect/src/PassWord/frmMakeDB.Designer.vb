Namespace PassWord
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMakeDB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMakeDB))
        Me.btnMakeDB = New System.Windows.Forms.Button()
        Me.tbMessage = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnMakeDB
        '
        Me.btnMakeDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMakeDB.Location = New System.Drawing.Point(80, 150)
        Me.btnMakeDB.Name = "btnMakeDB"
        Me.btnMakeDB.Size = New System.Drawing.Size(240, 40)
        Me.btnMakeDB.TabIndex = 4
        Me.btnMakeDB.Text = "CREATE"
        Me.btnMakeDB.UseVisualStyleBackColor = True
        '
        'tbMessage
        '
        Me.tbMessage.BackColor = System.Drawing.Color.White
        Me.tbMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMessage.Location = New System.Drawing.Point(26, 20)
        Me.tbMessage.Multiline = True
        Me.tbMessage.Name = "tbMessage"
        Me.tbMessage.ReadOnly = True
        Me.tbMessage.Size = New System.Drawing.Size(339, 94)
        Me.tbMessage.TabIndex = 5
        Me.tbMessage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmMakeDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 226)
        Me.ControlBox = False
        Me.Controls.Add(Me.tbMessage)
        Me.Controls.Add(Me.btnMakeDB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMakeDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Make DB"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnMakeDB As Button
    Friend WithEvents tbMessage As TextBox
End Class
End Namespace
