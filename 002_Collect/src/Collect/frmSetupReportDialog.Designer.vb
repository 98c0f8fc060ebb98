Namespace Collect
Partial Public Class frmSetupReportDialog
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
  Friend WithEvents lstItem As System.Windows.Forms.ListBox
  Friend WithEvents lblInfo As System.Windows.Forms.Label
  Friend WithEvents btnPrint As System.Windows.Forms.Button
  Friend WithEvents btnClose As System.Windows.Forms.Button
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.lstItem = New System.Windows.Forms.ListBox
    Me.lblInfo = New System.Windows.Forms.Label
    Me.btnClose = New System.Windows.Forms.Button
    Me.btnPrint = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'lstItem
    '
    Me.lstItem.Location = New System.Drawing.Point(10, 33)
    Me.lstItem.Name = "lstItem"
    Me.lstItem.Size = New System.Drawing.Size(264, 186)
    Me.lstItem.Sorted = True
    Me.lstItem.TabIndex = 0
    '
    'lblInfo
    '
    Me.lblInfo.AutoSize = True
    Me.lblInfo.Location = New System.Drawing.Point(10, 9)
    Me.lblInfo.Name = "lblInfo"
    Me.lblInfo.Size = New System.Drawing.Size(115, 16)
    Me.lblInfo.TabIndex = 13
    Me.lblInfo.Text = "Select a report to print"
    '
    'btnClose
    '
    Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnClose.Location = New System.Drawing.Point(218, 230)
    Me.btnClose.Name = "btnClose"
    Me.btnClose.Size = New System.Drawing.Size(56, 23)
    Me.btnClose.TabIndex = 2
    Me.btnClose.Text = "&Close"
    '
    'btnPrint
    '
    Me.btnPrint.Location = New System.Drawing.Point(146, 230)
    Me.btnPrint.Name = "btnPrint"
    Me.btnPrint.Size = New System.Drawing.Size(64, 23)
    Me.btnPrint.TabIndex = 1
    Me.btnPrint.Text = "&Print"
    '
    'frmSetupReportDialog
    '
    Me.AcceptButton = Me.btnPrint
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.CancelButton = Me.btnClose
    Me.ClientSize = New System.Drawing.Size(282, 263)
    Me.Controls.Add(Me.lstItem)
    Me.Controls.Add(Me.lblInfo)
    Me.Controls.Add(Me.btnClose)
    Me.Controls.Add(Me.btnPrint)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Name = "frmSetupReportDialog"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Setup Report Dialog"
    Me.ResumeLayout(False)

  End Sub

#End Region
End Class
End Namespace
