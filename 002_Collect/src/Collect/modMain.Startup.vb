' Starts the application. It reads settings and the list of known databases, loads the field and
' report layout from the collection's definition file, handles licensing, upgrade reminders and an
' optional password, and then builds and shows the main form. Module-level variables carry state
' between these steps, so main must create the ArrayLists and call InputCollectionFormat before
' BuildReportMenus reads aReportDefinitions. The definition file is parsed one line at a time.
' Field lines go through ParseFieldDefinition and report blocks through ParseReportDataColumns,
' and each lookup field also adds a setup report. DefFileUpgradeCheck runs first so that a staged
' definition file can replace a missing one.
Option Strict On
Option Explicit On 

Imports System.Drawing.Printing

Namespace Collect
Partial Module modMain

#Region "Common Variables"
  ''' <summary>
  ''' Serves as the settings key (REGAPP) and as the file-name prefix for the databases list, the
  ''' definition file and the icon, all of which sit beside the executable.
  ''' </summary>
  Public CollectionType As String = "PASSWORD"
  Public AppName As String = "Dormelix Password Database"
  Public gsSoftwareCost As String = "10"
  Public SoftwareCost As String = "10"
  Public VersionNumber As String = "2.0.08"
  Public ItemName As String = "password"
  Public PluralItemName As String = "passwords"
  ''' <summary>
  ''' Holds a Boolean in an Object and is read through CBool. main sets it to True only when the
  ''' stored reminder date has passed.
  ''' </summary>
  Public NeedUpgrade As Object = False
  Public DatabaseDefinitionFile As String = ""
  Public CurrentDatabaseName As String = ""
  Public CurrentDatabasePath As String = ""
  Public TempDatabaseName As String = ""
  Public TempDatabasePath As String = ""
  Public PasswordValid As Boolean = False
  Public EnterComboValue As String = ""
  Public EnterTextboxValue As String = ""
  ''' <summary>
  ''' One DatabaseDefinition for each closed block in the databases file that has a name, plus the
  ''' current database if main had to append it.
  ''' </summary>
  Public aDatabaseDefinitions As ArrayList
  Public ChangesMade As Boolean = False
  Public MultiItemDelimiter As String = ","
  Public Licensed As Boolean = False
  Public TrialExpired As Boolean = False

  ''' <summary>
  ''' Counts definition files closed after a complete parse; fo counts files opened. Both are
  ''' incremented only in InputCollectionFormat.
  ''' </summary>
  Public fc As Integer
  Public fo As Integer
  Public oImg As Image
  Public AppIcon As Icon
  Public AppIconFile As String

  ''' <summary>
  ''' Filled by InputCollectionFormat, which clears all three lists on each call so that re-reading
  ''' never duplicates entries.
  ''' </summary>
  Public aFieldDefinitions As ArrayList
  Public aReportDefinitions As ArrayList
  Public aSetupReportDefinitions As ArrayList
  Public aBitmap As ArrayList
  Public StopPopulateListView As Boolean
  ''' <summary>
  ''' Stored once as MM/dd/yyyy on the first run and read back on every start.
  ''' </summary>
  Public dofu As Date
#End Region

  <STAThread()> Public Sub main()

    ' These lists must exist before InputCollectionFormat calls Clear and Add on them.
    aFieldDefinitions = New ArrayList
    aReportDefinitions = New ArrayList
    aSetupReportDefinitions = New ArrayList
    aSelectedValues = New ArrayList
    aBitmap = New ArrayList
    aDatabaseDefinitions = New ArrayList

    Dim asExePath As String
    Dim aDatabaseDefinition As DatabaseDefinition
    Dim asName As String
    Dim asDbPath As String
    Dim asReminderDate As String
    Dim i As Integer
    Dim asBackupPath As String
    Dim asPath As String
    Dim fnum As Integer
    Dim field As String
    Dim asPathFile As String
    Dim DatabasePresent As Boolean

    asExePath = Application.ExecutablePath
    REGAPP = CollectionType
    ' If no printer is saved, the first installed printer is stored. With no printers installed,
    ' the name stays empty and nothing is saved.
    CurrentPrinterName = GetSettingFromFile(REGAPP, "Settings", "CurrentPrinter", "")
    If CurrentPrinterName = "" Then
      If PrinterSettings.InstalledPrinters.Count > 0 Then
        CurrentPrinterName = PrinterSettings.InstalledPrinters(0)
        SaveSettingToFile(REGAPP, "Settings", "CurrentPrinter", CurrentPrinterName)
      End If
    End If

    DatabaseDefinitionFile = StripBackSlash(PathName(Application.ExecutablePath)) & "\" & CollectionType & "databases.def"
    asName = ""
    asDbPath = ""
    asBackupPath = ""

    fnum = FreeFile()
    If IO.File.Exists(DatabaseDefinitionFile) Then
      ' Each line is trimmed and matched on lowercase keys at its start. Values persist until a
      ' closing tag, so a key line outside any block still feeds the next record.
      FileOpen(fnum, DatabaseDefinitionFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
      While Not EOF(fnum)
        field = LineInput(fnum)
        field = Trim(field)
        If Left(field, 5) = "name=" Then asName = Mid(field, 6)
        If Left(field, 5) = "path=" Then asDbPath = Mid(field, 6)
        If Left(field, 11) = "backuppath=" Then asBackupPath = Mid(field, 12)
        ' A closing tag creates a record only when a name was seen. Otherwise path and backup
        ' values carry over into the following block.
        If field = "</database>" Then
          If Trim(asName) <> "" Then
            aDatabaseDefinition = New DatabaseDefinition
            aDatabaseDefinition.Name = asName
            ' Paths are kept with a trailing backslash so file names can be appended directly.
            aDatabaseDefinition.Path = AddBackSlash(asDbPath)
            aDatabaseDefinition.BackupPath = asBackupPath
            aDatabaseDefinitions.Add(aDatabaseDefinition)
            asName = ""
            asDbPath = ""
            asBackupPath = ""
          End If
        End If
      End While
      FileClose(fnum)
    End If

    CurrentDatabaseName = GetSettingFromFile(REGAPP, "Settings", "CurrentDatabaseName", "")
    If CurrentDatabaseName = "" Then CurrentDatabaseName = "My Database"

    CurrentDatabasePath = GetSettingFromFile(REGAPP, "Settings", "CurrentDatabasePath", "")
    ' Without a saved path, the database defaults to the executable's folder.
    If CurrentDatabasePath = "" Then CurrentDatabasePath = StripBackSlash(PathName(Application.ExecutablePath))

    DatabasePresent = False
    For i = 0 To aDatabaseDefinitions.Count - 1
      aDatabaseDefinition = DirectCast(aDatabaseDefinitions.Item(i), DatabaseDefinition)
      ' The name match ignores case and surrounding spaces, so "My Database" matches " my database
      ' ".
      If LCase(Trim(aDatabaseDefinition.Name)) = LCase(Trim(CurrentDatabaseName)) Then
        DatabasePresent = True
      End If
    Next
    If Not DatabasePresent Then
      fnum = FreeFile()
      ' Appends a block in the same format the reader expects. Its leading spaces are harmless
      ' because each line is trimmed when read. The new entry is also added in memory, so no
      ' re-read is needed.
      FileOpen(fnum, DatabaseDefinitionFile, OpenMode.Append, OpenAccess.Write, OpenShare.Shared)
      PrintLine(fnum, "<database>")
      PrintLine(fnum, " name=" & CurrentDatabaseName)
      PrintLine(fnum, " path=" & CurrentDatabasePath)
      PrintLine(fnum, " backuppath=")
      PrintLine(fnum, "</database>")
      FileClose(fnum)
      aDatabaseDefinition = New DatabaseDefinition
      aDatabaseDefinition.Name = CurrentDatabaseName
      aDatabaseDefinition.Path = AddBackSlash(CurrentDatabasePath)
      aDatabaseDefinitions.Add(aDatabaseDefinition)
    End If

    ' Normalised only after the path is written to the file, so the file copy keeps the form that
    ' was read from settings.
    CurrentDatabasePath = AddBackSlash(CurrentDatabasePath)

    ' Must run before BuildReportMenus, which reads the aReportDefinitions this call fills.
    InputCollectionFormat(CollectionType)

    ' A custom icon is optional. A bad icon file only shows an error, and the nag form's icon is
    ' used instead.
    asPathFile = StripBackSlash(PathName(Application.ExecutablePath)) & "\" & CollectionType & ".ico"
    If IO.File.Exists(asPathFile) Then
      Try
        AppIcon = New Icon(asPathFile)
        AppIconFile = asPathFile
      Catch ex As Exception
        ShowErrorMessage(ex)
      End Try
    End If

    Dim VersionFromINI As String
    Dim nagForm As New frmNag

    If AppIcon Is Nothing Then
      AppIcon = nagForm.Icon
    End If

    VersionFromINI = GetSettingFromFile(REGAPP, "Settings", "dataversion", "")
    ' The first run records the current version. A stored version that differs pushes the upgrade
    ' reminder 365 days ahead. A matching version compares today with the stored reminder date.
    If VersionFromINI = "" Then
      SaveSettingToFile(REGAPP, "Settings", "dataversion", VersionNumber)
    Else
      If VersionFromINI <> VersionNumber Then
        SaveSettingToFile(REGAPP, "Settings", "upgradereminderdate", Format(DateAdd(DateInterval.Day, 365, Now), "MM/dd/yyyy"))
      Else
        asReminderDate = GetSettingFromFile(REGAPP, "Settings", "upgradereminderdate", "")
        If asReminderDate = "" Then
          SaveSettingToFile(REGAPP, "Settings", "upgradereminderdate", Format(DateAdd(DateInterval.Day, 365, Now), "MM/dd/yyyy"))
        Else
          Try
            ' An unparsable reminder date is ignored and leaves NeedUpgrade False.
            If Now > CType(asReminderDate, Date) Then NeedUpgrade = True
          Catch
          End Try
        End If
      End If
    End If

    If GetSettingFromFile(REGAPP, "Settings", "dofu", "") = "" Then SaveSettingToFile(REGAPP, "Settings", "dofu", Format(Now, "MM/dd/yyyy"))
    dofu = CDateUS(GetSettingFromFile(REGAPP, "Settings", "dofu", ""))

    ' The license string is upper-cased before checking, so case in the settings file does not
    ' matter. Licensed users see the upgrade dialog only when the reminder is due. Everyone else
    ' sees the nag form before the main form.
    If IsValidLicense(UCase(GetSettingFromFile(REGAPP, "Settings", "license", ""))) Then
      Licensed = True
      If CBool(NeedUpgrade) Then
        Dim upgradeForm As New frmUpgrade
        upgradeForm.ShowDialog()
      End If
    Else
      '-- Display the NAG screen
      nagForm.btnOK.Text = "Continue >>"
      nagForm.ShowDialog()
    End If


    ' Val reads only the leading number, so "30mm" gives 30 and text with no digits gives 0. The
    ' defaults are 25 for top and left and 100 for bottom and right.
    TopMargin = CInt(Val(GetSettingFromFile(REGAPP, "Settings", "topmargin", "25")))
    BottomMargin = CInt(Val(GetSettingFromFile(REGAPP, "Settings", "bottommargin", "100")))
    LeftMargin = CInt(Val(GetSettingFromFile(REGAPP, "Settings", "leftmargin", "25")))
    RightMargin = CInt(Val(GetSettingFromFile(REGAPP, "Settings", "rightmargin", "100")))

    ' Creates the image folder up front. A failure is reported but startup continues.
    asPath = CType(ImagePath(""), String)
    If Not IO.Directory.Exists(asPath) Then
      Try
        IO.Directory.CreateDirectory(asPath)
      Catch ex As Exception
        ShowErrorMessage(ex)
      End Try
    End If

    ' A stored password means frmPassword must set PasswordValid. With no password set, access is
    ' granted directly.
    If GetSettingFromFile(REGAPP, "Settings", "Password", "") <> "" Then
      Dim passwordForm As New frmPassword
      passwordForm.ShowDialog()
    Else
      PasswordValid = True
    End If

    ' End stops the process here, so no main form is built when the password dialog did not
    ' validate.
    If Not PasswordValid Then
      End
    End If

    Dim MainForm As New frmMain2

    ' Sets report menu texts and visibility from the definitions loaded above, before the form
    ' builds its controls.
    BuildReportMenus(MainForm)

    ' The upgrade menu and its separator are shown only to licensed users.
    If Licensed Then
      MainForm.mnuUpgrade.Visible = True
      MainForm.mnuSepUpgrade.Visible = True
    Else
      MainForm.mnuUpgrade.Visible = False
      MainForm.mnuSepUpgrade.Visible = False
    End If

    ' The form is prepared through these calls in this order and then shown modally, so main
    ' continues only after it closes.
    MainForm.BuildControls()
    MainForm.InitialLoad()
    MainForm.AlignControls()

    MainForm.ShowCurrentPage()

    MainForm.ShowDialog()

    nagForm = New frmNag
    ' The license is read again after the session, so a license entered while the form was open
    ' suppresses the exit nag.
    If Not IsValidLicense(UCase(GetSettingFromFile(REGAPP, "Settings", "license", ""))) Then
      '-- Display the NAG screen
      nagForm.btnOK.Text = "Exit >>"
      nagForm.ShowDialog()
    End If
  End Sub

  ''' <summary>
  ''' Maps the first 20 entries of aReportDefinitions to the fixed menu items mnuReports001 to
  ''' mnuReports020, in list order.
  ''' </summary>
  Public Sub BuildReportMenus(ByRef afrmMain As frmMain2)

    Dim ReportNumber As Integer = 0
    Dim i As Integer = 0

    For i = 0 To aReportDefinitions.Count - 1
      Dim aReportDefinition As ReportDefinition = DirectCast(aReportDefinitions.Item(i), ReportDefinition)
      ' ReportNumber counts every definition, including those past 20. Each extra definition gets
      ' a message, and ReportNumber stays at 20 or more, so no item is hidden below.
      ReportNumber = ReportNumber + 1
      Select Case ReportNumber
        Case 1 : afrmMain.mnuReports001.Visible = True : afrmMain.mnuReports001.Text = aReportDefinition.Title
        Case 2 : afrmMain.mnuReports002.Visible = True : afrmMain.mnuReports002.Text = aReportDefinition.Title
        Case 3 : afrmMain.mnuReports003.Visible = True : afrmMain.mnuReports003.Text = aReportDefinition.Title
        Case 4 : afrmMain.mnuReports004.Visible = True : afrmMain.mnuReports004.Text = aReportDefinition.Title
        Case 5 : afrmMain.mnuReports005.Visible = True : afrmMain.mnuReports005.Text = aReportDefinition.Title
        Case 6 : afrmMain.mnuReports006.Visible = True : afrmMain.mnuReports006.Text = aReportDefinition.Title
        Case 7 : afrmMain.mnuReports007.Visible = True : afrmMain.mnuReports007.Text = aReportDefinition.Title
        Case 8 : afrmMain.mnuReports008.Visible = True : afrmMain.mnuReports008.Text = aReportDefinition.Title
        Case 9 : afrmMain.mnuReports009.Visible = True : afrmMain.mnuReports009.Text = aReportDefinition.Title
        Case 10 : afrmMain.mnuReports010.Visible = True : afrmMain.mnuReports010.Text = aReportDefinition.Title
        Case 11 : afrmMain.mnuReports011.Visible = True : afrmMain.mnuReports011.Text = aReportDefinition.Title
        Case 12 : afrmMain.mnuReports012.Visible = True : afrmMain.mnuReports012.Text = aReportDefinition.Title
        Case 13 : afrmMain.mnuReports013.Visible = True : afrmMain.mnuReports013.Text = aReportDefinition.Title
        Case 14 : afrmMain.mnuReports014.Visible = True : afrmMain.mnuReports014.Text = aReportDefinition.Title
        Case 15 : afrmMain.mnuReports015.Visible = True : afrmMain.mnuReports015.Text = aReportDefinition.Title
        Case 16 : afrmMain.mnuReports016.Visible = True : afrmMain.mnuReports016.Text = aReportDefinition.Title
        Case 17 : afrmMain.mnuReports017.Visible = True : afrmMain.mnuReports017.Text = aReportDefinition.Title
        Case 18 : afrmMain.mnuReports018.Visible = True : afrmMain.mnuReports018.Text = aReportDefinition.Title
        Case 19 : afrmMain.mnuReports019.Visible = True : afrmMain.mnuReports019.Text = aReportDefinition.Title
        Case 20 : afrmMain.mnuReports020.Visible = True : afrmMain.mnuReports020.Text = aReportDefinition.Title
        Case Else : MsgBox("Unable to add new report for '" & aReportDefinition.Title & "'.  Maximum report menu items exceeded.")
      End Select
    Next

    ' Hides every slot above the count. With 3 reports, items 004 to 020 are hidden and 001 to 003
    ' stay visible.
    If ReportNumber < 20 Then afrmMain.mnuReports020.Visible = False
    If ReportNumber < 19 Then afrmMain.mnuReports019.Visible = False
    If ReportNumber < 18 Then afrmMain.mnuReports018.Visible = False
    If ReportNumber < 17 Then afrmMain.mnuReports017.Visible = False
    If ReportNumber < 16 Then afrmMain.mnuReports016.Visible = False
    If ReportNumber < 15 Then afrmMain.mnuReports015.Visible = False
    If ReportNumber < 14 Then afrmMain.mnuReports014.Visible = False
    If ReportNumber < 13 Then afrmMain.mnuReports013.Visible = False
    If ReportNumber < 12 Then afrmMain.mnuReports012.Visible = False
    If ReportNumber < 11 Then afrmMain.mnuReports011.Visible = False
    If ReportNumber < 10 Then afrmMain.mnuReports010.Visible = False
    If ReportNumber < 9 Then afrmMain.mnuReports009.Visible = False
    If ReportNumber < 8 Then afrmMain.mnuReports008.Visible = False
    If ReportNumber < 7 Then afrmMain.mnuReports007.Visible = False
    If ReportNumber < 6 Then afrmMain.mnuReports006.Visible = False
    If ReportNumber < 5 Then afrmMain.mnuReports005.Visible = False
    If ReportNumber < 4 Then afrmMain.mnuReports004.Visible = False
    If ReportNumber < 3 Then afrmMain.mnuReports003.Visible = False
    If ReportNumber < 2 Then afrmMain.mnuReports002.Visible = False
    ' With no reports at all, the setup menu is hidden as well.
    If ReportNumber < 1 Then
      afrmMain.mnuReports001.Visible = False
      afrmMain.mnuSetup.Visible = False
    End If

  End Sub

#Region "Utility Subroutines"

  ''' <summary>
  ''' Parses the collection's definition file into field definitions and report definitions. An
  ''' asCollectionType value is accepted, but the path is built from CollectionType.
  ''' </summary>
  Public Sub InputCollectionFormat(ByVal asCollectionType As String)

    ' Runs first so a staged .defx copy can supply a missing .def before the existence check
    ' below.
    DefFileUpgradeCheck()

    aFieldDefinitions.Clear()
    aReportDefinitions.Clear()
    aSetupReportDefinitions.Clear()
    Dim aReportDataColumns As ArrayList
    Dim aReportLines As New ArrayList

    Dim asTempPath As String
    asTempPath = StripBackSlash(PathName(Application.ExecutablePath))
    asTempPath = asTempPath & "\" & CollectionType & ".def"

    ' A missing definition file ends the application, because nothing can be shown without field
    ' definitions.
    If Not IO.File.Exists(asTempPath) Then
      MsgBox("Missing '" & asTempPath & "'.", MsgBoxStyle.Exclamation, "Missing file")
      End
    End If

    '-- Open Definition Database file
    Dim fnum As Integer = FreeFile()
    Dim iRecord As Integer = 0
    Dim iPage As Integer = 0
    Dim line As String
    Dim ReportOn As Boolean
    Dim SetupReportOn As Boolean
    Dim Detailed As Boolean
    Dim col1 As Integer
    Dim Filter As String
    Dim MustHaveFields As String
    Dim Heading As String
    Dim Title As String
    Dim LineCounter As Integer
    Dim ReportLine As ReportLine
    Dim aFieldDefinition As FieldDefinition
    Dim aReportDefinition As ReportDefinition
    Dim ImageIndex As Integer
    Dim i As Integer

    ' Image fields are numbered 1, 2, 3 in file order. Any field typed image increments the
    ' counter, even one later rejected as a duplicate or nameless.
    ImageIndex = 0
    col1 = 0
    ReportOn = False

    Try
      FileOpen(fnum, asTempPath, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
      fo = fo + 1
      Heading = ""
      Filter = ""
      MustHaveFields = ""
      Title = ""
      ' The end of the file ends an open report block as a blank line would.
      While Not EOF(fnum) Or ReportOn
        ' Lines are trimmed, so indentation is free. Lines starting with an apostrophe are skipped
        ' before iRecord is counted, including lines inside a report block.
        line = If(EOF(fnum), "", LineInput(fnum))
        line = Trim(line)

        '------------------------------------
        '-- Comments
        Const sComment As String = "'"
        If Left(line, 1) = sComment Then GoTo GetNextLine
        iRecord = iRecord + 1

        ' A blank line closes the open report block. Only blocks opened by <REPORT> or
        ' <DETAILEDREPORT> reach aReportDefinitions.
        If Trim(line) = "" And ReportOn Then
          aReportDefinition = New ReportDefinition
          aReportDefinition.Filter = Filter
          aReportDefinition.Heading = Heading
          aReportDefinition.Title = Title
          aReportDefinition.ReportLines = aReportLines
          aReportDefinition.MustHaveFields = MustHaveFields
          aReportDefinition.DetailedReport = Detailed
          If SetupReportOn Then
          Else
            aReportDefinitions.Add(aReportDefinition)
          End If
          ReportOn = False
          GoTo GetNextLine
        End If

        ' Page and column tags are tested before the report check, so they take effect even inside
        ' a report block. A new page resets the column to 1.
        If Left(UCase(line), 6) = "<PAGE:" Then
          iPage = CInt(Val(Mid(line, 7)))
          col1 = 1
          GoTo GetNextLine
        End If

        If Left(UCase(line), 5) = "<COL:" Then
          col1 = CInt(Val(Mid(line, 6)))
          GoTo GetNextLine
        End If

        ' Opening tags are matched case-insensitively. Each one resets title, filter, heading,
        ' required fields and the line list, so nothing leaks from a previous block.
        If UCase(Trim(line)) = "<REPORT>" Or UCase(Trim(line)) = "<SETUPREPORT>" Or UCase(Trim(line)) = "<DETAILEDREPORT>" Then
          ReportOn = True
          Filter = ""
          Heading = ""
          Title = ""
          MustHaveFields = ""
          aReportLines = New ArrayList
          LineCounter = 0
          If UCase(Trim(line)) = "<SETUPREPORT>" Then
            SetupReportOn = True
          Else
            SetupReportOn = False
          End If
          If UCase(Trim(line)) = "<DETAILEDREPORT>" Then
            Detailed = True
          Else
            Detailed = False
          End If
          GoTo GetNextLine
        End If

        If ReportOn Then
          ' Inside a block, the four keys are matched case-insensitively at the start of the line.
          ' Any other line becomes a report line numbered from 1 in order.
          If Left(UCase(line), 6) = "TITLE=" Then
            Title = Trim(Mid(line, 7))
          ElseIf Left(UCase(line), 7) = "FILTER=" Then
            Filter = Trim(Mid(line, 8))
          ElseIf Left(UCase(line), 8) = "HEADING=" Then
            Heading = Trim(Mid(line, 9))
          ElseIf Left(UCase(line), 9) = "MUSTHAVE=" Then
            MustHaveFields = Trim(Mid(line, 10))
          Else
            LineCounter = LineCounter + 1
            ReportLine = New ReportLine
            ReportLine.Line = LineCounter
            ReportLine.Text = Trim(line)

            aReportDataColumns = New ArrayList
            ParseReportDataColumns(ReportLine.Text, aReportDataColumns)
            ReportLine.ReportDataColumns = aReportDataColumns

            aReportLines.Add(ReportLine)
          End If
          GoTo GetNextLine
        End If

        '-- Ignore blank lines....
        If Trim(modString.StripHiLoBit(line)) = "" Then
          GoTo GetNextLine
        End If

        aFieldDefinition = New FieldDefinition
        ParseFieldDefinition(line, aFieldDefinition)
        ' Each field takes the page and column from the most recent tags. Before any tag, both are
        ' 0.
        aFieldDefinition.DisplayPage = iPage
        aFieldDefinition.DisplayColumn = col1

        If aFieldDefinition.Type = "image" Then
          ImageIndex = ImageIndex + 1
          aFieldDefinition.ImageIndex = ImageIndex
        End If

        ' A field with no parsed name is dropped. A repeated name, compared case-insensitively and
        ' trimmed, is reported, and only the first definition is kept.
        If aFieldDefinition.Name <> "" Then
          Dim DuplicateFieldFound As Boolean = False
          For i = 0 To aFieldDefinitions.Count - 1
            Dim lFieldDef As FieldDefinition = DirectCast(aFieldDefinitions(i), FieldDefinition)
            If Trim(LCase(lFieldDef.Name)) = Trim(LCase(aFieldDefinition.Name)) Then
              MsgBox("Duplicate field defined '" & aFieldDefinition.Name & "'.")
              DuplicateFieldFound = True
              Exit For
            End If
          Next
          If Not DuplicateFieldFound Then
            aFieldDefinitions.Add(aFieldDefinition)
          End If
        End If

GetNextLine:
      End While
      FileClose(fnum)
      fc = fc + 1
    Catch ex As Exception
      ShowErrorMessage(ex)
    End Try

    ' Fills in generic labels if these names are empty.
    If ItemName = "" Then ItemName = "item"
    If PluralItemName = "" Then PluralItemName = "items"
    If AppName = "" Then AppName = "Dormelix Collection"

  End Sub

  ''' <summary>
  ''' Splits a report line at each comma and adds one ReportDataColumn per non-empty segment. For
  ''' example, "*Amount(2)*&lt;sum&gt;^" gives DataField "Amount", DataElement 2, CalculateSum True
  ''' and Sorted True.
  ''' </summary>
  Private Sub ParseReportDataColumns(ByVal asReportLine As String, ByRef aReportDataColumns As ArrayList)

    Dim k As Integer

    Do Until asReportLine = ""

      Dim Position As Integer = 0
      Dim s As String = ""

      Dim DataElement As Integer = 0
      Dim DataField As String = ""

      Dim SortedFlag As Boolean = False
      Dim SumFlag As Boolean = False
      ' Commas always split, so a comma cannot appear inside a field name or a marker.
      Position = InStr(asReportLine, ",")
      If Position > 0 Then
        s = Mid(asReportLine, 1, Position - 1)
        asReportLine = Mid(asReportLine, Position + 1)
      Else
        s = asReportLine
        asReportLine = ""
      End If

      Dim DataElementDigits As String = ""
      Dim asterrixCounter As Integer = 0
      Dim parenthesisCounter As Integer = 0

      ' Characters are sorted by counters. Text after the first asterisk and before any
      ' parenthesis is the field name. Text after the first asterisk and after one parenthesis is
      ' the element digits. Either parenthesis character increments the same counter, and
      ' everything after the second asterisk is ignored.
      For k = 1 To Len(s)
        If Mid(s, k, 1) = "(" Or Mid(s, k, 1) = ")" Then
          parenthesisCounter = parenthesisCounter + 1
        Else
          If Mid(s, k, 1) = "*" Then
            asterrixCounter = asterrixCounter + 1
          Else
            If asterrixCounter = 1 And parenthesisCounter = 0 Then
              DataField = DataField & Mid(s, k, 1)
            End If
            If asterrixCounter = 1 And parenthesisCounter = 1 Then
              DataElementDigits = DataElementDigits & Mid(s, k, 1)
            End If
          End If
        End If
      Next k

      ' The markers can appear anywhere in the segment, including outside the asterisks.
      If InStr(LCase(s), "^") > 0 Then SortedFlag = True
      If InStr(LCase(s), "<sum>") > 0 Then SumFlag = True

      ' Val reads only the leading number. A segment without a parenthesis keeps DataElement -1,
      ' the whole value, so "*Lookup:Site*" gives DataElement -1 and DataField "Lookup:Site".
      DataElement = CInt(Val(DataElementDigits))
      If DataElementDigits = "" Then DataElement = -1

      If s <> "" Then
        Dim reportDataColumn As ReportDataColumn
        reportDataColumn = New ReportDataColumn
        reportDataColumn.DataElement = DataElement
        reportDataColumn.DataField = DataField
        reportDataColumn.Sorted = SortedFlag
        reportDataColumn.CalculateSum = SumFlag
        aReportDataColumns.Add(reportDataColumn)
      End If

    Loop

  End Sub

  ''' <summary>
  ''' Reads one field line. Flag markers are found anywhere in the line, the name comes from its
  ''' leading characters, the display name from square brackets, and the type and length from
  ''' parentheses. For example, "Category [Group Name] (varchar:30) &lt;lookup&gt;" gives name
  ''' "Category", display name "Group Name", type varchar, length 30 and plural "Group Names".
  ''' </summary>
  Private Sub ParseFieldDefinition(ByVal asLine As String, ByRef aFD As FieldDefinition)

    Dim Pos1 As Integer
    Dim i As Integer
    Dim aChar As String
    Dim newName As String = ""
    Dim newDisplayName As String = ""
    Dim newType As String = ""
    Dim newLen As Integer = 0
    Dim newDefaults As String = ""
    Dim newLookup As Boolean = False
    Dim newMulti As Boolean = False
    Dim UpperCase As Boolean = False
    Dim Required As Boolean = False
    Dim Searchable As Boolean = False
    Dim newStatusMessage As String = ""
    Dim Pos As Integer = 0

    If InStr(LCase(asLine), "<lookup>") > 0 Then newLookup = True
    If InStr(LCase(asLine), "<ucase>") > 0 Then UpperCase = True
    If InStr(LCase(asLine), "<required>") > 0 Then Required = True
    If InStr(LCase(asLine), "<searchable>") > 0 Then Searchable = True
    ' Either an empty pair of braces or the <multiple> tag enables multiple values.
    If InStr(asLine, "{}") > 0 Then newMulti = True
    If InStr(LCase(asLine), "<multiple>") > 0 Then newMulti = True

    ' The message is the text after the first "=" following "<message", trimmed and cut at the
    ' next angle bracket. Without an "=", the message is empty.
    Pos = InStr(LCase(asLine), "<message")
    If Pos > 0 Then
      newStatusMessage = Mid(asLine, Pos)
      Pos = InStr(newStatusMessage, "=")
      If Pos > 0 Then
        newStatusMessage = Mid(newStatusMessage, Pos + 1)
        newStatusMessage = Trim(newStatusMessage)
        For i = 1 To Len(newStatusMessage)
          Dim achar1 As String
          achar1 = Mid(newStatusMessage, i, 1)
          If achar1 = ">" OrElse achar1 = "<" Then
            newStatusMessage = Left(newStatusMessage, i - 1)
            newStatusMessage = Trim(newStatusMessage)
            Exit For
          End If
        Next
      Else
        newStatusMessage = ""
      End If
    End If

    ' Defaults are the raw text after "=" up to the next ">", with no trimming. If no ">" follows,
    ' the rest of the line is kept.
    Pos = InStr(LCase(asLine), "<defaults=")
    If Pos > 0 Then
      newDefaults = Mid(asLine, Pos)
      Pos = InStr(newDefaults, "=")
      If Pos > 0 Then
        newDefaults = Mid(newDefaults, Pos + 1)
        Pos = InStr(newDefaults, ">")
        If Pos > 0 Then
          newDefaults = Left(newDefaults, Pos - 1)
        End If
      End If
    End If

    For Pos1 = 1 To Len(asLine)
      aChar = Mid(asLine, Pos1, 1)
      ' The name is built from letters, underscore (95) and "#" (35). It ends at the first other
      ' character, and a space ends it without a message. Digits therefore end the name and
      ' trigger the message, and a line starting with "[" yields an empty name.
      Select Case Asc(LCase(aChar))
        Case 97 To 122, 95, 35 : newName = newName & aChar
        Case Else
          If Asc(aChar) <> 32 Then
            MsgBox("Invalid character in field name '" & asLine & "'" & vbCrLf & _
                "Field names can only contains letters A-Z, _, or #")
          End If
          Exit For
      End Select
    Next

    Pos = InStr(asLine, "[")
    If Pos > 0 Then
      ' A "[" with no closing "]" gives no display name, so the field name is used instead.
      newDisplayName = Mid(asLine, Pos + 1)
      Pos = InStr(newDisplayName, "]")
      If Pos > 0 Then
        newDisplayName = Mid(newDisplayName, 1, Pos - 1)
      Else
        newDisplayName = ""
      End If
    End If
    If newDisplayName = "" Then newDisplayName = newName

    Pos = InStr(asLine, "(")
    If Pos > 0 Then
      newType = Mid(asLine, Pos + 1)
      Pos = InStr(newType, ")")
      If Pos > 0 Then
        newType = Left(newType, Pos - 1)
        Pos = InStr(newType, ":")
        If Pos > 0 Then
          ' The length comes from the number after the colon. Known types then override it: date
          ' 10, boolean 1, int 4, text 256 and money 12. Only varchar keeps the given length, and
          ' unknown types keep their lowercased text.
          newLen = CInt(Val(Mid(newType, Pos + 1)))
        End If
        newType = LCase(newType)
        If Left(newType, 4) = "date" Then
          newType = "date"
          newLen = 10
        ElseIf Left(newType, 7) = "boolean" Then
          newType = "boolean"
          newLen = 1
        ElseIf Left(newType, 7) = "varchar" Then
          newType = "varchar"
        ElseIf Left(newType, 3) = "int" Then
          newType = "int"
          newLen = 4
        ElseIf Left(newType, 4) = "text" Then
          newType = "text"
          newLen = 256
        ElseIf Left(newType, 5) = "money" Then
          newType = "money"
          newLen = 12
        End If
      End If
    End If

    With aFD
      .Name = newName
      .DisplayName = newDisplayName
      ' English plural rules: "Batch" becomes "Batches", "Category" becomes "Categories", "Notes"
      ' stays "Notes", and other names get a trailing "s".
      If LCase(Right(newDisplayName, 2)) = "ch" Then
        .PluralName = newDisplayName & "es"
      ElseIf LCase(Right(newDisplayName, 1)) = "y" Then
        .PluralName = Left(newDisplayName, Len(newDisplayName) - 1) & "ies"
      ElseIf LCase(Right(newDisplayName, 1)) = "s" Then
        .PluralName = newDisplayName
      Else
        .PluralName = newDisplayName & "s"
      End If
      .Len = newLen
      .Defaults = newDefaults
      .AllowMultiple = newMulti
      .Type = newType
      .Lookup = newLookup
      .UpperCase = UpperCase
      .Required = Required
      .Searchable = Searchable
      .StatusMessage = newStatusMessage
    End With

    ' Each lookup field gets a one-line setup report listing its values. The line "*Lookup:Name*"
    ' has no parenthesis, so it parses to DataElement -1.
    If newLookup Then
      Dim aReportDefinition As ReportDefinition
      aReportDefinition = New ReportDefinition
      aReportDefinition.Filter = ""
      aReportDefinition.Heading = newDisplayName
      aReportDefinition.Title = newDisplayName & " List"
      Dim aReportLines As ArrayList
      aReportLines = New ArrayList
      Dim aReportLine As ReportLine
      aReportLine = New ReportLine
      aReportLine.Line = 1
      aReportLine.Text = "*Lookup:" & newName & "*"

      Dim aReportDataColumns As ArrayList
      aReportDataColumns = New ArrayList
      ParseReportDataColumns(aReportLine.Text, aReportDataColumns)
      aReportLine.ReportDataColumns = aReportDataColumns

      aReportLines.Add(aReportLine)
      aReportDefinition.ReportLines = aReportLines
      aReportDefinition.DetailedReport = False
      aSetupReportDefinitions.Add(aReportDefinition)
    End If

  End Sub

