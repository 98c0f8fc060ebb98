' Erases the current collection's data in three steps. It first reads every data record and
' deletes the image files that image-type fields refer to. It then deletes the collection's data
' and index files and each lookup field's list file, and clears the main form's list and entry
' form. Every delete goes through EraseFile, which shows any error to the user. If the user
' chooses not to continue, StopOnErrors ends the record loop and turns all later deletes into
' no-ops. ofrmMain2 must be set before the user confirms.
Option Strict On
Option Explicit On 
Namespace Collect
Public Class frmStartOver

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

  ''' <summary>
  ''' Once set to True it is never reset for the life of the form, so a later run on the same
  ''' instance deletes nothing.
  ''' </summary>
  Private StopOnErrors As Boolean = False
  Public ofrmMain2 As frmMain2

  Private Sub frmStartOver_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If Not (AppIcon Is Nothing) Then
      Me.Icon = AppIcon
    End If
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  Private Sub btnStartOver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartOver.Click
    If MsgBox("Are you sure you want to erase all of your data?", MsgBoxStyle.YesNo, "Question") = MsgBoxResult.Yes Then
      StartOver()
    End If
    Me.Close()
  End Sub
  Private Sub StartOver()
    Dim iIndex As Integer
    Dim oFDef As FieldDefinition = Nothing
    Dim oRec As DataRecord
    Dim iField As Integer
    Dim sField As String
    Dim sMidRec As String
    Dim sImageName As String

    ' Disabled during the erase and enabled again after it finishes.
    btnStartOver.Enabled = False

    'somewhere we must be locking the file, so make sure it is gone - and ignore any errors
    Try
      oImg.Dispose()
    Catch ex As Exception

    End Try

    ' first go thru the file deleting all the images
    DataFileOpenRead()
    While Not EOF(hDataIn)
      If StopOnErrors Then Exit While
      oRec = New DataRecord()
      ' A record that fails to read is skipped, and its images are left in place.
      If DataFileReadRecord(oRec, "", "") Then
        For iIndex = 0 To aFieldDefinitions.Count - 1
          oFDef = DirectCast(aFieldDefinitions(iIndex), FieldDefinition)
          If oFDef.Type = "image" Then
            For iField = 0 To oRec.Fields.Count - 1
              sField = CStr(oRec.Fields(iField))
              ' Field entries take the form "name=value", and the name is matched without regard
              ' to case. For a field named Photo with the entry "PHOTO=a.jpg", the first six
              ' characters "photo=" match, and Mid from position 7 gives "a.jpg".
              sMidRec = Mid(LCase(sField), 1, Len(oFDef.Name) + 1)
              If sMidRec = LCase(oFDef.Name) + "=" Then
                sImageName = Mid(sField, Len(oFDef.Name) + 2)
                If sImageName <> "" Then
                  EraseFile(StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & sImageName)
                End If
              End If
            Next
          End If
        Next
      End If
    End While
    DataFileClose()

    ' These files are deleted only after DataFileClose, once the data file is no longer open for
    ' reading.
    If Not StopOnErrors Then EraseFile(StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "data.txt")
    If Not StopOnErrors Then EraseFile(StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "index.txt")

    For iIndex = 0 To aFieldDefinitions.Count - 1
      oFDef = DirectCast(aFieldDefinitions(iIndex), FieldDefinition)
      With oFDef
        If .Lookup Then
          ' EraseFile returns at once if StopOnErrors is set, so these deletes are skipped after a
          ' declined error.
          EraseFile(StripBackSlash(PathName(CurrentDatabasePath)) & "\" & .Name & ".txt")
        End If
      End With
    Next

    btnStartOver.Enabled = True
    ' The main form is cleared even when the erase stopped early.
    ofrmMain2.lstItem.Items.Clear()
    ofrmMain2.ClearForm()
    If StopOnErrors Then
      MsgBox("'Start Over' incomplete due to errors.", MsgBoxStyle.OKOnly, "Info")
    Else
    End If
  End Sub


  Private Sub EraseFile(ByVal asFile As String)
    If StopOnErrors Then Exit Sub
    Dim oEx As Exception

    Try
      ' A file that does not exist is skipped without an error.
      If System.IO.File.Exists(asFile) Then
        System.IO.File.Delete(asFile)
      End If
    Catch oEx
      ' If the user chooses not to continue, every remaining EraseFile call is skipped.
      If Not ShowErrorMessageContinue(oEx) Then
        StopOnErrors = True
      End If
    End Try

  End Sub
End Class
End Namespace
