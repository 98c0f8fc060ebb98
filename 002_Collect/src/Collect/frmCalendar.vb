Namespace Collect
''' <summary>
''' Picks a date for a date field. OK writes it into ControlToUpdate as MM/dd/yyyy, the form F2
''' ("today") writes.
''' </summary>
Public Class frmCalendar

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public ControlToUpdate As Control

    Private Sub frmCalendar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not AppIcon Is Nothing Then
            Icon = AppIcon
        End If

        ' Opens on the date already in the field; an empty or invalid one leaves today.
        Try
            MonthCalendar1.SetDate(CDateUS(ControlToUpdate.Text))
        Catch
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ControlToUpdate.Text = MonthCalendar1.SelectionStart.ToString("MM/dd/yyyy")
        Close()
    End Sub
End Class
End Namespace