#End Region

#Region "Error Message"
  ''' <summary>
  ''' Shows the error text and returns True only when the user answers Yes.
  ''' </summary>
  Public Function ShowErrorMessageContinue(ByVal ex As Exception) As Boolean
    If MsgBox("Error. " & ex.Message & vbCrLf & "Continue processing?", MsgBoxStyle.YesNo, "Error") = MsgBoxResult.Yes Then
      Return True
    Else
      Return False
    End If
  End Function
#End Region

#Region "String Modifications"

  ''' <summary>
  ''' Builds a copy of the string with each underscore replaced by a space, one character at a time.
  ''' </summary>
  Public Function ReplaceUnderscoresWithSpaces(ByVal asName As String) As String
    Dim lLoop As Integer
    Dim asNewName As String
    For lLoop = 1 To Len(asName)
      If Mid(asName, lLoop, 1) = "_" Then
        asNewName = asNewName & " "
      Else
        asNewName = asNewName & Mid(asName, lLoop, 1)
      End If
    Next
    Return asNewName
  End Function

#End Region

  ''' <summary>
  ''' Installs a staged definition file. When the .defx copy exists and the .def file does not,
  ''' .defx is copied to .def. An existing .def is never overwritten.
  ''' </summary>
  Private Sub DefFileUpgradeCheck()
    Dim asDefFile As String
    Dim asDefFileOld As String
    Dim asDefFileNew As String
    Dim asDefFileUpgraded As String

    asDefFile = StripBackSlash(PathName(Application.ExecutablePath)) & "\" & CollectionType & ".def"
    asDefFileOld = StripBackSlash(PathName(Application.ExecutablePath)) & "\" & CollectionType & ".defold"
    asDefFileNew = StripBackSlash(PathName(Application.ExecutablePath)) & "\" & CollectionType & ".defnew"
    asDefFileUpgraded = StripBackSlash(PathName(Application.ExecutablePath)) & "\" & CollectionType & ".defx"

    If IO.File.Exists(asDefFileUpgraded) Then
      If Not IO.File.Exists(asDefFile) Then
        Try
          IO.File.Copy(asDefFileUpgraded, asDefFile)
        Catch
          ' After a failed copy, InputCollectionFormat still finds no .def file and ends the
          ' application.
          MsgBox("Error renaming file '" & asDefFileUpgraded & "'.", MsgBoxStyle.OkOnly, "Error")
          Exit Sub
        End Try
      End If
    End If
  End Sub

End Module
End Namespace
