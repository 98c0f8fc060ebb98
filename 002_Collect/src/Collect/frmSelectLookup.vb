' Shows the non-empty lines of a lookup text file in the database folder and returns the one the
' user picks. The caller sets DataName and optionally ReturnToControl before showing the form. A
' pick writes the line into that control's Text and into the shared SelectedValue, and clears the
' shared CancelSelectLookup flag. Load sets that flag, so closing without a pick reads as
' cancelled.
Namespace Collect
Public Class frmSelectLookup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ' The name of the data file (without the .txt extension).
    Public DataName As String

    ' The column which displays in the list box and returns the value.
    Public DisplayName As String

    ' The control that is initiating the lookup and will have the value set.
    Public ReturnToControl As Control

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        If lstItem.SelectedIndex = -1 Then
            MsgBox("Click on an item to select.", MsgBoxStyle.OKOnly, "Info")
            Exit Sub
        End If

        If Not ReturnToControl Is Nothing Then
            ReturnToControl.Text = CStr(lstItem.Items(lstItem.SelectedIndex))
        End If

        SelectedValue = CStr(lstItem.Items(lstItem.SelectedIndex))
        CancelSelectLookup = False
        Close()
    End Sub

    Private Sub frmSelectLookup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not AppIcon Is Nothing Then
            Icon = AppIcon
        End If

        CancelSelectLookup = True

        lstItem.Items.Clear()

        Dim liFile As Integer
        Dim lsBuffer As String

        Dim lsFileName As String = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & DataName & ".txt"

        ' A missing lookup file is created as an empty file, and the list stays empty.
        If Not IO.File.Exists(lsFileName) Then
            liFile = FreeFile()
            FileOpen(liFile, lsFileName, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
            ' fo and fc are shared counters, raised once for each open and once for each close.
            fo = fo + 1
            FileClose(liFile)
            fc = fc + 1
        Else
            liFile = FreeFile()
            FileOpen(liFile, lsFileName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            fo = fo + 1

            Do While Not EOF(liFile)
                lsBuffer = LineInput(liFile)
                ' Blank lines are skipped, so they never appear as choices.
                If lsBuffer <> "" Then
                    lstItem.Items.Add(lsBuffer)
                End If
            Loop
            FileClose(liFile)
            fc = fc + 1

            If lstItem.Items.Count > 0 Then
                ' The first item is preselected so Select works without a click.
                lstItem.SetSelected(0, True)
            End If

            lstItem.Focus()
        End If
    End Sub

    Private Sub lstItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItem.DoubleClick
        ' Unlike Select, a double-click with nothing selected is ignored without a message.
        If lstItem.SelectedIndex = -1 Then
            Exit Sub
        End If

        If Not ReturnToControl Is Nothing Then
            ReturnToControl.Text = CStr(lstItem.Items(lstItem.SelectedIndex))
        End If

        SelectedValue = CStr(lstItem.Items(lstItem.SelectedIndex))
        CancelSelectLookup = False
        Close()
    End Sub
End Class
End Namespace
