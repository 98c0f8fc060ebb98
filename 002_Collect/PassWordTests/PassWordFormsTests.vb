Imports System.Data.SQLite
Imports System.Reflection

<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)>

' Pass Word information: its start, Create DB, Add, View, Edit, Delete and Open Site, through the
' forms' default instances as the program joins them, on a database in a folder of its own.
Public Class PassWordFormsTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance works in a new folder under the temp path.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "PassWordTests" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The starting directory is remembered so Dispose can restore it.
    ''' </summary>
    Private ReadOnly StartFolder As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Declared WithEvents so Answerer_Tick can handle its Tick. It runs on the UI thread while
    ''' modal forms are open.
    ''' </summary>
    Private WithEvents Answerer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' Answers hold "YES" or "NO", one for each question alert a test expects, in order.
    ''' </summary>
    Private ReadOnly Answers As New Queue(Of String)
    ''' <summary>
    ''' The alert type of each alert seen, in order.
    ''' </summary>
    Private ReadOnly Alerts As New List(Of String)
    ''' <summary>
    ''' The titles of other modal forms the timer closes.
    ''' </summary>
    Private ReadOnly Messages As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' The database file and opened.log are used by relative path, so the folder is made the
        ' current directory.
        Environment.CurrentDirectory = Folder
        Answerer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer stops first so it does not touch forms as they close. The forms are copied
        ' before closing because closing changes OpenForms. The old directory is restored before
        ' the folder is deleted.
        Answerer.Stop()
        For Each form In Application.OpenForms.Cast(Of Form).ToList()
            form.Close()
        Next
        Environment.CurrentDirectory = StartFolder
        Directory.Delete(Folder, True)
    End Sub

    Private Shared ReadOnly Property Forms As My.MyProject.MyForms
        Get
            ' These are the forms' default instances. A shown form that is closed is disposed, so
            ' after Dispose the next access makes a fresh instance.
            Return My.MyProject.Forms
        End Get
    End Property

    ' Answers the alerts (OK, or the next of Answers for a question) and the message boxes shown.
    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        For Each form In Application.OpenForms.Cast(Of Form).ToList()
            Dim alert = TryCast(form, frmAlert)
            If alert IsNot Nothing AndAlso alert.Visible Then
                ' gvalertType is read as the alert shows, so it gives the kind of each alert.
                Alerts.Add(gvalertType)
                If alert.btnOK.Visible Then
                    alert.btnOK.PerformClick()
                ElseIf Answers.Dequeue() = "YES" Then
                    alert.btnYes.PerformClick()
                Else
                    alert.btnNo.PerformClick()
                End If
            ElseIf alert Is Nothing AndAlso form.Modal Then
                Messages.Add(form.Text)
                form.Close()
            End If
        Next
    End Sub

    Private Shared Function Entries() As List(Of String)
        Dim list As New List(Of String)
        ' Rows are read straight from the database file in PID order and joined with "|", for
        ' example "Example|alice|s3cret|No Entry".
        Using conn As New SQLiteConnection("Data Source=YPWInfo.db;Version=3;")
            conn.Open()
            Using cmd As New SQLiteCommand("SELECT ptWebSite, ptUserName, ptPassword, ptSiteURL FROM PWInfoTable ORDER BY PID", conn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        list.Add(String.Join("|", r(0), r(1), r(2), r(3)))
                    End While
                End Using
            End Using
        End Using
        Return list
    End Function

    Private Shared Sub CreateDatabase()
        Forms.frmStart.Show()
        ' Create opens frmMakeDB, whose button makes the table.
        Forms.frmStart.btnCreate.PerformClick()
        Forms.frmMakeDB.btnMakeDB.PerformClick()
    End Sub

    Private Shared Sub Fill(ByVal site As String, ByVal user As String, ByVal pass As String, ByVal url As String)
        ' Fill neither opens nor closes frmInfoADE; it only sets the four boxes and saves.
        With Forms.frmInfoADE
            .tbWebSite.Text = site
            .tbUserName.Text = user
            .tbPassword.Text = pass
            .tbSiteURL.Text = url
            .btnSave.PerformClick()
        End With
    End Sub

    Private Shared Sub AddEntry(ByVal site As String, ByVal user As String, ByVal pass As String, ByVal url As String)
        Forms.frmStart.btnAdd.PerformClick()
        Fill(site, user, pass, url)
    End Sub

    Private Shared Sub CreateTwoEntries(ByVal firstURL As String)
        CreateDatabase()
        AddEntry("Example", "alice", "s3cret", firstURL)
        AddEntry("Site2", "bob", "pw2", "https://example.org/")
    End Sub

    Private Shared Sub ClickNotes()
        ' The protected Control.OnClick raises the notes box's Click event as a mouse click would.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(Forms.frmInfoADE.rtbNotes, New Object() {EventArgs.Empty})
    End Sub

    ' Types into the notes as the keyboard does, one character message a key.
    Private Shared Sub TypeNotes(ByVal keys As String)
        For Each key As Char In keys
            ' &H102 is WM_CHAR, with the character code in wParam, so the box handles each key as
            ' typed.
            GetType(RichTextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forms.frmInfoADE.rtbNotes,
                New Object() {Message.Create(Forms.frmInfoADE.rtbNotes.Handle, &H102, New IntPtr(AscW(key)), IntPtr.Zero)})
        Next
    End Sub

    ' Clicks a row of the grid that View Data or Open Site shows (-1: the column headers).
    Private Shared Sub ClickRow(ByVal row As Integer)
        ' The column is always 1, and the row is passed as given.
        GetType(frmViewInfo).GetMethod("dgvPWInfo_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(Forms.frmViewInfo, New Object() {Forms.frmViewInfo.dgvPWInfo, New DataGridViewCellEventArgs(1, row)})
    End Sub

    <Fact>
    Public Sub StartShowsCreateDBWithoutADatabaseAndESCExits()
        Dim createOnly As Boolean
        AddHandler Forms.frmStart.Shown,
            Sub()
                ' The check and the ESC keypress (27) run once the start form is shown. Closing
                ' that form ends Application.Run, so the test continues.
                createOnly = Forms.frmStart.btnCreate.Visible And Not Forms.frmStart.btnAdd.Visible
                GetType(Form).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance) _
                    .Invoke(Forms.frmStart, New Object() {New KeyPressEventArgs(ChrW(27))})
            End Sub
        My.MyProject.Application.Run(New String() {})
        Assert.True(createOnly)
    End Sub

    <Fact>
    Public Sub CreateDBMakesTheTableAndTheStartOffersAddData()
        CreateDatabase()
        Assert.Empty(Entries())
        Assert.True(Forms.frmStart.btnAdd.Visible)
        Assert.False(Forms.frmStart.btnCreate.Visible)
    End Sub

    <Fact>
    Public Sub AddAlertsOnEachEmptyFieldInOrderAndTheURLAnswerDecides()
        CreateDatabase()
        Answers.Enqueue("NO")
        Answers.Enqueue("YES")
        Forms.frmStart.btnAdd.PerformClick()
        Fill("", "", "", "")
        Fill("Example", "", "", "")
        Fill("Example", "alice", "", "")
        Fill("Example", "alice", "s3cret", "")
        Assert.Equal("No Entry", Forms.frmInfoADE.tbSiteURL.Text)
        Assert.Empty(Entries())
        Forms.frmInfoADE.btnSave.PerformClick()
        ' Here question 11 is answered YES, which leaves the box empty for the URL and saves
        ' nothing until the next save.
        AddEntry("Site2", "bob", "pw2", "")
        Assert.Equal("", Forms.frmInfoADE.tbSiteURL.Text)
        Forms.frmInfoADE.tbSiteURL.Text = "https://example.org/"
        Forms.frmInfoADE.btnSave.PerformClick()

        Assert.Equal({"1", "2", "3", "11", "11"}, Alerts)
        Assert.Equal({"Example|alice|s3cret|No Entry", "Site2|bob|pw2|https://example.org/"}, Entries())
        Assert.True(Forms.frmStart.Visible)
    End Sub

    <Fact>
    Public Sub ViewDataListsTheEntriesAndOpensTheOneClickedLocked()
        CreateTwoEntries("https://example.com/")
        Forms.frmStart.btnViewData.PerformClick()
        Dim grid = Forms.frmViewInfo.dgvPWInfo
        Assert.Equal({"Example", "Site2"}, {CStr(grid.Rows(0).Cells(1).Value), CStr(grid.Rows(1).Cells(1).Value)})
        Assert.Equal("pw2", CStr(grid.Rows(1).Cells(3).Value))
        ' Clicking the header row gives alert 6, and row 5, past the two rows, gives alert 7.
        ClickRow(-1)
        ClickRow(5)
        Assert.Equal({"6", "7"}, Alerts)

        ClickRow(1)
        With Forms.frmInfoADE
            Assert.Equal({"Site2", "bob", "pw2", "https://example.org/"}, {.tbWebSite.Text, .tbUserName.Text, .tbPassword.Text, .tbSiteURL.Text})
            ' Clicking row 1 opens Site2 with the password read-only and Edit and Delete shown.
            ' Clicking the notes then gives alert 8.
            Assert.True(.tbPassword.ReadOnly)
            Assert.True(.btnEdit.Visible And .btnDelete.Visible)
        End With
        ClickNotes()
        Assert.Equal({"6", "7", "8"}, Alerts)
    End Sub

    <Fact>
    Public Sub EditChecksTheFieldsAndSavesTheChangedEntry()
        CreateTwoEntries("https://example.com/")
        Forms.frmStart.btnViewData.PerformClick()
        ClickRow(0)
        With Forms.frmInfoADE
            .btnEdit.PerformClick()
            ' Edit turns Save into Save Edit. An emptied site gives alert 1 and stores nothing.
            Assert.Equal("Save Edit", .btnSave.Text)
            .tbWebSite.Text = ""
            .btnSave.PerformClick()
            Assert.Equal({"1"}, Alerts)
            .tbWebSite.Text = "Example"
            .tbUserName.Text = "alice2"
            .btnSave.PerformClick()
        End With
        ' Only the user name changed, and the entry keeps its place.
        Assert.Equal({"Example|alice2|s3cret|https://example.com/", "Site2|bob|pw2|https://example.org/"}, Entries())
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheEntryOnlyWhenAnsweredYes()
        CreateTwoEntries("https://example.com/")
        ' Each delete asks question 10. NO keeps both entries, and YES removes Example.
        Answers.Enqueue("NO")
        Answers.Enqueue("YES")
        Forms.frmStart.btnViewData.PerformClick()
        ClickRow(0)
        Forms.frmInfoADE.btnDelete.PerformClick()
        Assert.Equal(2, Entries().Count)
        Forms.frmInfoADE.btnDelete.PerformClick()
        Assert.Equal({"10", "10"}, Alerts)
        Assert.Equal({"Site2|bob|pw2|https://example.org/"}, Entries())
    End Sub

    <Fact>
    Public Sub OpenSiteHandsTheURLToTheShellAndShowsTheEntryViewOnly()
        ' The first entry's URL is "No Entry". Clicking it gives alert 5 and nothing is opened.
        CreateTwoEntries("No Entry")
        Forms.frmStart.btnOpenSite.PerformClick()
        ClickRow(0)
        Assert.Equal({"5"}, Alerts)
        ClickRow(1)

        ' Clicking Site2 hands its URL to the shell, which must show up in opened.log in the
        ' current folder. One modal form titled Pass Word Info is closed, and the entry view is
        ' left without Edit or Delete.
        Assert.Contains("https://example.org/", File.ReadAllText("opened.log"))
        Assert.Equal({"Pass Word Info"}, Messages)
        With Forms.frmInfoADE
            Assert.Equal("bob", .tbUserName.Text)
            Assert.False(.btnEdit.Visible Or .btnDelete.Visible)
        End With
        ClickNotes()
        ' Clicking the notes in this view-only form gives alert 9.
        Assert.Equal({"5", "9"}, Alerts)
    End Sub

    <Fact>
    Public Sub NotesStopAtSixLinesWithTheNotesFullAlert()
        CreateDatabase()
        Forms.frmStart.btnAdd.PerformClick()
        ' Typed in one go, letters break into lines of 50 until the notes hold 300 characters.
        TypeNotes(New String("x"c, 300))
        Assert.True(Forms.frmInfoADE.rtbNotes.ReadOnly)
        ' Five full lines of 50 and a sixth of 44 are expected, with the box read-only and the
        ' notes-full alert 4 shown once.
        Assert.Equal({50, 50, 50, 50, 50, 44}, Forms.frmInfoADE.rtbNotes.Lines.Select(Function(l) l.Length))
        Assert.Equal({"4"}, Alerts)
        Forms.frmInfoADE.btnBack.PerformClick()
        Alerts.Clear()

        Forms.frmStart.btnAdd.PerformClick()
        Forms.frmInfoADE.rtbNotes.Text = "1" & vbLf & "2" & vbLf & "3" & vbLf & "4" & vbLf & "5" & vbLf & "6"
        ' Six lines set directly leave the box writable. Appending a seventh line break makes it
        ' read-only and is taken back, so there are still six lines.
        Assert.False(Forms.frmInfoADE.rtbNotes.ReadOnly)
        Forms.frmInfoADE.rtbNotes.AppendText(vbLf)
        Assert.True(Forms.frmInfoADE.rtbNotes.ReadOnly)
        Assert.Equal(6, Forms.frmInfoADE.rtbNotes.Lines.Count)
        Assert.Equal({"4"}, Alerts)
        Forms.frmInfoADE.btnBack.PerformClick()
        Alerts.Clear()

        ' A line break typed inside full notes is taken back, and the notes stay as they were.
        Forms.frmStart.btnAdd.PerformClick()
        Forms.frmInfoADE.rtbNotes.Text = "1" & vbLf & "2" & vbLf & "3" & vbLf & "4" & vbLf & "5" & vbLf & "6"
        ' The caret is placed after "1", so the Enter typed next falls inside full notes.
        Forms.frmInfoADE.rtbNotes.SelectionStart = 1
        TypeNotes(vbCr)
        Assert.Equal("1" & vbLf & "2" & vbLf & "3" & vbLf & "4" & vbLf & "5" & vbLf & "6", Forms.frmInfoADE.rtbNotes.Text)
        Assert.Equal({"4"}, Alerts)
    End Sub

End Class
