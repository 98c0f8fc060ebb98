Imports System.Data.SQLite

Namespace PassWord
''' <summary>
''' Form for adding one row to PWInfoTable, or viewing, editing and deleting an existing one. The
''' mode comes from gvActionType and the row from gvID. The database path comes from gv_dbName, and
''' each database method opens its own connection for a single statement.
''' </summary>
Public Class frmInfoADE
    Public conn As SQLiteConnection
    Public connStr As String = "Data Source={0};Version=3;"
    Private totLen As Integer
    ''' <summary>
    ''' Holds the notes length measured on the last TextChanged. It is compared with 300 to stop
    ''' further typing.
    ''' </summary>
    Private totCHR As Integer
    ''' <summary>
    ''' Set to "Edit" only by btnEdit_Click. Any other value, including the initial Nothing, makes
    ''' btnSave_Click insert a new row instead of updating.
    ''' </summary>
    Private SorE As String

    ''' <summary>
    ''' Whenever the form loses activation it reactivates itself and stays topmost, so it remains in
    ''' front of other windows until it is closed.
    ''' </summary>
    Public Sub frmInfoADE_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Activate()
        Visible = True
        TopMost = True
        BringToFront()
    End Sub

    ''' <summary>
    ''' "Add" starts with editable, empty fields and no delete or edit buttons. "View" locks the
    ''' fields, hides Save and fills them from the database. Any other gvActionType leaves the
    ''' designer defaults in place.
    ''' </summary>
    Private Sub frmInfoADE_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If gvActionType = "Add" Then
            UNLock()
            btnDelete.Visible = False
            btnEdit.Visible = False
        End If

        If gvActionType = "View" Then
            Lock()
            btnDelete.Visible = True
            btnEdit.Visible = True
            btnSave.Visible = False
            LoadData()
        End If

    End Sub

    Public Sub btnMin_Click(sender As Object, e As EventArgs) Handles btnMin.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Wraps notes at 50 visible characters per line and caps the notes at 6 lines or 300
    ''' characters. For example, typing the 51st character on a line that starts at 0 puts the caret
    ''' at 51. The trimmed length is 51, so a break goes in at 50, and because 50 &lt; 51 the caret
    ''' is restored to 52.
    ''' </summary>
    Private Sub rtbNotes_TextChanged(sender As Object, e As EventArgs) Handles rtbNotes.TextChanged
        Dim MaxLineLength As Integer = 50 ' Adjust this according to your needs
        Dim CurrentPosition As Integer = rtbNotes.SelectionStart
        Dim TypedPosition As Integer = CurrentPosition

        Dim Text As String = rtbNotes.Text
        ' LastIndexOf returns -1 when the caret is on the first line, so adding 1 makes LineStart
        ' 0.
        Dim LineStart As Integer = Text.Substring(0, CurrentPosition).LastIndexOf(vbLf) + 1
        ' Searches from the caret to the end of the text. If no later line feed exists, the line
        ' runs to the end of the text.
        Dim LineEnd As Integer = Text.IndexOf(vbLf, CurrentPosition, Text.Length - CurrentPosition)

        If LineEnd < 0 Then LineEnd = Text.Length

        ' Trim means leading and trailing spaces do not count towards the 50-character limit.
        Dim CurrentLineLength As Integer = (Text.Substring(LineStart, LineEnd - LineStart).Trim.Length)

        If CurrentLineLength > MaxLineLength Then
            Dim InsertPosition As Integer = LineStart + MaxLineLength
            ' Adjust the position depending on where the line break was placed.
            CurrentPosition += If(InsertPosition < CurrentPosition, 1, 0)
            rtbNotes.Select(InsertPosition, 0)
            rtbNotes.SelectedText = vbLf
            rtbNotes.SelectionStart = CurrentPosition
        End If

        ' Measured after any wrap above, so an inserted line feed counts both as a character and
        ' as a new line.
        totCHR = rtbNotes.TextLength
        ' A seventh line, or a length of exactly 300, triggers the limit.
        If (rtbNotes.Lines.Count > 6 Or totCHR = 300) Then
            ' The character just typed is taken back, with any line break it brought.
            rtbNotes.Text = Text.Remove(TypedPosition - 1, 1)
            ' Notes stay read-only after this. Only the F1 handler or UNLock makes them editable
            ' again.
            rtbNotes.ReadOnly = True
            gvalertType = "4"
            Call frmAlert.ShowDialog()
            tbSiteURL.Focus()
        Else

        End If
    End Sub

    ''' <summary>
    ''' Explains why clicking read-only notes does nothing. In Add mode the notes are read-only only
    ''' after the limit is hit. In View mode the message depends on whether Edit is still offered.
    ''' If Edit is offered, the Edit button is highlighted so the user knows where to go.
    ''' </summary>
    Private Sub rtbNotes_Click(sender As Object, e As EventArgs) Handles rtbNotes.Click

        If rtbNotes.ReadOnly = True And gvActionType = "Add" Then
            gvalertType = "4"
            Call frmAlert.ShowDialog()
            rtbNotes.Focus()
        Else
            If rtbNotes.ReadOnly = True And gvActionType = "View" And btnEdit.Visible = True Then
                gvalertType = "8"
                Call frmAlert.ShowDialog()
                btnEdit.FlatStyle = FlatStyle.Flat
                btnEdit.FlatAppearance.BorderColor = Color.Blue
                btnEdit.Focus()

            Else
                If rtbNotes.ReadOnly = True And gvActionType = "View" And btnEdit.Visible = False Then
                    gvalertType = "9"
                    Call frmAlert.ShowDialog()
                Else

                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Reads the row whose PID equals gvID. If several rows matched, the last one read would fill
    ''' the fields. If none match, the fields keep their current text. ToString turns a null column
    ''' into empty text.
    ''' </summary>
    Private Sub LoadData()
        'set connection
        Using conn As New SQLiteConnection(String.Format("Data Source = '{0}';Version=3;", gv_dbName))
            conn.Open()
            Using cmd As New SQLiteCommand("", conn)
                cmd.CommandText = "SELECT * FROM PWInfoTable WHERE PID=" & gvID

                Using r As SQLiteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        tbWebSite.Text = r("ptWebSite").ToString
                        tbUserName.Text = r("ptUserName").ToString
                        tbPassword.Text = r("ptPassword").ToString
                        tbSeqQues.Text = r("ptSeqQues").ToString
                        tbSeqAns.Text = r("ptSeqAns").ToString
                        rtbNotes.Text = r("ptNotes").ToString
                        tbSiteURL.Text = r("ptSiteURL").ToString
                    End While
                End Using
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Switches View into editing. The Save button is relabelled and shown, the fields are
    ''' unlocked, the highlight added by rtbNotes_Click is removed, and SorE routes the next save to
    ''' an update.
    ''' </summary>
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        btnSave.Text = "Save Edit"
        btnSave.Visible = True
        btnEdit.FlatStyle = FlatStyle.Standard
        UNLock()
        tbWebSite.Focus()
        SorE = "Edit"
    End Sub

    ''' <summary>
    ''' Both branches check the same fields in the same order: web site, user name, password, then
    ''' site URL. The first empty one shows an alert, takes focus and stops the save. Only the final
    ''' call differs.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        If SorE = "Edit" Then

            If tbWebSite.Text = "" Then
                gvalertType = "1"
                Call frmAlert.ShowDialog()
                tbWebSite.Focus()
            Else

                If tbUserName.Text = "" Then
                    gvalertType = "2"
                    Call frmAlert.ShowDialog()
                    tbUserName.Focus()

                Else

                    If tbPassword.Text = "" Then
                        gvalertType = "3"
                        Call frmAlert.ShowDialog()
                        tbPassword.Focus()

                    Else

                        ' After the alert, the reply is read from gvRESEdit. "NO" fills in "No
                        ' Entry" and stops, so the user must press Save again. "YES" sends focus
                        ' back to the field. Any other reply falls through and saves the empty
                        ' URL.
                        If tbSiteURL.Text = "" Then
                            gvalertType = "11"
                            Call frmAlert.ShowDialog()
                            If gvRESEdit = "NO" Then
                                tbSiteURL.Text = "No Entry"
                                Exit Sub
                            End If
                            If gvRESEdit = "YES" Then
                                tbSiteURL.Focus()
                                Exit Sub
                            End If
                        End If
                        UpdateSiteData()


                    End If
                End If
            End If

        Else
            If tbWebSite.Text = "" Then
                gvalertType = "1"
                Call frmAlert.ShowDialog()
                tbWebSite.Focus()
            Else

                If tbUserName.Text = "" Then
                    gvalertType = "2"
                    Call frmAlert.ShowDialog()
                    tbUserName.Focus()

                Else

                    If tbPassword.Text = "" Then
                        gvalertType = "3"
                        Call frmAlert.ShowDialog()
                        tbPassword.Focus()

                    Else

                        If tbSiteURL.Text = "" Then
                            gvalertType = "11"
                            Call frmAlert.ShowDialog()
                            If gvRESEdit = "NO" Then
                                tbSiteURL.Text = "No Entry"
                                Exit Sub
                            End If
                            If gvRESEdit = "YES" Then
                                tbSiteURL.Focus()
                                Exit Sub
                            End If
                        End If
                        insertSiteData()

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes all seven fields back to the row for gvID. Every field except the notes is trimmed,
    ''' so the notes keep their line breaks and spacing. The form then closes and returns to
    ''' frmStart, so the caller never sees this form again after a save.
    ''' </summary>
    Public Sub UpdateSiteData()

        Using conn As New SQLiteConnection(String.Format("Data Source = '{0}';Version=3;", gv_dbName))
            conn.Open()
            Using cmd As New SQLiteCommand()
                cmd.Connection = conn
                ' The row is chosen by gvID written into the statement text. The field values go
                ' in as parameters, so quotes in user text cannot break the statement.
                cmd.CommandText = "UPDATE PWInfoTable SET ptWebSite = @ptWebSite, ptUserName = @ptUserName, ptPassword = @ptPassword, ptSeqQues = @ptSeqQues, ptSeqAns = @ptSeqAns, ptNotes = @ptNotes, ptSiteURL = @ptSiteURL WHERE PID =" & gvID
                cmd.Parameters.Add("@ptWebSite", DbType.String).Value = tbWebSite.Text.Trim
                cmd.Parameters.Add("@ptUserName", DbType.String).Value = tbUserName.Text.Trim
                cmd.Parameters.Add("@ptPassword", DbType.String).Value = tbPassword.Text.Trim
                cmd.Parameters.Add("@ptSeqQues", DbType.String).Value = tbSeqQues.Text.Trim
                cmd.Parameters.Add("@ptSeqAns", DbType.String).Value = tbSeqAns.Text.Trim
                cmd.Parameters.Add("@ptNotes", DbType.String).Value = rtbNotes.Text
                cmd.Parameters.Add("@ptSiteURL", DbType.String).Value = tbSiteURL.Text.Trim
                cmd.Parameters.Add("@PID", DbType.String).Value = gvID
                cmd.ExecuteNonQuery()
            End Using
        End Using

        frmStart.Show()
        Me.Close()

    End Sub
    ''' <summary>
    ''' Adds a new row with the same seven fields and trimming rules as UpdateSiteData. No PID is
    ''' supplied, so its value is left to the table. The form then returns to frmStart.
    ''' </summary>
    Private Sub insertSiteData()

        Using conn As New SQLiteConnection(String.Format("Data Source = '{0}';Version=3;", gv_dbName))
            conn.Open()
            Using cmd As New SQLiteCommand()
                cmd.Connection = conn
                cmd.CommandText = "INSERT INTO PWInfoTable (ptWebSite,ptUserName,ptPassword,ptSeqQues,ptSeqAns,ptNotes,ptSiteURL) VALUES (@ptWebSite,@ptUserName,@ptPassword,@ptSeqQues,@ptSeqAns,@ptNotes,@ptSiteURL)"
                cmd.Parameters.Add("@ptWebSite", DbType.String).Value = tbWebSite.Text.Trim
                cmd.Parameters.Add("@ptUserName", DbType.String).Value = tbUserName.Text.Trim
                cmd.Parameters.Add("@ptPassword", DbType.String).Value = tbPassword.Text.Trim
                cmd.Parameters.Add("@ptSeqQues", DbType.String).Value = tbSeqQues.Text.Trim
                cmd.Parameters.Add("@ptSeqAns", DbType.String).Value = tbSeqAns.Text.Trim
                cmd.Parameters.Add("@ptNotes", DbType.String).Value = rtbNotes.Text
                cmd.Parameters.Add("@ptSiteURL", DbType.String).Value = tbSiteURL.Text.Trim
                cmd.ExecuteNonQuery()
            End Using
        End Using

        frmStart.Show()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, with the answer read from gvRESDelete after the modal alert closes.
    ''' Only "YES" deletes. "NO" moves focus to Back, and any other reply does nothing.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        gvalertType = "10"
        Call frmAlert.ShowDialog()
        If gvRESDelete = "NO" Then
            btnBack.Focus()
            Exit Sub
        End If
        If gvRESDelete = "YES" Then
            DeleteSiteData()
        End If
    End Sub
    ''' <summary>
    ''' Removes the row for gvID, then returns to frmStart and closes this form.
    ''' </summary>
    Private Sub DeleteSiteData()
        Using conn As New SQLiteConnection(String.Format("Data Source = '{0}';Version=3;", gv_dbName))
            conn.Open()
            Using cmd As New SQLiteCommand()
                cmd.Connection = conn
                cmd.CommandText = "DELETE FROM PWInfoTable WHERE PID =" & gvID
                cmd.ExecuteNonQuery()
            End Using
        End Using
        frmStart.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Makes every data field read-only and removes it from the tab order. The background is forced
    ''' to white, so locked fields look the same as editable ones instead of taking the grey
    ''' read-only colour.
    ''' </summary>
    Private Sub Lock()

        tbWebSite.ReadOnly = True
        tbWebSite.BackColor = Color.White
        tbWebSite.TabStop = False
        tbUserName.ReadOnly = True
        tbUserName.BackColor = Color.White
        tbUserName.TabStop = False
        tbPassword.ReadOnly = True
        tbPassword.BackColor = Color.White
        tbPassword.TabStop = False
        tbSeqQues.ReadOnly = True
        tbSeqQues.BackColor = Color.White
        tbSeqQues.TabStop = False
        tbSeqAns.ReadOnly = True
        tbSeqAns.BackColor = Color.White
        tbSeqAns.TabStop = False
        rtbNotes.ReadOnly = True
        rtbNotes.BackColor = Color.White
        rtbNotes.TabStop = False
        tbSiteURL.ReadOnly = True
        tbSiteURL.BackColor = Color.White
        tbSiteURL.TabStop = False

    End Sub
    ''' <summary>
    ''' Reverses Lock for all seven fields, except the background, which stays white as Lock set it.
    ''' </summary>
    Private Sub UNLock()
        tbWebSite.ReadOnly = False
        tbWebSite.TabStop = True
        tbUserName.ReadOnly = False
        tbUserName.TabStop = True
        tbPassword.ReadOnly = False
        tbPassword.TabStop = True
        tbSeqQues.ReadOnly = False
        tbSeqQues.TabStop = True
        tbSeqAns.ReadOnly = False
        tbSeqAns.TabStop = True
        rtbNotes.ReadOnly = False
        rtbNotes.TabStop = True
        tbSiteURL.ReadOnly = False
        tbSiteURL.TabStop = True
    End Sub
    ''' <summary>
    ''' F1 makes the notes editable again and puts the caret at the end. This is the only way back
    ''' after the length limit set them read-only. It does not check the mode, so it also opens the
    ''' notes in View mode.
    ''' </summary>
    Private Sub frmInfoADE_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            rtbNotes.ReadOnly = False
            rtbNotes.Select(rtbNotes.Text.Length, 0)
            rtbNotes.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Leaves without saving: frmStart is shown and this form is closed, discarding any unsaved
    ''' edits.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        frmStart.Show()
        Me.Close()
    End Sub

End Class
End Namespace
