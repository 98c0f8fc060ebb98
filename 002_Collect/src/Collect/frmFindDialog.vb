' Lets the user pick a searchable field by its display name and enter text to find, then publishes
' the field's internal name and the text through FindDataname and FindDatavalue and has the main
' form reload. The text is stored and searched wrapped in "*" on both sides, and Load strips one
' "*" from each end so the user sees bare text. The last field and value are remembered in the
' settings file.
Namespace Collect
Public Class frmFindDialog
    Inherits Form

    Private DataName As String                      'Displayed name of field
    Public oMainForm2 As frmMain2

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmFindDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim iIndex As Integer
        Dim FieldDefinition As FieldDefinition
        Dim SavedDisplayName As String

        If AppIcon IsNot Nothing Then Icon = AppIcon
        SavedDisplayName = GetSettingFromFile(REGAPP, "Settings", "FindDisplayName", "")
        'Load available fields
        For iIndex = 0 To aFieldDefinitions.Count - 1

            FieldDefinition = aFieldDefinitions.Item(iIndex)
            ' Only searchable fields are listed, so list positions do not match aFieldDefinitions;
            ' btnFind_Click maps back by display name.
            If FieldDefinition.Searchable Then
                lstItem.Items.Add(FieldDefinition.DisplayName)
            End If

        Next
        For iIndex = 0 To lstItem.Items.Count - 1
            If lstItem.Items(iIndex) = SavedDisplayName Then lstItem.SelectedIndex = iIndex : Exit For
        Next

        txtFind.Text = GetSettingFromFile(REGAPP, "Settings", "FindValue", "")

        ' E.g. saved "*red*" becomes "red*" and then "red"; only one "*" is removed at each end.
        If txtFind.Text <> "" Then If Mid(txtFind.Text, 1, 1) = "*" Then txtFind.Text = Mid(txtFind.Text, 2)
        If txtFind.Text <> "" Then If Mid(txtFind.Text, Len(txtFind.Text), 1) = "*" Then txtFind.Text = Mid(txtFind.Text, 1, Len(txtFind.Text) - 1)

    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        If lstItem.SelectedIndex = -1 Then
            MsgBox("Select something to find.", MsgBoxStyle.OKOnly, "Info")
            Exit Sub
        End If
        If Trim(txtFind.Text) = "" Then
            MsgBox("Enter a value to find.", MsgBoxStyle.OKOnly, "Info")
            Exit Sub
        End If

        Dim iIndex As Integer
        Dim FieldDefinition As FieldDefinition

        txtFind.Text = "*" & txtFind.Text & "*"
        For iIndex = 0 To aFieldDefinitions.Count - 1

            FieldDefinition = aFieldDefinitions.Item(iIndex)

            ' The first field whose display name equals the selection supplies DataName.
            If FieldDefinition.DisplayName = lstItem.SelectedItem Then
                DataName = FieldDefinition.Name
                Exit For
            End If
        Next
        SaveSettingToFile(REGAPP, "Settings", "FindValue", Trim(txtFind.Text))
        SaveSettingToFile(REGAPP, "Settings", "FindDisplayName", CStr(lstItem.SelectedItem))
        FindDataname = DataName
        FindDatavalue = Trim(txtFind.Text)

        ' The shared values are set before LoadData so the reload uses them.
        oMainForm2.ShowSearchMessage()

        oMainForm2.LoadData()
        Close()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
End Namespace
