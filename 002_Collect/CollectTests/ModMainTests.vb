' The program's state is shared module state, so the tests run one at a time.
<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)>

' Start of Collect: PASSWORD.def parsed by modMain into fields, lookups and report menus, and the
' parser rules the other jobs rest on.
Public Class ModMainTests

    Public Sub New()
        ' The lists are replaced so one test's parse does not add to what an earlier test left.
        aFieldDefinitions = New ArrayList
        aReportDefinitions = New ArrayList
        aSetupReportDefinitions = New ArrayList
        CollectionType = "PASSWORD"
        ' The database path is the executable's folder, where the shipped PASSWORD.def and the
        ' parser test files are kept.
        CurrentDatabasePath = AddBackSlash(StripBackSlash(PathName(Application.ExecutablePath)))
    End Sub

    ' Writes a definition beside the executable under another collection type and parses it.
    Private Sub ParseDefinition(ByVal asText As String)
        ' Using another collection type keeps PASSWORD.def untouched. The definition file is the
        ' collection type plus ".def".
        CollectionType = "PARSERTEST"
        File.WriteAllText(StripBackSlash(PathName(Application.ExecutablePath)) & "/PARSERTEST.def", asText)
        InputCollectionFormat(CollectionType)
    End Sub

    Private Function Field(ByVal aiIndex As Integer) As FieldDefinition
        ' The lists are ArrayLists, so each item is cast back to its type.
        Return CType(aFieldDefinitions(aiIndex), FieldDefinition)
    End Function

    Private Function Column(ByVal ar As ReportDefinition, ByVal aiLine As Integer, ByVal aiColumn As Integer) As ReportDataColumn
        Return CType(CType(ar.ReportLines(aiLine), ReportLine).ReportDataColumns(aiColumn), ReportDataColumn)
    End Function

    <Fact>
    Public Sub StartBuildsFieldsLookupsAndReportMenusFromTheShippedDefinition()
        InputCollectionFormat(CollectionType)

        Dim names As New ArrayList
        For Each fd As FieldDefinition In aFieldDefinitions
            names.Add(fd.Name & ":" & fd.Type)
        Next
        ' Twelve fields are expected in definition order. Their indexes give the box names used in
        ' MainFormTests, such as txt8 for Annual_Fee.
        Assert.Equal(New String() {"Site:varchar", "Category:varchar", "User_Name:varchar", "Password:varchar", _
            "Web_Address:varchar", "Tags:varchar", "Date_Changed:date", "PIN:int", "Annual_Fee:money", _
            "Active:boolean", "Notes:text", "Logo:image"}, names.ToArray(GetType(String)))
        Assert.True(Field(0).Required AndAlso Field(0).Searchable)
        Assert.True(Field(5).Lookup AndAlso Field(5).AllowMultiple)

        Assert.Equal(2, aSetupReportDefinitions.Count)
        Assert.Equal("Category List", CType(aSetupReportDefinitions(0), ReportDefinition).Title)

        Dim MainForm As New frmMain2
        BuildReportMenus(MainForm)
        ' The three reports fill the first three menu entries, and the fourth entry is hidden.
        Assert.Equal("Passwords by Site", MainForm.mnuReports001.Text)
        Assert.Equal("Passwords by Category", MainForm.mnuReports002.Text)
        Assert.Equal("Sites and Addresses", MainForm.mnuReports003.Text)
        Assert.False(MainForm.mnuReports004.Visible)

        MainForm.BuildControls()
        ' Labels show the field name with the underscore turned into a space.
        Assert.Equal("Web Address", MainForm.pnlWork.Controls("lbl4").Text)
        Assert.IsType(Of CheckBox)(MainForm.pnlWork.Controls("chk9"))
        MainForm.Dispose()
    End Sub

    <Fact>
    Public Sub FieldTypesSetTheirLengthsAndNamesTheirPlurals()
        ParseDefinition("Branch (varchar:30)" & vbCrLf & "City [Home City] (DATE:99)" & vbCrLf & _
            "Status (boolean)" & vbCrLf & "Amount (money:3)" & vbCrLf & "Count (int)" & vbCrLf & "Note (text)" & vbCrLf)

        ' Each length is set by the type. varchar keeps its 30. DATE is lowercased and set to 10
        ' whatever length it is given. boolean gets 1, money 12 in place of its 3, int 4 and text
        ' 256.
        Assert.Equal(30, Field(0).Len)
        ' Plurals: Branch becomes Branches, a y becomes ies, so Home City becomes Home Cities,
        ' Status stays as it is, and Count becomes Counts.
        Assert.Equal("Branches", Field(0).PluralName)
        Assert.Equal("date", Field(1).Type)
        Assert.Equal(10, Field(1).Len)
        Assert.Equal("Home City", Field(1).DisplayName)
        Assert.Equal("Home Cities", Field(1).PluralName)
        Assert.Equal("Status", Field(2).PluralName)
        Assert.Equal(1, Field(2).Len)
        Assert.Equal(12, Field(3).Len)
        Assert.Equal(4, Field(4).Len)
        Assert.Equal("Counts", Field(4).PluralName)
        Assert.Equal(256, Field(5).Len)
    End Sub

    <Fact>
    Public Sub FlagsMessageAndDefaultsAreReadFromTheFieldLine()
        ParseDefinition("Site_Name [Site] (varchar:40) <LOOKUP> <ucase> <message = Enter site > <defaults=Today>" & vbCrLf & _
            "Plain (varchar:5) <message>" & vbCrLf)

        Assert.Equal("Site_Name", Field(0).Name)
        Assert.True(Field(0).Lookup AndAlso Field(0).UpperCase)
        ' Without an allow-multiple flag a lookup field takes a single value.
        Assert.False(Field(0).AllowMultiple)
        ' The message is trimmed, so "Enter site " becomes "Enter site". A bare <message> gives an
        ' empty text.
        Assert.Equal("Enter site", Field(0).StatusMessage)
        Assert.Equal("Today", Field(0).Defaults)
        Assert.Equal("", Field(1).StatusMessage)

        ' A lookup field brings its setup list report, parsed as a lookup column.
        Dim rd As ReportDefinition = CType(aSetupReportDefinitions(0), ReportDefinition)
        Assert.Equal("Site List", rd.Title)
        Assert.Equal("*Lookup:Site_Name*", CType(rd.ReportLines(0), ReportLine).Text)
        Assert.Equal("Lookup:Site_Name", Column(rd, 0, 0).DataField)
    End Sub

    <Fact>
    Public Sub PageAndColumnTagsPlaceTheFieldsThatFollow()
        ' Page and column tags apply to the fields after them. The first field is on page 0,
        ' column 0. <PAGE:2> moves the next field to page 2 at column 1, and <COL:3> sets column
        ' 3.
        ParseDefinition("First (varchar:5)" & vbCrLf & "<PAGE:2>" & vbCrLf & "Second (varchar:5)" & vbCrLf & _
            "<COL:3>" & vbCrLf & "Third (varchar:5)" & vbCrLf)

        Assert.Equal(0, Field(0).DisplayPage)
        Assert.Equal(0, Field(0).DisplayColumn)
        Assert.Equal(2, Field(1).DisplayPage)
        Assert.Equal(1, Field(1).DisplayColumn)
        Assert.Equal(3, Field(2).DisplayColumn)
    End Sub

    <Fact>
    Public Sub ReportBlocksEndAtABlankLineAndParseTheirColumns()
        ' The column line shows the column syntax. ^ marks a sorted column, the empty item between
        ' the commas is skipped (so three columns), (2) selects element 2 (-1 when absent), and
        ' <SUM> marks a column to total.
        ParseDefinition("<REPORT>" & vbCrLf & "TITLE=Costs" & vbCrLf & "heading=Site%40,Cost" & vbCrLf & _
            "FILTER=lookup:Category" & vbCrLf & "MUSTHAVE=Site" & vbCrLf & "' a comment keeps the block open" & vbCrLf & _
            "*Site*^,,*Tags(2)*,*Cost*<SUM>" & vbCrLf & vbCrLf & _
            "<SETUPREPORT>" & vbCrLf & "TITLE=Hidden" & vbCrLf & "*Site*" & vbCrLf & vbCrLf & _
            "<DETAILEDREPORT>" & vbCrLf & "TITLE=Details" & vbCrLf & "*Site*" & vbCrLf & vbCrLf & _
            "After (varchar:5)" & vbCrLf)

        ' The setup report goes to the setup list, so only the plain and detailed reports are
        ' counted here.
        Assert.Equal(2, aReportDefinitions.Count)
        Dim rd As ReportDefinition = CType(aReportDefinitions(0), ReportDefinition)
        Assert.Equal("Costs", rd.Title)
        Assert.Equal("Site%40,Cost", rd.Heading)
        Assert.Equal("lookup:Category", rd.Filter)
        Assert.Equal("Site", rd.MustHaveFields)
        Assert.False(rd.DetailedReport)
        Assert.Equal(1, rd.ReportLines.Count)
        Assert.Equal(3, CType(rd.ReportLines(0), ReportLine).ReportDataColumns.Count)
        Assert.True(Column(rd, 0, 0).Sorted)
        Assert.Equal(-1, Column(rd, 0, 0).DataElement)
        Assert.Equal("Tags", Column(rd, 0, 1).DataField)
        Assert.Equal(2, Column(rd, 0, 1).DataElement)
        Assert.True(Column(rd, 0, 2).CalculateSum)
        Assert.False(Column(rd, 0, 2).Sorted)

        Assert.True(CType(aReportDefinitions(1), ReportDefinition).DetailedReport)
        ' The blank line ends the last block, so After is parsed as a field and is the only one.
        Assert.Equal("After", Field(0).Name)
        Assert.Equal(1, aFieldDefinitions.Count)
    End Sub

    <Fact>
    Public Sub AStoredFieldTheDefinitionLacksIsWrittenBackAsItStands()
        ParseDefinition("Site (varchar:20)" & vbCrLf & "Note (text)" & vbCrLf)
        ' The data file is deleted so the insert starts on an empty file.
        File.Delete(StripBackSlash(PathName(Application.ExecutablePath)) & "/PARSERTESTdata.txt")
        Dim dr As New DataRecord
        ' Old_Field is not in the definition of Site and Note, yet it must be read back in place
        ' and in order.
        dr.Fields = New ArrayList From {"Site=alpha", "Old_Field=kept"}
        DataFileInsert(dr)

        DataFileOpenRead()
        Assert.True(DataFileReadRecord(dr))
        DataFileClose()
        Assert.Equal({"Site=alpha", "Old_Field=kept"}, dr.Fields.Cast(Of String)())
    End Sub

End Class
