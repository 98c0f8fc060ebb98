Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO

Namespace Collect
''' <summary>
''' Storage routines for one collection. The data file, index file and images folder all sit beside
''' CurrentDatabasePath, and the data and index file names start with CollectionType.
''' </summary>
Module modIO

    ''' <summary>
    ''' There is one shared read handle and one shared write handle. Opening again overwrites the
    ''' handle number without closing the earlier file.
    ''' </summary>
    Public hDataIn As Integer
    Public hDataOut As Integer

    ''' <summary>
    ''' Call this before DataFileReadRecord. Each later read continues from wherever the previous
    ''' read stopped.
    ''' </summary>
    Public Sub DataFileOpenRead()
        ' Purpose: This function opens the data file 
        ' and creates the data file if missing.
        Dim sDataFileAndPath As String

        ' A CollectionType of "Stamps" gives "Stampsdata.txt" in that folder.
        sDataFileAndPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "data.txt"

        If Not System.IO.File.Exists(sDataFileAndPath) Then

            Try
                ' The file is missing, so let's create it.
                hDataIn = FreeFile()
                ' Input mode cannot open a missing file, so an empty file is created first.
                FileOpen(hDataIn, sDataFileAndPath, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                fo += 1
                ' No need to create a file with no data...Just close it.
                FileClose(hDataIn)    'close the file
                fc += 1
            Catch excep As Exception
                ShowErrorMessage(excep)
            End Try

        End If

        ' Open the file for reading...
        hDataIn = FreeFile()
        Try
            FileOpen(hDataIn, sDataFileAndPath, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            fo += 1
        Catch excep As Exception
            ShowErrorMessage(excep)
        End Try

    End Sub

    ''' <summary>
    ''' Reads forward from the current position of hDataIn and stops at the first record that
    ''' matches. Records that fail the test are discarded, so a search cannot go back without
    ''' reopening the file. asDatavalue is a Like pattern, for example "*silver*".
    ''' </summary>
    Public Function DataFileReadRecord(ByRef aDR As DataRecord, Optional ByVal asDataname As String = "", Optional ByVal asDatavalue As String = "") As Boolean
        ' Purpose: This function returns a data record from the file.
        ' If an asDataname and asDatavalue are provided the function
        ' will loop through the records until it finds the first
        ' record matching the data.

        Dim sLine As String
        Dim bFound As Boolean
        Dim bInRecord As Boolean
        Dim bInMultilineText As Boolean
        Dim iFields As Integer

        Dim sSkipLine As String
        Dim sComplete As String
        Dim sTextLine As String
        Dim sMultiLineName As String
        Dim sFieldValue As String
        Dim i As Integer
        Dim iFB As Integer
        Dim fd As FieldDefinition

        Dim iPos As Integer
        Dim sField1, sField2, sFieldtype As String
        Dim j, l As Integer

        aDR.Fields = New ArrayList

        bFound = False
        iFields = 0
        bInRecord = False
        bInMultilineText = False
        sMultiLineName = ""
        sComplete = ""

        ' iFields counts the field lines of the record being read. It starts again with each record.
        Do While Not EOF(hDataIn)

            sLine = LineInput(hDataIn)

            ' Marker lines are tested before the text-block state, so a line that is exactly
            ' <record> or </record> counts as a marker even inside a text block.
            If LCase(sLine) = "<record>" Then
                bInRecord = True

            ElseIf LCase(sLine) = "</record>" Then

                ' With no search criteria, the first complete record is returned.
                If asDataname = "" And FindReportDataname = "" Then
                    bFound = True

                Else

                    sFieldValue = ""
                    For i = 0 To aDR.Fields.Count - 1
                        ' A non-empty FindReportDataname takes precedence, and asDataname is then
                        ' ignored.
                        If FindReportDataname <> "" Then
                            If LCase(VB.Mid(CStr(aDR.Fields.Item(i)), 1, Len(FindReportDataname) + 1)) = LCase(FindReportDataname & "=") Then
                                sFieldValue = VB.Mid(CStr(aDR.Fields.Item(i)), Len(FindReportDataname) + 2)
                                ' The stored value and the wanted values may both hold several
                                ' delimited items. One shared item is enough.
                                If MultiValueExistInMultiValue(sFieldValue, FindReportDatavalues) Then bFound = True
                                Exit For
                            End If
                        Else
                            ' With FindDataname "*", every field's value is tried against the
                            ' pattern and the field name does not matter.
                            If asDataname = "*" Then
                                iPos = InStr(CStr(aDR.Fields.Item(i)), "=")
                                If iPos > 0 Then
                                    sFieldValue = VB.Mid(CStr(aDR.Fields.Item(i)), iPos + 1)
                                    If LCase(sFieldValue) Like LCase(asDatavalue) Then
                                        bFound = True
                                        Exit For
                                    End If
                                End If
                            Else
                                ' The name is compared as a case-insensitive "name=" prefix, and
                                ' only the first field with that prefix is tested.
                                If LCase(VB.Mid(CStr(aDR.Fields.Item(i)), 1, Len(asDataname) + 1)) = LCase(asDataname & "=") Then
                                    sFieldValue = VB.Mid(CStr(aDR.Fields.Item(i)), Len(asDataname) + 2)
                                    Try
                                        ' Like throws on a malformed pattern, and that case is
                                        ' treated as a match.
                                        If LCase(sFieldValue) Like LCase(asDatavalue) Then bFound = True
                                    Catch excep As Exception
                                        bFound = True
                                    End Try
                                    Exit For
                                End If
                            End If
                        End If
                    Next i

                End If

                bInRecord = False
                If bFound Then Exit Do
                aDR.Fields = New ArrayList ' Start a new record
                iFields = 0

            ElseIf VB.Mid(LCase(sLine), 1, 6) = "<text:" Then
                bInMultilineText = True
                sMultiLineName = Trim(VB.Mid(sLine, 7))
                sMultiLineName = VB.Mid(sMultiLineName, 1, Len(sMultiLineName) - 1) ' Drop off the final '>' character
                sComplete = ""

            ElseIf LCase(sLine) = "</text>" Then
                iFields += 1
                ' The whole block becomes a single "Name=line1<CRLF>line2" entry.
                sComplete = sMultiLineName & "=" & sComplete
                aDR.Fields.Add(sComplete)
                If iFields = 1 Then
                    iPos = InStr(sComplete, "=")
                    If iPos > 0 Then
                        aDR.Name = Trim(VB.Mid(sComplete, iPos + 1))
                    End If
                End If
                bInMultilineText = False
                sComplete = ""

            Else

                If bInMultilineText Then
                    ' Decoding multiline text. Blank lines inside the block are kept.
                    If Trim(sLine) <> "" Or sComplete <> "" Then
                        If sComplete <> "" Then sComplete = sComplete & vbCrLf
                        sComplete = sComplete & sLine
                    End If
                Else
                    If Trim(sLine) <> "" Then
                        iFields += 1
                        aDR.Fields.Add(sLine)
                        ' The first field line of a record supplies aDR.Name from the text after
                        ' its first "=".
                        If iFields = 1 Then
                            iPos = InStr(sLine, "=")
                            If iPos > 0 Then
                                aDR.Name = Trim(VB.Mid(sLine, iPos + 1))
                            End If
                        End If
                    End If
                End If

            End If
        Loop

        ' These conversions turn stored values into display form. DataFileWriteRecord turns dates
        ' back again.
        If iFields > 0 Then
            ' Now convert date and money fields for display...
            For i = 0 To aDR.Fields.Count - 1
                iFB = InStr(aDR.Fields.Item(i), "=")
                If iFB > 0 Then
                    sField1 = VB.Mid(aDR.Fields.Item(i), 1, iFB - 1)
                    sField2 = VB.Mid(aDR.Fields.Item(i), iFB + 1)
                    For j = 0 To aFieldDefinitions.Count - 1
                        fd = aFieldDefinitions(j)
                        If LCase(fd.Name) = LCase(sField1) Then
                            sFieldtype = fd.Type
                            If sFieldtype = "date" Then
                                aDR.Fields.Item(i) = sField1 & "=" & ConvertIOStringToStringDate(sField2)
                            ElseIf sFieldtype = "money" Then
                                ' Val stops at the first character it cannot read, so Val("12.5x")
                                ' is 12.5. Format "c" then applies the current culture's currency
                                ' style.
                                aDR.Fields.Item(i) = sField1 & "=" & VB.Format(VB.Val(StripAlpha(sField2)), "c")
                            End If
                            Exit For
                        End If
                    Next j
                End If
            Next i
            DataFileReadRecord = True
        Else
            DataFileReadRecord = False
        End If

    End Function

    ''' <summary>
    ''' Splits both strings on MultiItemDelimiter, trims each item and skips empty items. It returns
    ''' True when any item appears in both lists, ignoring case. For example, a field holding "Red"
    ''' and "Blue" matches a search for "blue" and "green". An empty search list never matches.
    ''' </summary>
    Private Function MultiValueExistInMultiValue(ByVal asValue As String, ByVal asDataValues As String) As Boolean
        ' Purpose: This function will evaluate values for a find operation
        ' asvalue may contain multiple values delimited by MultiItemDelim
        ' asDatavalues is whatever we are looking for and may contain
        ' mutiple values for comparison separated by MultiItemDelim

        Dim i, j As Integer
        Dim aCollection As New ArrayList
        Dim aDataValues As New ArrayList
        Dim sThis As String

        sThis = ""
        For i = 1 To Len(asValue)
            If VB.Mid(asValue, i, 1) = MultiItemDelimiter Then
                sThis = Trim(sThis)
                If sThis <> "" Then
                    aCollection.Add(sThis) ' Load the collection array. That array will have the values in the field data.
                End If
                sThis = ""
            Else
                sThis = sThis & VB.Mid(asValue, i, 1)
            End If
        Next i
        If sThis <> "" Then
            sThis = Trim(sThis)
            aCollection.Add(sThis)
        End If

        sThis = ""
        For i = 1 To Len(asDataValues)
            If VB.Mid(asDataValues, i, 1) = MultiItemDelimiter Then
                sThis = Trim(sThis)
                If sThis <> "" Then
                    aDataValues.Add(sThis) ' Load the dataValues array. That array will have the values we are comparing against.
                End If
                sThis = ""
            Else
                sThis = sThis & VB.Mid(asDataValues, i, 1)
            End If
        Next i
        If sThis <> "" Then
            sThis = Trim(sThis)
            aDataValues.Add(sThis)
        End If

        ' Now we are ready to match
        For i = 0 To aDataValues.Count - 1
            For j = 0 To aCollection.Count - 1
                If LCase(aCollection.Item(j)) = LCase(aDataValues.Item(i)) Then
                    Return True
                End If
            Next j
        Next i

        Return False

    End Function

    Public Sub DataFileClose()

        'Close the output text file...

        Try
            FileClose(hDataIn)   'The actual close command
            fc += 1
            hDataIn = 0
        Catch excep As Exception
            ShowErrorMessage(excep)
        End Try

    End Sub

    ''' <summary>
    ''' Appends without checking for duplicates. The index can therefore get the same value more
    ''' than once.
    ''' </summary>
    Public Sub DataFileInsert(ByRef adr As DataRecord)


        ' No need to check for a duplicate. Just insert the record.
        DataFileOpenAppend()
        ' Control characters must be removed before writing, because a stray marker or line break
        ' would corrupt the line-based file.
        CleanupData(adr)
        DataFileWriteRecord(adr)
        DataFileCloseWrite()

        ' Now update the index file
        Dim fd As FieldDefinition
        Dim i, j As Integer
        Dim sIndexValue As String
        Dim sNameValue As String
        Dim sField1, sField2 As String
        Dim sIndexFileAndPath As String
        Dim ff As Integer

        ' We also need to create the entries in the index file
        ' if the entries are going to be available for searching.
        fd = aFieldDefinitions(0)     ' First field is index field
        sIndexValue = ""
        For i = 0 To adr.Fields.Count - 1
            j = InStr(CStr(adr.Fields.Item(i)), "=")
            If j > 0 Then
                sField1 = VB.Mid(CStr(adr.Fields.Item(i)), 1, j - 1)
                sField2 = VB.Mid(CStr(adr.Fields.Item(i)), j + 1)
                If LCase(Trim(sField1)) = LCase(Trim(fd.Name)) Then
                    sIndexValue = Trim(sField2)
                    Exit For
                End If
            End If
        Next i

        ' A record with no value for that field adds nothing to the index.
        If sIndexValue <> "" Then
            sIndexFileAndPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "index.txt"
            ff = FreeFile()
            FileOpen(ff, sIndexFileAndPath, OpenMode.Append, OpenAccess.Write, OpenShare.Shared)
            PrintLine(ff, sIndexValue)
            FileClose(ff)
        End If

    End Sub

    Private Sub CleanupData(ByRef adr As DataRecord)
        ' Purpose: Whatever is left dangling from the last export.
        ' clean all the data up in this function.
        Dim i As Integer

        For i = 0 To adr.Fields.Count - 1
            adr.Fields.Item(i) = CleanupLine(adr.Fields.Item(i))
        Next i
    End Sub

    ''' <summary>
    ''' Keeps everything up to and including the first "=". In the value, characters with Asc below
    ''' 32 (other than CR and LF) and above 255 are removed. For example, "Note=a&lt;TAB&gt;b"
    ''' becomes "Note=ab". A line with no "=" is cleaned as a whole.
    ''' </summary>
    Private Function CleanupLine(ByVal asLine As String) As String
        Dim lch As Integer
        Dim sch As String
        Dim sResult As String
        Dim iPos As Integer

        sResult = ""

        ' First, strip off the field name if any...
        iPos = InStr(asLine, "=")
        sResult = VB.Mid(asLine, 1, iPos)
        asLine = VB.Mid(asLine, iPos + 1)

        For lch = 1 To Len(asLine)
            sch = VB.Mid(asLine, lch, 1)
            Select Case Asc(sch)
                Case 13, 10
                    ' keep CR and LF
                Case Is < 32, Is > 255
                    Continue For
            End Select
            sResult = sResult & sch

        Next lch
        CleanupLine = sResult
    End Function

    ''' <summary>
    ''' Copies every record except the matching ones into a .tmp file and then swaps it into place.
    ''' Every record whose asDataname field equals asDatavalue (exact match, ignoring case) is
    ''' removed. That includes the record's images and its index line.
    ''' </summary>
    Public Function DataFileDelete(ByVal asDataname As String, ByVal asDatavalue As String, ByVal abDeleteOnlyChangedImages As Boolean) As Boolean
        ' Purpose: This function will take the datastore and copy it to 
        ' a new datastore without the record requested.
        Dim iPos As Integer
        Dim sDelValue As String
        Dim fd As FieldDefinition
        Dim bDelete As Boolean
        Dim bFoundDelete As Boolean
        Dim bKeepRecord As Boolean
        Dim bFound As Boolean
        Dim dr As DataRecord
        Dim sDataFileAndPath As String
        Dim sTmpFileAndPath As String
        Dim sBakFileAndPath As String
        Dim sImageCopy As String
        Dim iField As Integer
        Dim sFName As String
        Dim sFVal As String
        Dim sAllImages As String

        fd = aFieldDefinitions(0) ' This is the index field

        sDataFileAndPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "data.txt"
        sTmpFileAndPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "data.tmp"
        sBakFileAndPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "data.bak"
        bFound = False
        bKeepRecord = False

        ' Check for a left over tmp file, just erase it
        If System.IO.File.Exists(sTmpFileAndPath) Then
            Try
                System.IO.File.Delete(sTmpFileAndPath)
            Catch excep As Exception
                ShowErrorMessage(excep)
                Return False
            End Try
        End If

        DataFileOpenRead()
        DataFileOpenWrite(sTmpFileAndPath)

        ' Each call to DataFileReadRecord consumes one record. The last call may return no fields,
        ' and DataFileWriteRecord writes nothing in that case.
        Do While Not EOF(hDataIn)

            dr = New DataRecord
            DataFileReadRecord(dr)
            ' True means the record is kept. A match on the delete field clears it.
            bKeepRecord = True

            ' Check for the index value
            sAllImages = ""
            sDelValue = ""
            For iField = 0 To dr.Fields.Count - 1
                iPos = InStr(CStr(dr.Fields.Item(iField)), "=")
                If iPos > 0 Then
                    sFName = VB.Mid(CStr(dr.Fields.Item(iField)), 1, iPos - 1)
                    sFVal = VB.Mid(CStr(dr.Fields.Item(iField)), iPos + 1)
                    ' With abDeleteOnlyChangedImages set, only image fields whose bitmap entry
                    ' still needs copying from temp are erased.
                    If abDeleteOnlyChangedImages Then
                        If IsChangedImageField(sFName) Then
                            sAllImages = sAllImages & sFVal & ";"
                        End If
                    Else
                        If IsImageField(sFName) Then
                            sAllImages = sAllImages & sFVal & ";"
                        End If
                    End If
                    If LCase(sFName) = LCase(fd.Name) Then
                        ' We found the index field
                        sDelValue = sFVal
                    End If
                    If LCase(sFName) = LCase(asDataname) Then
                        ' We found the record to delete
                        If LCase(sFVal) = LCase(asDatavalue) Then
                            bFoundDelete = True
                            bKeepRecord = False

                        End If
                    End If
                End If
            Next iField

            If bKeepRecord Then
                DataFileWriteRecord(dr)

            Else
                ' Erase the images for that data record if any
                EraseImageFiles(sAllImages)
                ' Remove the entry from the index file
                EraseIndexEntry(sDelValue)

            End If

        Loop
        ' FileClose with no arguments closes every file opened with FileOpen, so both handles
        ' close here.
        FileClose()
        fc += 2

        If Not bFoundDelete Then
            MsgBox("Unable to delete '" & asDatavalue & "'.", MsgBoxStyle.OkOnly, "Info")
            Try
                VB.Kill(sTmpFileAndPath)
            Catch excep As Exception
                ShowErrorMessage(excep)
            End Try
            Return False
        Else
            ' Now get rid of anybody else's backup file 
            ' that maybe lying around. Sheesh.
            If System.IO.File.Exists(sBakFileAndPath) Then
                ' File.Move fails if the target exists, so an old .bak file has to go first.
                Try
                    VB.Kill(sBakFileAndPath)
                Catch excep As Exception
                    ShowErrorMessage(excep)
                    Return False
                End Try
            End If
            ' Get rid of the data. file
            Try
                ' The old file is renamed before the new one takes its name. Between the two
                ' moves, the data exists only as .bak.
                System.IO.File.Move(sDataFileAndPath, sBakFileAndPath)   ' dot bak
            Catch excep As Exception
                ShowErrorMessage(excep)
                Return False
            End Try
            Try
                System.IO.File.Move(sTmpFileAndPath, sDataFileAndPath)   ' dot txt 
            Catch excep As Exception
                ShowErrorMessage(excep)
                Return False
            End Try

            ' Now delete the bak file that we renamed
            Try
                VB.Kill(sBakFileAndPath)
            Catch excep As Exception
                ShowErrorMessage(excep)
                Return False
            End Try
            Return True
        End If

    End Function

    ''' <summary>
    ''' Rewrites the index without any line equal to asValue, comparing trimmed text and ignoring
    ''' case. Every matching line is removed. When nothing matches, the temp file is discarded and
    ''' the index is left as it is.
    ''' </summary>
    Private Sub EraseIndexEntry(ByVal asValue As String)
        ' Purpose: This sub will remove the asValue from the index file

        Dim hNewInd As Integer
        Dim hCurrentInd As Integer
        Dim sData As String
        Dim bDeleteOK As Boolean
        Dim bKeepLine As Boolean
        Dim sIndexPath As String
        Dim sTmpPath As String
        Dim sBakPath As String

        sIndexPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "index.txt"
        sTmpPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "index.tmp"
        sBakPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "index.bak"
        bDeleteOK = False
        bKeepLine = False

        If System.IO.File.Exists(sTmpPath) Then
            Try
                System.IO.File.Delete(sTmpPath)
            Catch excep As Exception
                ShowErrorMessage(excep)

            End Try
        End If

        ' With no index file there is no entry to remove.
        If Not System.IO.File.Exists(sIndexPath) Then Return

        hCurrentInd = FreeFile()
        FileOpen(hCurrentInd, sIndexPath, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        hNewInd = FreeFile()
        FileOpen(hNewInd, sTmpPath, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

        Do While Not EOF(hCurrentInd)
            sData = LineInput(hCurrentInd)
            bKeepLine = True
            If LCase(Trim(sData)) = LCase(Trim(asValue)) Then
                bDeleteOK = True
                bKeepLine = False
            End If
            If bKeepLine Then PrintLine(hNewInd, sData)
        Loop
        FileClose(hCurrentInd)
        FileClose(hNewInd)

        ' Now switch the data files around
        If Not bDeleteOK Then
            Try
                VB.Kill(sTmpPath)   ' Erase the tmp file
            Catch excep As Exception
                ShowErrorMessage(excep)
            End Try
        Else
            ' First erase the lingering .bak file if any
            If System.IO.File.Exists(sBakPath) Then
                Try
                    VB.Kill(sBakPath)

                Catch excep As Exception
                    ShowErrorMessage(excep)
                    Return
                End Try
            End If
            Try
                ' Rename the ".txt" file to a ".bak" file
                System.IO.File.Move(sIndexPath, sBakPath)
            Catch excep As Exception
                ShowErrorMessage(excep)
                Return
            End Try
            Try
                ' Rename the ".tmp" file to a ".txt" file
                System.IO.File.Move(sTmpPath, sIndexPath)
            Catch excep As Exception
                ShowErrorMessage(excep)
                Return
            End Try
            Try
                VB.Kill(sBakPath)   ' dot bak
            Catch excep As Exception
                ShowErrorMessage(excep)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' asFiles is a ';'-separated list of names relative to the images folder. Empty entries and
    ''' files that no longer exist are skipped.
    ''' </summary>
    Private Sub EraseImageFiles(ByVal asFiles As String)
        Dim iPos As Integer
        Dim sFile As String
        Dim sImagePath As String

        ' Purpose: Being passed a list of files
        ' This procedure will extract each filename and possibly delete the image file

        Do While asFiles <> ""

            iPos = InStr(asFiles, ";")

            If iPos > 0 Then
                sFile = VB.Mid(asFiles, 1, iPos - 1)
                asFiles = VB.Mid(asFiles, iPos + 1)
            Else
                sFile = asFiles
                asFiles = ""
            End If

            If sFile <> "" Then
                sImagePath = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & sFile
                If System.IO.File.Exists(sImagePath) Then
                    Try
                        System.IO.File.Delete(sImagePath)
                    Catch excep As Exception
                        ShowErrorMessage(excep)
                    End Try
                End If
            End If
        Loop

    End Sub

    ''' <summary>
    ''' The first definition with this name decides. The result is True only for an image field
    ''' whose aBitmap entry with the same ImageIndex has CopyFromTempRequired set.
    ''' </summary>
    Private Function IsChangedImageField(ByVal asFieldname As String) As Boolean
        ' Purpose: This function will take a field name and determine
        ' if it is a changed image field.

        Dim fd As FieldDefinition
        Dim i, j As Integer
        Dim fi As FieldImage

        asFieldname = LCase(asFieldname)

        For i = 0 To aFieldDefinitions.Count - 1
            fd = aFieldDefinitions(i)
            If LCase(fd.Name) = asFieldname Then
                If fd.Type = "image" Then
                    For j = 0 To aBitmap.Count - 1
                        fi = aBitmap(j)
                        If fi.ImageIndex = fd.ImageIndex Then
                            If fi.CopyFromTempRequired Then Return True
                        End If
                    Next j
                End If
                ' Found the field, but it was not a changed image...
                Return False
            End If
        Next i

        ' Did not find the field...
        Return False

    End Function

    Private Function IsImageField(ByVal asFieldname As String) As Boolean
        ' Purpose: This function will take a field name and determine
        ' if it is an image field.

        Dim fd As FieldDefinition
        Dim i As Integer

        asFieldname = LCase(asFieldname)

        For i = 0 To aFieldDefinitions.Count - 1
            fd = aFieldDefinitions(i)
            If LCase(fd.Name) = asFieldname Then
                If fd.Type = "image" Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next i

        ' Did not find the field...
        Return False

    End Function

    ''' <summary>
    ''' Output mode truncates an existing file, so whatever is at this path is replaced.
    ''' </summary>
    Public Sub DataFileOpenWrite(Optional ByVal asTmpFile As String = "")
        ' Purpose: This function opens the data file 
        ' and creates the data file if missing.
        Dim sDataFileAndPath As String

        If Not asTmpFile = "" Then
            sDataFileAndPath = asTmpFile
        Else
            sDataFileAndPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "data.txt"
        End If

        If Not System.IO.File.Exists(sDataFileAndPath) Then

            Try
                ' The file is missing, so let's create it.
                hDataOut = FreeFile()
                FileOpen(hDataOut, sDataFileAndPath, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                fo += 1
                PrintLine(hDataOut, "")
                FileClose(hDataOut)    'close the file
                fc += 1
            Catch excep As Exception
                ShowErrorMessage(excep)
            End Try

        End If

        ' Open the file for writing...
        hDataOut = FreeFile()
        Try
            FileOpen(hDataOut, sDataFileAndPath, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
            fo += 1
        Catch excep As Exception
            ShowErrorMessage(excep)
        End Try

    End Sub

    ''' <summary>
    ''' Append mode keeps the existing records and writes new ones after them.
    ''' </summary>
    Public Sub DataFileOpenAppend()
        ' Purpose: This function opens the data file 
        ' and creates the data file if missing.
        Dim sDataFileAndPath As String

        sDataFileAndPath = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & CollectionType & "data.txt"

        If Not System.IO.File.Exists(sDataFileAndPath) Then

            Try
                ' The file is missing, so let's create it.
                hDataOut = FreeFile()
                FileOpen(hDataOut, sDataFileAndPath, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                fo += 1
                ' No need to create a file with no data...Just close it.
                FileClose(hDataOut)    'close the file
                fc += 1
            Catch excep As Exception
                ShowErrorMessage(excep)
            End Try
        End If

        ' Open the file for appending...
        hDataOut = FreeFile()
        Try
            FileOpen(hDataOut, sDataFileAndPath, OpenMode.Append, OpenAccess.Write, OpenShare.Shared)
            fo += 1
        Catch excep As Exception
            ShowErrorMessage(excep)
        End Try


    End Sub

    ''' <summary>
    ''' A record with no fields writes nothing and returns False. Otherwise each record is framed by
    ''' &lt;record&gt; and &lt;/record&gt;, followed by a blank line.
    ''' </summary>
    Public Function DataFileWriteRecord(ByRef aDR As DataRecord) As Boolean
        ' Purpose: This function copies a datarecord into output file.
        Dim fd As FieldDefinition
        Dim i, j As Integer
        Dim bIsDate As Boolean
        Dim bIsText As Boolean
        Dim bResult As Boolean
        Dim iPos As Integer
        Dim sField1, sField2, sDefinedName, sType As String

        bResult = False

        If aDR.Fields.Count > 0 Then
            PrintLine(hDataOut, "<record>")
            For i = 0 To aDR.Fields.Count - 1
                sField1 = ""
                sField2 = ""
                sDefinedName = ""
                iPos = InStr(aDR.Fields.Item(i), "=")
                If iPos > 0 Then
                    sField1 = VB.Mid(aDR.Fields.Item(i), 1, iPos - 1)
                    sField2 = VB.Mid(aDR.Fields.Item(i), iPos + 1)
                End If
                fd = Nothing
                For j = 0 To aFieldDefinitions.Count - 1
                    fd = aFieldDefinitions(j)
                    ' The field name is written as spelled in the definition, not as spelled in
                    ' the record.
                    If LCase(fd.Name) = LCase(sField1) Then
                        sDefinedName = fd.Name
                        Exit For
                    End If
                Next j

                bIsDate = False
                bIsText = False
                ' A field that matches no definition is written as it stands.
                sType = If(sDefinedName = "", "", fd.Type)
                If sType = "date" Then
                    bIsDate = True
                ElseIf sType = "text" Then
                    bIsText = True
                End If
                ' Dates are stored in I/O form and converted back to display form on read.
                If bIsDate Then
                    ' A date must be normalized for storage
                    PrintLine(hDataOut, sDefinedName & "=" & ConvertStringDateToIOString(sField2))

                ElseIf bIsText Then
                    ' Write out a special text record.
                    ' The data may contain more than one line, and
                    ' data like "xyz=<record>" could be entered
                    ' into one of the lines. With the markers below
                    ' the reader bypasses reading a "record" until
                    ' it encounters the "</text>" line.
                    ' That makes it a lot safer for the data record.

                    PrintLine(hDataOut, "<text:" & sDefinedName & ">")
                    ' A value containing CRLF is written as several physical lines. The reader
                    ' joins them again up to </text>.
                    PrintLine(hDataOut, sField2)
                    PrintLine(hDataOut, "</text>")
                Else
                    ' A normal record keeps to one line, so a stray line break is dropped.
                    PrintLine(hDataOut, Replace(Replace(aDR.Fields.Item(i), vbCr, ""), vbLf, ""))
                End If

            Next i
            PrintLine(hDataOut, "</record>")
            PrintLine(hDataOut, "")
            bResult = True
        End If
        DataFileWriteRecord = bResult

    End Function

    Public Sub DataFileCloseWrite()
        Try
            FileClose(hDataOut)   'The actual close command
            fc += 1
            hDataOut = 0
        Catch excep As Exception
            ShowErrorMessage(excep)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value of the first field whose name matches, ignoring case. A missing field and
    ''' an empty value both return "".
    ''' </summary>
    Public Function GetDataValueByDataName(ByRef aDR As DataRecord, ByVal asDataname As String) As String
        Dim i As Integer
        For i = 0 To aDR.Fields.Count - 1
            If LCase(VB.Left(aDR.Fields.Item(i), Len(asDataname) + 1)) = LCase(asDataname & "=") Then
                Return VB.Mid(aDR.Fields.Item(i), Len(asDataname) + 2)
            End If
        Next i
        Return ""
    End Function

    ''' <summary>
    ''' Inserts 10 random records through DataFileInsert, so the index file also grows. About 10% of
    ''' values come from RandomizeJunk.
    ''' </summary>
    Public Sub CreateRandomData()
        Dim i As Integer
        Dim l As Integer
        Dim dr As DataRecord
        Dim aColl As ArrayList
        Dim fd As FieldDefinition
        Dim j As Integer
        Dim s, st As String

        For l = 1 To 10
            dr = New DataRecord
            aColl = New ArrayList
            For i = 0 To aFieldDefinitions.Count - 1
                s = ""
                fd = aFieldDefinitions(i)
                st = LCase(fd.Type)
                If st = "money" Then
                    s = fd.Name & "=" & RandomizeMoney()
                ElseIf st = "image" Then
                    s = fd.Name & "=" & RandomizeImageFile()
                ElseIf st = "text" Then
                    s = fd.Name & "=" & RandomizeText()
                ElseIf st = "int" Then
                    s = fd.Name & "=" & RandomizeInteger()
                ElseIf st = "date" Then
                    s = fd.Name & "=" & RandomizeDate()
                Else
                    s = fd.Name & "=" & RandomizeVarchar()
                End If
                If s <> "" Then aColl.Add(s)
            Next i
            dr.Fields = aColl
            DataFileInsert(dr)
        Next l

    End Sub

    Private Function RandomizeVarchar()
        Dim i As Integer
        Dim st As Object

        If Rnd(1.0#) < 0.1 Then Return RandomizeJunk()

        For i = 1 To CInt(100 * Rnd(1.0#))
            ' Chr receives 32 + Rnd*90, giving character codes from 32 to 122. There are 0 to 100
            ' characters.
            st = st & Chr(32 + Rnd(1.0#) * 90)
        Next i
        Return st

    End Function

    Private Function RandomizeDate()
        If Rnd(1.0#) < 0.1 Then Return RandomizeJunk()
        ' Year is 0 to 2999, month 0 to 12 and day 0 to 31, so some dates are not valid.
        Return Int(Rnd(1.0#) * 3000) & " " & Int(Rnd(2.0#) * 13) & " " & Int(Rnd(3.0#) * 32)
    End Function

    Private Function RandomizeInteger()
        If Rnd(1.0#) < 0.1 Then Return RandomizeJunk()
        If Rnd(1.0#) < 0.5 Then
            ' The result is a fractional Single, for example 4521.37, not a whole number.
            Return Rnd(1.0#) * 100000
        Else
            Return Rnd(2.0#) * -100000
        End If

    End Function

    Private Function RandomizeText()
        Dim i As Integer
        Dim st As Object

        If Rnd(1.0#) < 0.1 Then Return RandomizeJunk()


        ' The loop runs from 0 to n, so there are 1 to 1001 characters. About 5% of steps add a
        ' CRLF.
        For i = 0 To CInt(Rnd(1.0#) * 1000)
            If Rnd(1.0#) < 0.05 Then
                st = st & vbCrLf
            Else
                st = st & Chr(Rnd(1.0#) * 90 + 32)
            End If
        Next i

        Return st
    End Function

    Private Function RandomizeImageFile() As String
        If Rnd(1.0#) < 0.1 Then Return RandomizeJunk()
        Return "ImageFile" & CStr(Rnd(1.0#) * 1000) & ".jpg"
    End Function

    Private Function RandomizeMoney() As String
        If Rnd(1.0#) < 0.1 Then Return RandomizeJunk()

        ' Each branch draws a new Rnd. Before the junk check this gives about 50%
        ' currency-formatted values, 5% negative values and 45% plain numbers.
        If Rnd(1.0#) < 0.5 Then
            Return VB.Format((Rnd(1.0#) * 1000000 + Rnd(2.0#)), "c")
        ElseIf Rnd(1.0#) < 0.1 Then
            Return CStr(-1 * Rnd(1.0#) * 1000000)
        Else
            Return CStr(Rnd(1.0#) * 100000 + Rnd(2.0#))
        End If
    End Function

    Private Function RandomizeJunk() As String

        Dim i As Integer
        Dim s As String
        If Rnd(1.0#) < 0.2 Then Return "" Else s = ""
        ' Codes run from 0 to 255, so control characters are included and CleanupLine strips them
        ' before writing. One in five calls returns "" instead.
        For i = 0 To CInt(Rnd(1.0#) * 255)
            s = s & Chr(Rnd(1.0#) * 255)
        Next i
        Return s
    End Function

End Module
End Namespace
