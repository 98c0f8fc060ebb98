' Lets the user pick one of the lookup-linked fields and opens a dialog to maintain that field's
' values. On load, the list is filled with the display name of every field definition whose Lookup
' flag is set. The name last chosen, kept in the settings file, is preselected. Pressing Setup or
' double-clicking runs SetupItem, which maps the chosen display name back to its field and stores
' that name as the new remembered choice. It then shows a frmSetupLookup modally, handing on the
' same main form reference.
Namespace Collect
Public Class frmSetupDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private DataName As String
    ''' <summary>
    ''' Passed unchanged to each frmSetupLookup opened from this dialog.
    ''' </summary>
    Public oMainForm2 As frmMain2


    Private Sub frmSetupDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim oField As FieldDefinition
        Dim iField As Integer
        Dim ssetupdisplayname As String

        If Not AppIcon Is Nothing Then Me.Icon = AppIcon
        '=====================================
        'get the setup display name from the settings
        '=====================================
        ssetupdisplayname = GetSettingFromFile(REGAPP, "Settings", "SetupDisplayName", "")

        For iField = 0 To aFieldDefinitions.Count - 1
            oField = aFieldDefinitions(iField)
            If oField.Lookup Then
                '=================================
                'add selected fields to the listbox
                'that are linked to lookup tables
                '====================================
                lstItem.Items.Add(oField.DisplayName)
            End If
        Next
        '====================================
        'if we have the last item selected then select it.
        '====================================
        For iField = 0 To lstItem.Items.Count - 1
            ' If no item equals the saved name, nothing is preselected, and SetupItem will then
            ' ask the user to choose.
            If lstItem.Items(iField) = ssetupdisplayname Then
                lstItem.SelectedIndex = iField
                Exit For
            End If
        Next

    End Sub


    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click
        Call SetupItem()
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub SetupItem()
        Dim oField As FieldDefinition
        Dim iField As Integer
        Dim oForm As frmSetupLookup

        ' Guards the lookup below, which matches on the selected item's text.
        If lstItem.SelectedIndex = -1 Then
            MsgBox("Select something to setup.", MsgBoxStyle.OKOnly, _
                "Info")
            Exit Sub
        End If

        '====================================
        'save the selected display name to the settings
        '====================================
        For iField = 0 To aFieldDefinitions.Count - 1
            oField = aFieldDefinitions(iField)
            ' The match is by display name, so when two lookup fields share one display name, only
            ' the first is ever opened.
            If oField.DisplayName = lstItem.SelectedItem Then

                Me.DataName = oField.Name
                SaveSettingToFile(REGAPP, "Settings", "SetupDisplayName", CType(lstItem.SelectedItem, String))

                oForm = New frmSetupLookup
                oForm.Text = "Setup " + oField.DisplayName
                oForm.oMainForm2 = Me.oMainForm2
                oForm.DataName = oField.Name
                oForm.DisplayName = oField.DisplayName

                oForm.ShowDialog()
                Exit For
            End If
        Next

    End Sub

    Private Sub lstItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItem.DoubleClick
        Call SetupItem()
    End Sub

End Class
End Namespace
