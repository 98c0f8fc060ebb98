Imports System.ComponentModel
Imports System.Data.SQLite
Namespace PassWord
Public Class frmViewInfo
    Private selRow As Integer
    Private webPage As String
    Private Sub frmViewInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'View PwInfoADE Information
        styleDGV()          'setup ViewData Grid
        viewSearches()      'Load PwInfoADE Information
        If gvActionType = "View" Then
            lblInfo.Text = "View Pass Word Information ONLY"
        ElseIf gvActionType = "Open" Then
            lblInfo.ForeColor = Color.Black
            Me.BackColor = Color.DarkGray
            btnBack.BackColor = SystemColors.Control
            lblInfo.Text = "Navigate to the WebSite"
        End If

    End Sub
    'View Detail of Selected PwInfo Entry
    Private Sub dgvPWInfo_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPWInfo.CellClick

        selRow = e.RowIndex                     'Save the Selected Datagrid Row
        If e.RowIndex = -1 Then
            gvalertType = "6"
            frmAlert.ShowDialog()           'Row Selected Outside Data

        Else
            Dim selectedRow As DataGridViewRow
            selectedRow = dgvPWInfo.Rows(e.RowIndex)        'Selected Row Object


            If selectedRow.Cells(2).Value Is Nothing Then   'Row Selected with No Data in row
                gvalertType = "7"
                frmAlert.ShowDialog()

            Else            'Row Selected with Data
                If gvActionType = "View" Then
                    'Selected Data for Total display
                    gvID = CInt(selectedRow.Cells(0).Value.ToString)     'ID is embedded NOT DISPLAYED - assigned to VarModule, so can be accessed by all forms

                    frmInfoADE.Show()           'Display PwInfoADE Information in frmInfoADE
                    Me.Close()
                ElseIf gvActionType = "Open" Then

                    webPage = selectedRow.Cells(4).Value.ToString

                    If webPage = "No Entry" Then
                        gvalertType = "5"
                        frmAlert.ShowDialog()
                        Exit Sub
                    Else
                        Try
                            Diagnostics.Process.Start(webPage)      'Open WebPage for selected Application
                        Catch ex As ComponentModel.Win32Exception
                            Diagnostics.Process.Start("xdg-open", """" & webPage & """")    'Mono can not open a URL: the desktop's opener does
                        End Try

                        gvActionType = "View"
                        gvID = CInt(selectedRow.Cells(0).Value.ToString)        'ID is embedded NOT DISPLAYED - assigned to VarModule, so can be accessed by all forms

                        frmInfoADE.Show()                       'Open PwInfoADE Information for viewing
                        frmInfoADE.TopMost = True               'Keep this form on TOP
                        Me.Close()                              'Close ViewInfo
                    End If
                End If

                If webPage <> "" Then
                    MsgBox("Click OK to Procede", vbInformation, "Pass Word Info")
                    frmInfoADE.TopMost = False
                    frmInfoADE.btnEdit.Visible = False
                    frmInfoADE.btnDelete.Visible = False
                End If
            End If
        End If

    End Sub
    Private Sub styleDGV()                  'Change Font, Color, column size in Data grid
        Dim columnWidth As Integer          'Width of each column

        dgvPWInfo.DefaultCellStyle.Font = New Font("Times New Roman", 13, FontStyle.Bold)

        dgvPWInfo.ColumnCount = 5           'Set Grid for 5 columns
        'Column widths

        dgvPWInfo.Columns(0).Width = 70
        dgvPWInfo.Columns(1).Width = 350
        dgvPWInfo.Columns(2).Width = 350
        dgvPWInfo.Columns(3).Width = 200
        dgvPWInfo.Columns(4).Width = 400
        dgvPWInfo.ColumnHeadersHeight = 10

        dgvPWInfo.ColumnHeadersDefaultCellStyle.Font = New Font("Sans Serif", 12, FontStyle.Bold)
        dgvPWInfo.ColumnHeadersDefaultCellStyle.ForeColor = Color.Blue
        dgvPWInfo.DefaultCellStyle.BackColor = Color.LightGoldenrodYellow

        'Display column name
        dgvPWInfo.Columns(0).Name = "ID"
        dgvPWInfo.Columns(1).Name = "Web Site Name"
        dgvPWInfo.Columns(2).Name = "User Name"
        dgvPWInfo.Columns(3).Name = "Password"
        dgvPWInfo.Columns(4).Name = "SiteURL"

        'turn off sorting for all columns
        dgvPWInfo.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        dgvPWInfo.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        dgvPWInfo.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        dgvPWInfo.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        dgvPWInfo.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable

    End Sub
    'Load all NON empty PwInfoADE into the Grid for view
    Private Sub viewSearches()
        Dim strSQL As String                                    'SQL String
        Dim pid As Integer                                      'PwInfoADE ID
        Dim siteName As String
        Dim userName As String
        Dim password As String
        Dim siteURL As String

        'Loops and counts
        Dim i As Integer                                        'Loop Counter
        Dim blankRows As Integer                                'Number of blank rows to add
        Dim rowLines As Integer                                 'Number of DataGrid Entries

        'Create connection: Note the Quotes - Dispose of the connection object when done
        Using conn As New SQLiteConnection(String.Format("Data Source = '{0}';Version=3;", gv_dbName))
            'Open connection - FileStream
            conn.Open()

            'Create the command object
            Using command As New SQLiteCommand("", conn)

                'Create SQL Command Text
                strSQL = "SELECT * FROM PWInfoTable"

                command.CommandText = strSQL                    'Assign the command text

                rowLines = 0                                    'Initialize number of DataGrid Entries
                Using reader As SQLiteDataReader = command.ExecuteReader()    'Execute command

                    While reader.Read()                             'While PwInfoADE Exists
                        'Get PwInfoADE Colum data
                        pid = reader("PID")
                        siteName = reader("ptWebSite").ToString
                        userName = reader("ptUserName").ToString
                        password = reader("ptPassword").ToString
                        siteURL = reader("ptSiteURL").ToString

                        'Add PwInfo Colum data to Data Grid
                        dgvPWInfo.Rows.Add(pid, siteName, userName, password, siteURL)

                        rowLines = rowLines + 1                      'Accumulator for number of DataGrid Entries 

                    End While

                    'sort the PwInfoADEs by sequence number
                    dgvPWInfo.Sort(dgvPWInfo.Columns(0), ListSortDirection.Ascending)
                    dgvPWInfo.Rows(0).Cells(0).Selected = True
                End Using

                'Add line(s) if less than 15 (Short Grid)
                If rowLines <= 15 Then
                    blankRows = 15 - rowLines
                    For i = 1 To blankRows
                        'add blank row
                        dgvPWInfo.Rows.Add(" ")
                    Next
                End If
            End Using
        End Using

    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        frmStart.Show()             'show start up menu
        Me.Close()                  'close view screen

    End Sub

End Class
End Namespace
