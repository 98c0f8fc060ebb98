Imports System.Reflection

' The record, navigation, find and index jobs, driven through the main window's own toolbar on a
' database in a folder of its own.
Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly MainForm As frmMain2
    Private ReadOnly DataFolder As String

    Public Sub New()
        DataFolder = Path.Combine(Path.GetTempPath(), "CollectTests" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(DataFolder, "images"))
        CurrentDatabasePath = DataFolder & "\"
        CollectionType = "PASSWORD"
        aFieldDefinitions = New ArrayList
        aReportDefinitions = New ArrayList
        aSetupReportDefinitions = New ArrayList
        aSelectedValues = New ArrayList
        aBitmap = New ArrayList
        FindDataname = ""
        FindDatavalue = ""
        TrialExpired = False
        InputCollectionFormat(CollectionType)

        ' As modMain.main builds the main window.
        MainForm = New frmMain2
        BuildReportMenus(MainForm)
        MainForm.BuildControls()
        MainForm.InitialLoad()
        MainForm.AlignControls()
        MainForm.ShowCurrentPage()
        MainForm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FindDataname = ""
        FindDatavalue = ""
        MainForm.Dispose()
        Directory.Delete(DataFolder, True)
    End Sub

    Private Sub Click(ByVal asTag As String)
        For Each button As ToolBarButton In MainForm.ToolBar1.Buttons
            If CStr(button.Tag) = asTag Then
                GetType(frmMain2).GetMethod("ToolBar1_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
                    .Invoke(MainForm, New Object() {MainForm.ToolBar1, New ToolBarButtonClickEventArgs(button)})
                Return
            End If
        Next
        Throw New ArgumentException(asTag)
    End Sub

    Private Function Box(ByVal asName As String) As Control
        Return MainForm.pnlWork.Controls(asName)
    End Function

    Private Sub AddItem(ByVal asSite As String, ByVal asUser As String, ByVal asFee As String)
        Click("add")
        Box("txt0").Text = asSite
        Box("txt2").Text = asUser
        Box("txt8").Text = asFee
        Click("save")
    End Sub

    Private Function DataFile() As String
        Return File.ReadAllText(Path.Combine(DataFolder, "PASSWORDdata.txt"))
    End Function

    Private Function IndexLines() As String()
        Return File.ReadAllLines(Path.Combine(DataFolder, "PASSWORDindex.txt"))
    End Function

    <Fact>
    Public Sub AddCopyAndCancelKeepTheRecordsAndTheIndex()
        AddItem("alpha", "alice", "$1,234.50")
        AddItem("beta", "bob", "$7.00")
        Assert.Equal(2, MainForm.lstItem.Items.Count)
        Assert.Contains("Site=alpha" & vbCrLf, DataFile())
        Assert.Contains("User_Name=bob", DataFile())
        Assert.Equal(New String() {"alpha", "beta"}, IndexLines())

        ' The fee is read back whole, so a reloaded record keeps its value.
        MainForm.lstItem.SelectedItem = "alpha"
        Assert.Equal("alice", Box("txt2").Text)
        Assert.Equal(1234.5, Val(StripAlpha(Box("txt8").Text)))

        ' A copy is a new item beside the original.
        Click("copy")
        Box("txt0").Text = "gamma"
        Click("save")
        Assert.Equal(New String() {"alpha", "beta", "gamma"}, MainForm.lstItem.Items.Cast(Of String)().ToArray())
        Assert.Contains("Site=alpha" & vbCrLf, DataFile())

        ' A cancelled edit shows the stored values again and changes nothing.
        MainForm.lstItem.SelectedItem = "beta"
        Click("edit")
        Box("txt2").Text = "mallory"
        Click("cancel")
        Assert.Equal("bob", Box("txt2").Text)
        Click("edit")
        Click("save")
        Assert.DoesNotContain("mallory", DataFile())
        Assert.Equal(3, IndexLines().Length)
    End Sub

    <Fact>
    Public Sub EditRenamesAndTheToolbarMovesThroughTheList()
        AddItem("alpha", "alice", "")
        AddItem("beta", "bob", "")
        AddItem("delta", "dave", "")

        MainForm.lstItem.SelectedItem = "beta"
        Click("edit")
        Box("txt0").Text = "charlie"
        Box("txt2").Text = "carol"
        Click("save")
        Assert.Equal(New String() {"alpha", "charlie", "delta"}, MainForm.lstItem.Items.Cast(Of String)().ToArray())
        Assert.DoesNotContain("Site=beta", DataFile())
        Assert.Contains("charlie", IndexLines())

        Click("first")
        Assert.Equal("alice", Box("txt2").Text)
        Click("next")
        Assert.Equal("carol", Box("txt2").Text)
        Click("last")
        Assert.Equal("dave", Box("txt2").Text)
        Click("prev")
        Assert.Equal("charlie", Box("txt0").Text)
    End Sub

    <Fact>
    Public Sub AfterSetupItemsTheItemStillShowsItsLookupValue()
        File.WriteAllLines(Path.Combine(DataFolder, "Category.txt"), New String() {"Bank", "Mail"})
        MainForm.RepopulateCombo("Category", False)
        Click("add")
        Box("txt0").Text = "alpha"
        Box("cbo1").Text = "Bank"
        Click("save")

        ' As Setup Items does when its list dialog closes.
        File.AppendAllText(Path.Combine(DataFolder, "Category.txt"), "Shop" & vbCrLf)
        MainForm.RepopulateCombo("Category", True)
        Assert.Equal("Bank", Box("cbo1").Text)
        Assert.Contains("Shop", CType(Box("cbo1"), ComboBox).Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ASearchFiltersTheListAndEachFoundItemShowsItself()
        AddItem("alpha", "bob", "")
        AddItem("beta", "ann", "")
        AddItem("gamma", "bill", "")

        FindDataname = "User_Name"
        FindDatavalue = "b*"
        MainForm.LoadData()
        Assert.Equal(New String() {"alpha", "gamma"}, MainForm.lstItem.Items.Cast(Of String)().ToArray())
        MainForm.lstItem.SelectedItem = "gamma"
        Assert.Equal("bill", Box("txt2").Text)

        ' Find anything matches the value in any field.
        FindDataname = "*"
        FindDatavalue = "ann"
        MainForm.LoadData()
        Assert.Equal(New String() {"beta"}, MainForm.lstItem.Items.Cast(Of String)().ToArray())

        ' The index is rebuilt from every record, whatever the search.
        MainForm.BuildIndexFile()
        Assert.Equal(New String() {"alpha", "beta", "gamma"}, IndexLines())

        ' Tools > Rebuild index mends a damaged index, and the list shows it at once.
        FindDataname = ""
        File.WriteAllLines(Path.Combine(DataFolder, "PASSWORDindex.txt"), New String() {"Bogus Entry", "beta"})
        MainForm.LoadData()
        Using closer As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
            MainForm.mnuRebuildIndex.PerformClick()
        End Using
        Assert.Equal(New String() {"alpha", "beta", "gamma"}, MainForm.lstItem.Items.Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub OpenDatabaseSwitchesFoldersWithTheirPicturesAndLookupLists()
        AddItem("alpha", "alice", "")
        Dim second As String = Path.Combine(DataFolder, "second")
        Directory.CreateDirectory(second)
        File.WriteAllLines(Path.Combine(second, "Category.txt"), New String() {"Travel"})
        aDatabaseDefinitions = New ArrayList
        For Each db As String() In New String()() {New String() {"First", DataFolder & "\"}, New String() {"Second", second & "\"}}
            Dim def As New DatabaseDefinition
            def.Name = db(0)
            def.Path = db(1)
            aDatabaseDefinitions.Add(def)
        Next

        Dim openForm As New frmOpenDB
        openForm.oMainForm2 = MainForm
        openForm.Show()
        openForm.lstItem.SelectedItem = "Second"
        openForm.btnOpen.PerformClick()

        Assert.Equal("Second", CurrentDatabaseName)
        Assert.True(Directory.Exists(Path.Combine(second, "images")))
        Assert.Equal(0, MainForm.lstItem.Items.Count)
        Assert.Contains("Travel", CType(Box("cbo1"), ComboBox).Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub TheWindowSizeIsRememberedBetweenRuns()
        MainForm.WindowState = FormWindowState.Normal
        MainForm.Size = New Drawing.Size(700, 500)
        MainForm.Close()

        Dim nextRun As New frmMain2
        nextRun.BuildControls()
        nextRun.InitialLoad()
        nextRun.Show()
        Assert.Equal(New Drawing.Size(700, 500), nextRun.Size)
        nextRun.Dispose()
    End Sub

End Class
