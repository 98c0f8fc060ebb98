Imports System.IO
Imports System.Data.SQLite

Namespace PassWord
Public Class frmMakeDB
    Public conn As SQLiteConnection                                                 'SQLite Connection
    Public connStr As String = "Data Source={0};Version=3;"                         'Connection string
    Private Sub frmMakeDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Show the Application PwInfoADE Message
        Dim tbData As String
        tbData = vbCrLf & "Click CREATE to make the Database" & vbCrLf & "and make the Database Tables"
        tbMessage.Text = tbData
        connStr = String.Format(connStr, gv_dbName)         'SQLite connection String

    End Sub

    Private Sub btnMakeDB_Click(sender As Object, e As EventArgs) Handles btnMakeDB.Click
        makeDB()
        makeTable()
        'display PwInfoADE Start form
        frmStart.Show()
        Me.Close()
    End Sub
    Public Sub makeDB()                                    ' Call SQLmakeDB  to create Database file
        If Not My.Computer.FileSystem.FileExists(gv_dbName) Then           'If PwInfoADE.db does not exists
            Try
                'SQLite connection instance of SQliteConnection class
                'SQLite Data Source string with database name
                conn = New SQLiteConnection(String.Format("Data Source = '{0}';Version=3;", gv_dbName))

                'Establish the SQLite connection
                conn.Open()
                conn.Close()

            Catch ex As Exception
                'System error message
                MsgBox("Make DB Failed")
            End Try
        End If
    End Sub
    Public Sub makeTable()                               ' Create the SQlite table
        Dim query As String = String.Empty                ' Initialize query
        Dim tbName As String
        query = "CREATE TABLE IF NOT EXISTS PWInfoTable(
                        PID INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT,
                        ptWebSite TEXT,
                        ptUserName TEXT,
                        ptPassword TEXT,
                        ptSeqQues TEXT,
                        ptSeqAns TEXT,
                        ptNotes TEXT,
                        ptSiteURL TEXT)"         'create query text string

        'PwInfoADE SQLite Table Name
        tbName = "PWInfoTable"
        If Not My.Computer.FileSystem.FileExists(tbName) Then
            Try     'Write PwInfoADE Table

                'Dispose of connection object after query created

                Using conn As SQLiteConnection = New SQLiteConnection(connStr)
                    conn.Open()

                    'Dispose of command object after statement created
                    Using cmd As SQLiteCommand = New SQLiteCommand(query, conn)
                        cmd.ExecuteNonQuery()   ' Write PwInfoADE Table


                    End Using 'Command object
                End Using 'Connection object

            Catch ex As Exception
                'System error message
                MsgBox("Table Creation Failed")

            End Try
        End If

    End Sub
End Class
End Namespace
