' Lists the setup report titles from aSetupReportDefinitions, in the same order, and preselects
' the title that was last printed, which is kept in the settings file. The Print button and a
' double-click on the list both run PrintItem. PrintItem looks up the chosen report's index and
' passes it, with oMainForm2's PrintPreviewDialog1, to Report. The caller must set oMainForm2
' before the user prints.
Option Explicit On 
Namespace Collect
Public Class frmSetupReportDialog

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

  ''' <summary>
  ''' PrintItem reads PrintPreviewDialog1 from this form, so it must be assigned before any print.
  ''' </summary>
  Public oMainForm2 As frmMain2
  Private Sub frmSetupReportDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If Not (AppIcon Is Nothing) Then
      Me.Icon = AppIcon
    End If
    Dim iReport As Integer
    Dim sItem As String
    Dim oRptDef As ReportDefinition
    Dim iPos As Integer

    ' This is the title that PrintItem saved on the last print.
    sItem = GetSettingFromFile(REGAPP, "Settings", "SetupReportTitle", "")

    For iReport = 0 To aSetupReportDefinitions.Count - 1
      oRptDef = DirectCast(aSetupReportDefinitions(iReport), ReportDefinition)
      With oRptDef
        lstItem.Items.Add(.Title)
      End With
    Next

    ' Selects the first entry equal to the saved title; if nothing matches, SelectedIndex stays -1
    ' and PrintItem asks the user to choose.
    For iPos = 0 To lstItem.Items.Count - 1
      If lstItem.Items(iPos) = sItem Then
        lstItem.SelectedIndex = iPos
        Exit For
      End If
    Next iPos


  End Sub

  Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
    PrintItem()
  End Sub

  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    Me.Close()
  End Sub
  Private Sub PrintItem()
    If lstItem.SelectedIndex = -1 Then
      MsgBox("Select something to print.", MsgBoxStyle.OKOnly, "Info")
      Exit Sub
    End If
    Dim iCounter As Integer
    Dim oRptDef As ReportDefinition

    ' The report index comes from matching the title, not from SelectedIndex; if two definitions
    ' share a title, the first one is printed.
    For iCounter = 0 To aSetupReportDefinitions.Count - 1
      oRptDef = DirectCast(aSetupReportDefinitions(iCounter), ReportDefinition)
      If oRptDef.Title = lstItem.SelectedItem Then
        ' The title is stored here so the next Load can preselect it.
        SaveSettingToFile(REGAPP, "Settings", "SetupReportTitle", CStr(lstItem.SelectedItem))
        With oMainForm2
          Report(.PrintPreviewDialog1, iCounter, True)
        End With
        Exit For
      End If
    Next
  End Sub

  Private Sub lstItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItem.DoubleClick
    PrintItem()
  End Sub
End Class
End Namespace
