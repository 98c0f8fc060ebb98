Imports System.Reflection

' The record, navigation, find and index jobs, driven through the main window's own toolbar on a
' database in a folder of its own.
Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly MainForm As frmMain2
    ''' <summary>
    ''' Each instance gets a folder of its own under the temp path. The "N" format writes the Guid
    ''' as 32 hex digits with no hyphens, so two instances never share a data file.
    ''' </summary>
    Private ReadOnly DataFolder As String

    ''' <summary>
    ''' The program keeps its state in shared module variables, which outlive a single test. So
    ''' every global the window reads is reset here before the window is built.
    ''' </summary>
    Public Sub New()
        DataFolder = Path.Combine(Path.GetTempPath(), "CollectTests" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(DataFolder, "images"))
        ' The path is stored with a trailing backslash, the same form the database definitions
        ' take in OpenDatabaseSwitchesFoldersWithTheirPicturesAndLookupLists.
        CurrentDatabasePath = DataFolder & "\"
        CollectionType = "PASSWORD"
        aFieldDefinitions = New ArrayList
        aReportDefinitions = New ArrayList
        aSetupReportDefinitions = New ArrayList
        aSelectedValues = New ArrayList
        aBitmap = New ArrayList
        ' Empty find name and value mean no search, so LoadData lists every record.
        ' ASearchFiltersTheListAndEachFoundItemShowsItself relies on this when it sets
        ' FindDataname back to "".
        FindDataname = ""
        FindDatavalue = ""
        TrialExpired = False
        ' This parses the definition for CollectionType into the field and report lists. It must
        ' run before BuildControls, which builds the boxes from those lists, as ModMainTests
        ' checks.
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

    ''' <summary>
    ''' The search globals are cleared so that a test which set them cannot filter the next test's
    ''' list. The window is disposed before the folder is deleted recursively, together with its
    ''' images and data.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        FindDataname = ""
        FindDatavalue = ""
        MainForm.Dispose()
        Directory.Delete(DataFolder, True)
    End Sub

    ''' <summary>
    ''' Finds the toolbar button by its Tag and calls the window's private ToolBar1_ButtonClick by
    ''' reflection, with event arguments built from that button. An unknown tag throws
    ''' ArgumentException carrying the tag, so a mistyped tag fails the test instead of doing
    ''' nothing.
    ''' </summary>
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
        ' Boxes are named by a type prefix plus the field's index in the definition. For example
        ' txt0 is Site, cbo1 Category, txt2 User_Name, txt8 Annual_Fee, chk9 Active and txt11 or
        ' pic11 Logo.
        Return MainForm.pnlWork.Controls(asName)
    End Function

    ''' <summary>
    ''' Fields other than the three given are left as the add page set them.
    ''' </summary>
    Private Sub AddItem(ByVal asSite As String, ByVal asUser As String, ByVal asFee As String)
        Click("add")
        Box("txt0").Text = asSite
        Box("txt2").Text = asUser
        Box("txt8").Text = asFee
        Click("save")
    End Sub

    Private Function DataFile() As String
        ' The data file is named after the collection type, so it is PASSWORDdata.txt in the
        ' database folder.
        Return File.ReadAllText(Path.Combine(DataFolder, "PASSWORDdata.txt"))
    End Function

    Private Sub WriteDataFile(ByVal asText As String)
        File.WriteAllText(Path.Combine(DataFolder, "PASSWORDdata.txt"), asText)
    End Sub

    ' Runs the action while a timer closes each message box or dialog it opens; returns their titles.
    Private Shared Function ClosingDialogs(ByVal action As Action) As List(Of String)
        Dim titles As New List(Of String)
        ' This is a Windows Forms timer, so Tick runs on the UI thread's message loop. A modal
        ' dialog keeps that loop running, so the tick fires while action is blocked in ShowDialog.
        ' Disposing the timer at the end of Using stops any further ticks. Titles are collected in
        ' the order the dialogs are closed.
        Using closer As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler closer.Tick, Sub()
                                        ' The open forms are copied with ToList first, because
                                        ' closing a form changes Application.OpenForms during the
                                        ' loop. Only modal forms are closed, so the main window
                                        ' stays open.
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal).ToList()
                                            titles.Add(f.Text)
                                            f.Close()
                                        Next
                                    End Sub
            action()
        End Using
        Return titles
    End Function

    ' Gives the first record the picture logo.png in the images folder and shows it.
    Private Sub GiveAlphaALogo()
        ' A blank 4 by 4 bitmap is enough, since only a readable PNG file is needed.
        Using logo As New Drawing.Bitmap(4, 4)
            logo.Save(Path.Combine(DataFolder, "images", "logo.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        ' Every empty "Logo=" in the file gets the name. This is used while alpha is the only
        ' record.
        WriteDataFile(DataFile().Replace("Logo=", "Logo=logo.png"))
        ' LoadData rereads the edited file, and selecting alpha afterwards shows its new Logo
        ' value.
        MainForm.LoadData()
        MainForm.lstItem.SelectedItem = "alpha"
    End Sub

    Private Sub HandlePicture(ByVal asHandler As String)
        ' Calls the named private handler by reflection with pic11 as the sender and empty event
        ' arguments, as an event on that picture box would.
        GetType(frmMain2).GetMethod(asHandler, BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(MainForm, New Object() {Box("pic11"), EventArgs.Empty})
    End Sub

    Private Function IndexLines() As String()
        ' The index holds one item name per line, and the tests expect the names in list order.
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
        ' Saving the copy as gamma must leave the original alpha record in the file.
        Assert.Contains("Site=alpha" & vbCrLf, DataFile())

        ' A cancelled edit shows the stored values again and changes nothing.
        MainForm.lstItem.SelectedItem = "beta"
        Click("edit")
        Box("txt2").Text = "mallory"
        Click("cancel")
        Assert.Equal("bob", Box("txt2").Text)
        ' Saving straight after the cancel shows the cancelled text was kept nowhere. The index
        ' keeps three lines, so saving an edit adds no entry.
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
        ' The renamed item takes the old one's place in the list, and neither the data file nor
        ' the index keeps beta.
        Assert.Equal(New String() {"alpha", "charlie", "delta"}, MainForm.lstItem.Items.Cast(Of String)().ToArray())
        Assert.DoesNotContain("Site=beta", DataFile())
        Assert.Contains("charlie", IndexLines())

        ' The toolbar walks the list: first goes to alpha (alice), next to charlie (carol), last
        ' to delta (dave), and prev back to charlie.
        Click("first")
        Assert.Equal("alice", Box("txt2").Text)
        Click("next")
        Assert.Equal("carol", Box("txt2").Text)
        Click("last")
        Assert.Equal("dave", Box("txt2").Text)
        Click("prev")
        Assert.Equal("charlie", Box("txt0").Text)

        ' When the stored record cannot be replaced, the edit stays on the page to be saved again.
        Click("edit")
        Box("txt2").Text = "dan"
        ' Renaming the stored record behind the window's back means the edited record is no longer
        ' found under its old name.
        WriteDataFile(DataFile().Replace("Site=charlie", "Site=other"))
        ' Exactly one dialog, titled Info, is expected. Afterwards the status panel still reads
        ' EDIT and ChangesMade is still True, so the edit can be saved again.
        Assert.Equal({"Info"}, ClosingDialogs(Sub() Click("save")))
        Assert.Equal("EDIT", MainForm.StatusBarPanel3.Text)
        Assert.True(ChangesMade)
    End Sub

    <Fact>
    Public Sub AfterSetupItemsTheItemStillShowsItsLookupValue()
        ' Lookup lists are files named after the field, inside the database folder.
        File.WriteAllLines(Path.Combine(DataFolder, "Category.txt"), New String() {"Bank", "Mail"})
        MainForm.RepopulateCombo("Category", False)
        Click("add")
        Box("txt0").Text = "alpha"
        Box("cbo1").Text = "Bank"
        Click("save")

        ' As Setup Items does when its list dialog closes.
        File.AppendAllText(Path.Combine(DataFolder, "Category.txt"), "Shop" & vbCrLf)
        ' Repopulating with True, as after the setup dialog, must keep Bank shown in cbo1 while
        ' the combo also offers Shop.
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
        ' The "*" wildcard makes "b*" match bob and bill but not ann.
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

        ' A search that matches nothing before the end of the file finds no record.
        DataFileOpenRead()
        Assert.False(DataFileReadRecord(New DataRecord, "User_Name", "zed"))
        DataFileClose()

        ' The index is rebuilt from every record, whatever the search.
        MainForm.BuildIndexFile()
        Assert.Equal(New String() {"alpha", "beta", "gamma"}, IndexLines())

        ' Tools > Rebuild index mends a damaged index, and the list shows it at once.
        FindDataname = ""
        ' The damaged index has one entry with no record behind it and lacks alpha and gamma.
        File.WriteAllLines(Path.Combine(DataFolder, "PASSWORDindex.txt"), New String() {"Bogus Entry", "beta"})
        MainForm.LoadData()
        ' The rebuild's dialogs are closed, and the list must then show all three records with no
        ' further reload.
        ClosingDialogs(Sub() MainForm.mnuRebuildIndex.PerformClick())
        Assert.Equal(New String() {"alpha", "beta", "gamma"}, MainForm.lstItem.Items.Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub OpenDatabaseSwitchesFoldersWithTheirPicturesAndLookupLists()
        AddItem("alpha", "alice", "")
        Dim second As String = Path.Combine(DataFolder, "second")
        Directory.CreateDirectory(second)
        File.WriteAllLines(Path.Combine(second, "Category.txt"), New String() {"Travel"})
        ' The two definitions use paths with a trailing backslash, like CurrentDatabasePath.
        aDatabaseDefinitions = New ArrayList
        For Each db As String() In New String()() {New String() {"First", DataFolder & "\"}, New String() {"Second", second & "\"}}
            Dim def As New DatabaseDefinition
            def.Name = db(0)
            def.Path = db(1)
            aDatabaseDefinitions.Add(def)
        Next

        Dim openForm As New frmOpenDB
        ' The open form is given the main window so it can reload the window for the chosen
        ' database.
        openForm.oMainForm2 = MainForm
        openForm.Show()
        openForm.lstItem.SelectedItem = "Second"
        openForm.btnOpen.PerformClick()

        Assert.Equal("Second", CurrentDatabaseName)
        ' Opening creates the images folder in the second database. The list is empty, and cbo1
        ' takes its items from the second folder's Category.txt.
        Assert.True(Directory.Exists(Path.Combine(second, "images")))
        Assert.Equal(0, MainForm.lstItem.Items.Count)
        Assert.Contains("Travel", CType(Box("cbo1"), ComboBox).Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub APictureStaysWhenItsDialogIsCancelledAndIsZoomedAndCopiedWithItsRecord()
        AddItem("alpha", "alice", "")
        GiveAlphaALogo()

        ' A file picked earlier is not taken again when the dialog is cancelled.
        Click("edit")
        ' The preset FileName stands for a file picked earlier. ClosingDialogs closes the dialog
        ' as a cancel would, so Logo must keep logo.png and ChangesMade must stay False.
        MainForm.OpenFileDialog1.FileName = Path.Combine(DataFolder, "images", "logo.png")
        ClosingDialogs(Sub() HandlePicture("ProcessLookupImageButton"))
        Assert.Equal("logo.png", Box("txt11").Text)
        Assert.False(ChangesMade)
        Click("cancel")

        ' With no item selected, zooming is still expected to open one dialog, titled with the
        ' picture's file name.
        MainForm.lstItem.SelectedIndex = -1
        Assert.Equal({"logo.png"}, ClosingDialogs(Sub() HandlePicture("ProcessZoomPictureBox")))

        ' The copy's picture is a temp file in the images folder, named as a newly picked one is.
        MainForm.lstItem.SelectedItem = "alpha"
        Click("copy")
        ' The copy's picture box holds the temp file name, not logo.png.
        Assert.Equal("1tempimage.tmp", Box("txt11").Text)
    End Sub

    <Fact>
    Public Sub AListThatCannotBeSeededStillGetsItsBoxAndTheFieldsAfterIt()
        ' The default list lives beside the executable, outside DataFolder, which is why the
        ' Finally block deletes it.
        Dim defaultList As String = Path.Combine(StripBackSlash(PathName(Application.ExecutablePath)), "Category.default")
        File.WriteAllText(defaultList, "Bank")
        ' The database's folder is gone, so the default list cannot be copied there.
        CurrentDatabasePath = Path.Combine(DataFolder, "gone") & "\"
        Dim nextRun As New frmMain2
        Try
            ' One Error dialog is expected. cbo1 must still be a ComboBox, and chk9, a field built
            ' after it, must still exist.
            Assert.Equal({"Error"}, ClosingDialogs(Sub() nextRun.BuildControls()))
            Assert.IsType(Of ComboBox)(nextRun.pnlWork.Controls("cbo1"))
            Assert.IsType(Of CheckBox)(nextRun.pnlWork.Controls("chk9"))
        Finally
            File.Delete(defaultList)
            nextRun.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ANewMultipleChoiceListShowsTheValuesAlreadyChosen()
        ' Values already chosen are given as one string separated by comma and space.
        Dim lookup As New frmMultiSelectLookup With {.DataName = "Tags", .SelectedItems = "red, blue"}
        lookup.Show()
        ' CheckedItems come in the list's own order, so blue comes before red whatever order the
        ' string gave.
        Assert.Equal({"blue", "red"}, lookup.chklstItem.CheckedItems.Cast(Of String)())
        lookup.Dispose()
    End Sub

    <Fact>
    Public Sub TheZoomWindowFitsATallPictureAndLetsGoOfTheLastOne()
        Using tall As New Drawing.Bitmap(20, 40)
            tall.Save(Path.Combine(DataFolder, "images", "tall.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The picture is 20 by 40, twice as tall as it is wide, inside an 800 by 400 window.
        Dim zoom As New frmZoomImage With {.Filename = "tall.png", .Width = 800, .Height = 400}
        zoom.Show()
        zoom.DrawImage()
        Dim first As Drawing.Image = zoom.PictureBox1.Image
        ' Changing the width redraws the picture. It must then fit inside the panel and keep its
        ' height at twice its width, give or take 1 for rounding.
        zoom.Width = 900
        Assert.InRange(zoom.PictureBox1.Bottom, 1, zoom.Panel1.Height)
        Assert.InRange(zoom.PictureBox1.Height - 2 * zoom.PictureBox1.Width, -1, 1)
        ' Reading Width from a disposed GDI+ image throws ArgumentException, so this checks the
        ' first image was disposed when the picture was drawn again.
        Assert.Throws(Of ArgumentException)(Function() first.Width)
        zoom.Close()
    End Sub

    <Fact>
    Public Sub DeleteKeepsTheOtherRecordsWithoutAnIndexFile()
        AddItem("alpha", "alice", "")
        AddItem("beta", "bob", "")
        File.Delete(Path.Combine(DataFolder, "PASSWORDindex.txt"))
        ' With the index file deleted, DataFileDelete must still report True and remove only the
        ' alpha record.
        Assert.True(DataFileDelete("Site", "alpha", False))
        Assert.DoesNotContain("Site=alpha", DataFile())
        Assert.Contains("Site=beta", DataFile())
    End Sub

    <Fact>
    Public Sub BackupAndRestoreThatStopAtAFailedCopyAreNotCalledComplete()
        AddItem("alpha", "alice", "")
        ' The definitions file is placed inside DataFolder, so it goes when the folder is deleted.
        DatabaseDefinitionFile = Path.Combine(DataFolder, "PASSWORDdatabases.def")
        aDatabaseDefinitions = New ArrayList
        ' A file stands where the backup's images folder should go.
        Dim target As String = Path.Combine(DataFolder, "backup")
        Directory.CreateDirectory(target)
        ' A file named images stops a folder of that name being made in the backup target.
        File.WriteAllText(Path.Combine(target, "images"), "")
        Dim backup As New frmBackup
        backup.Show()
        backup.txtPath.Text = target
        Assert.Equal({"Error"}, ClosingDialogs(Sub() backup.btnBackup.PerformClick()))
        ' The data file was copied before the failed step, yet the only dialog is Error.
        Assert.True(File.Exists(Path.Combine(target, "PASSWORDdata.txt")))

        ' And where the database's own images folder should be.
        Directory.Delete(Path.Combine(DataFolder, "images"))
        File.WriteAllText(Path.Combine(DataFolder, "images"), "")
        ' Restore is given the main window.
        Dim restore As New frmRestore With {.ofrmMain2 = MainForm}
        restore.Show()
        restore.txtPath.Text = target
        Assert.Equal({"Error"}, ClosingDialogs(Sub() restore.btnRestore.PerformClick()))
    End Sub

    <Fact>
    Public Sub ADetailedReportPrintsTheLastRecord()
        AddItem("alpha", "alice", "")
        AddItem("beta", "bob", "")
        ' The file may end right after the last record.
        WriteDataFile(DataFile().TrimEnd())
        ' The pages are drawn as the preview draws them, one call of the report's page handler each.
        Dim printPage As MethodInfo = GetType(frmMain2).Assembly.GetType("Collect.modReport") _
            .GetMethod("pd_PrintDrawPageDetailed", BindingFlags.NonPublic Or BindingFlags.Static)
        ' Pages are counted by the test, one per call of the page handler.
        Dim pages As Integer
        Dim preview As New PrintPreviewDialog
        AddHandler preview.Shown, Sub()
                                      ' Pages are drawn on an 850 by 1100 bitmap, the same size
                                      ' for page and margin bounds. The loop repeats while the
                                      ' handler sets HasMorePages. The cap of 10 ends the loop if
                                      ' it never does, and closing the preview lets DetailedReport
                                      ' return.
                                      Using page As New Drawing.Bitmap(850, 1100), g As Drawing.Graphics = Drawing.Graphics.FromImage(page)
                                          Dim ev As Drawing.Printing.PrintPageEventArgs
                                          Do
                                              ev = New Drawing.Printing.PrintPageEventArgs(g, New Drawing.Rectangle(0, 0, 850, 1100), New Drawing.Rectangle(0, 0, 850, 1100), Nothing)
                                              printPage.Invoke(Nothing, New Object() {Nothing, ev})
                                              pages += 1
                                          Loop While ev.HasMorePages AndAlso pages < 10
                                      End Using
                                      preview.Close()
                                  End Sub
        DetailedReport(preview)
        ' Two records are expected to give two pages, so the last record is printed even though
        ' the file ends right after it.
        Assert.Equal(2, pages)
    End Sub

    <Fact>
    Public Sub TheWindowSizeIsRememberedBetweenRuns()
        ' The window is set to Normal so the size applies. Closing it stores the size, which the
        ' next window's InitialLoad must bring back.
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
