' Takes a search value for one field or, when FindAnything is set, for any field, remembers it in
' the settings file, publishes it through the shared FindDataname and FindDatavalue, and has the
' main form reload. The caller must set oMainForm2, FindAnything and DataName before showing the
' form, since Load reads them.
Namespace Collect
Public Class frmFind
    Inherits Form

    Public oMainForm2 As frmMain2
    Public FindAnything As Boolean = False
    Public DataName As String                       'Displayed name of field

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        If Trim(txtFind.Text) = "" Then
            MsgBox("Enter a value to find.", MsgBoxStyle.OKOnly, "Info")
            Exit Sub
        End If

        If FindAnything Then
            SaveSettingToFile(REGAPP, "Settings", "FindValueAnything", Trim(txtFind.Text))
            ' Any-field mode passes "*" as the field name.
            FindDataname = "*"
            FindDatavalue = Trim(txtFind.Text)

            ' The shared values are set first so that LoadData searches with them.
            oMainForm2.ShowSearchMessage()
            oMainForm2.LoadData()
        Else
            SaveSettingToFile(REGAPP, "Settings", "FindValue" & DataName, Trim(txtFind.Text))
            FindDataname = DataName
            FindDatavalue = Trim(txtFind.Text)

            oMainForm2.ShowSearchMessage()
            oMainForm2.LoadData()
        End If
        Close()

    End Sub

    Private Sub frmFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If AppIcon IsNot Nothing Then Icon = AppIcon
        If FindAnything Then
            txtFind.Text = GetSettingFromFile(REGAPP, "Settings", "FindValueAnything", "*")
            lblFind.Text = "Search for any data that matches the following:"
            Text = "Find Anything"
        Else
            ' The key is per field, e.g. DataName "Size" reads "FindValueSize"; the default is
            ' "*".
            txtFind.Text = GetSettingFromFile(REGAPP, "Settings", "FindValue" & DataName, "*")
        End If

    End Sub

End Class
End Namespace
