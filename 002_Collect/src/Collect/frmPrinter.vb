Namespace Collect
''' <summary>
''' Lists the installed printers. OK makes the chosen one CurrentPrinterName, which the reports
''' print to, and saves it as the setting "CurrentPrinter" read at start.
''' </summary>
Public Class frmPrinter

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmPrinter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not AppIcon Is Nothing Then
            Icon = AppIcon
        End If

        For Each lsPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            lstPrinters.Items.Add(lsPrinter)
        Next
        lstPrinters.SelectedItem = CurrentPrinterName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lstPrinters.SelectedIndex = -1 Then
            MsgBox("Click on a printer to select.", MsgBoxStyle.OkOnly, "Info")
            Exit Sub
        End If

        CurrentPrinterName = CStr(lstPrinters.SelectedItem)
        SaveSettingToFile(REGAPP, "Settings", "CurrentPrinter", CurrentPrinterName)
        Close()
    End Sub
End Class
End Namespace
