' Prints two kinds of report into a PrintPreviewDialog: a columnar list report and a detailed
' report that prints one record at a time. Report loads a definition and can ask for filter values
' first. BuildDataArrayList then builds a sorted list of records, or of lines from a lookup text
' file, and pd_PrintDrawPage takes rows off the front of that list page by page. After the last
' page the list is refilled from a saved clone so the preview can render again. DetailedReport
' opens the data file, and pd_PrintDrawPageDetailed prints each record through PrintRecord, which
' can stop partway through a record and resume on the next page. The module-level x, y, page,
' count and PageBreakNeeded carry layout state between the drawing helpers, so each page handler
' resets them before it draws.
Option Strict Off
Option Explicit On 
Namespace Collect
Module modReport
	
	''' <summary>
	''' The report definition chosen by Report. All list-report building and drawing reads it.
	''' </summary>
	Private rd As ReportDefinition
	''' <summary>
	''' A working report line that several methods reuse as their loop variable, so its value means
	''' nothing between calls.
	''' </summary>
	Private rl As ReportLine
	Private PageHeight As Integer
	Private PageWidth As Integer
	''' <summary>
	''' Set by NewLine and NewHalfLine once y passes the bottom limit. The row loop in
	''' pd_PrintDrawPage stops on it.
	''' </summary>
	Private PageBreakNeeded As Boolean
	Private FooterPrinted As Boolean
	''' <summary>
	''' Rows still to print. pd_PrintDrawPage removes them from the front as it draws them.
	''' </summary>
	Private aDataArrayList As System.Collections.ArrayList
	''' <summary>
	''' A clone of the full sorted list, copied back into aDataArrayList after the last page so
	''' another render starts with every row.
	''' </summary>
	Private aSavedDataArrayList As System.Collections.ArrayList
	''' <summary>
	''' Column positions built from rd.Heading on the first page only, because the count check in
	''' pd_PrintDrawPage skips BuildColumnArray once the list has entries.
	''' </summary>
	Private aReportColumns As System.Collections.ArrayList
	Private aMustHaveFields As System.Collections.ArrayList
	Private aSortedFields As System.Collections.ArrayList
	''' <summary>
	''' Rows actually drawn. It is printed as "Count:" on the last page and reset to zero
	''' afterwards.
	''' </summary>
	Private count As Integer
	''' <summary>
	''' The record the detailed report is printing. GetDataValueByDataName reads its fields.
	''' </summary>
	Private DetailedDR As DataRecord
	''' <summary>
	''' An optional queue of values. Each value, taken from the front, selects the next record of
	''' the detailed report.
	''' </summary>
	Private maFD0 As System.Collections.ArrayList
	Private msFD0Dataname As String
	
	''' <summary>
	''' Vertical step for each wrapped text line and for each field in the detailed report.
	''' </summary>
	Public LineHeight As Integer = 22
	
	Public CurrentPrinterName As String = ""
	
	Private page As Integer = 0
	Private MustHaveFieldData As String = ""
	
	
	
	Private fb As New System.Drawing.Font("Arial", 12, System.Drawing.FontStyle.Bold)
	Private fh As New System.Drawing.Font("Arial", 9, System.Drawing.FontStyle.Bold)
	Private f As New System.Drawing.Font("Arial", 9, System.Drawing.FontStyle.Regular)
	Private fsmall As New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)
	Private fsmallb As New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Bold)
	Private b As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
	
	Private p As New System.Drawing.Pen(System.Drawing.Color.Black)
	
	Private x As Integer = 0
	Private y As Integer = 0
	
	''' <summary>
	''' Margins are in the same units as PageBounds, which is hundredths of an inch for
	''' PrintDocument pages.
	''' </summary>
	Public TopMargin As Integer = 50
	Public BottomMargin As Integer = 75
	Public LeftMargin As Integer = 35
	Public RightMargin As Integer = 65
	
	''' <summary>
	''' True when the only report line is a *LOOKUP: line. The rows are then plain strings, not
	''' DataRecords.
	''' </summary>
	Private SimpleReport As Boolean = False
	
	Private ReportCurrentPage As Integer = 1
	''' <summary>
	''' True while a detailed record is spread over more than one page.
	''' </summary>
	Private PrintingRecord As Boolean = False
	
	''' <summary>
	''' Width of one detailed-report column: a label column of LabelColumnWidth followed by room for
	''' the value.
	''' </summary>
	Private MaxColWidth As Integer = 350
	
	Private col As Integer = 1
	
	''' <summary>
	''' Index into aFieldDefinitions at which PrintRecord resumes on the next page.
	''' </summary>
	Private miNextFieldDefinition As Integer = 0
	
	''' <summary>
	''' The y at which the field columns start on the current page. Each new column starts again at
	''' this y.
	''' </summary>
	Private ColumnTopMargin As Integer = 0
	Private LabelColumnWidth As Integer = 100
	
	''' <summary>
	''' Text that PrintMultiLineText could not fit on the page. PrintRecord prints it first on the
	''' next page.
	''' </summary>
	Private TextToPrint As String = ""
	
	
	''' <summary>
	''' Starts with fresh lists and zeroed column sums. It splits the must-have list, collects sort
	''' fields, and then either takes the lookup-file path or reads every record that
	''' DataFileReadRecord accepts for FindDataname and FindDatavalue. Each kept record gets a
	''' SortKey, and the list is sorted with the default comparer, so DataRecord's own comparison
	''' decides the order.
	''' </summary>
	Private Sub BuildDataArrayList()
		Dim DR As DataRecord
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim SortKey As String
		Dim rdc As ReportDataColumn
		Dim sTemp As String
		Dim sMustHave As String
		Dim OK As Boolean
		Dim sField As String
		Dim sNeedField As String
		Dim sValue As String
		
		aDataArrayList = New System.Collections.ArrayList
		aSavedDataArrayList = New System.Collections.ArrayList
		aReportColumns = New System.Collections.ArrayList
		
		aMustHaveFields = New System.Collections.ArrayList
		aSortedFields = New System.Collections.ArrayList
		
		'   Clear Sums
		For i = 0 To rd.ReportLines.Count - 1
			rl = rd.ReportLines.Item(i)
			For j = 0 To rl.ReportDataColumns.Count - 1
				rdc = rl.ReportDataColumns.Item(j)
				rdc.Sum = 0
			Next
		Next
		
		
		'   Build Report Specific MustHave fields
		'   that must be checked for all records.
		If rd.MustHaveFields <> "" Then
			sTemp = ""
			' Splits on commas and skips empty pieces, so "name,,city" gives "name" and "city".
			' Pieces are not trimmed, so "name, city" keeps the leading space in " city".
			For i = 1 To Len(rd.MustHaveFields)
				If Mid(rd.MustHaveFields, i, 1) = "," Then
					If sTemp <> "" Then
						aMustHaveFields.Add(sTemp)
					End If
					sTemp = ""
				Else
					sTemp = sTemp & Mid(rd.MustHaveFields, i, 1)
				End If
			Next 
			If Len(sTemp) > 0 Then
				aMustHaveFields.Add(sTemp)
			End If
		End If
		
		'   Select Sorted fields - if any
		rl = rd.ReportLines.Item(0)
		' Only the first report line marks sort fields. An empty ReportLines collection would fail
		' at Item(0).
		For i = 0 To rl.ReportDataColumns.Count - 1
			rdc = rl.ReportDataColumns.Item(i)
			If rdc.Sorted Then
				aSortedFields.Add(rdc.DataField)
			End If
		Next 
		count = 0
		
		If rd.ReportLines.Count = 1 Then
			rl = rd.ReportLines.Item(0)
			sTemp = rl.Text
			If UCase(Left(Trim(sTemp), 8)) = "*LOOKUP:" Then
				SimpleReport = True
				BuildSimpleLookupDataArrayList(sTemp)
				
				Exit Sub
			End If
		End If
		
		'   next line may take a while until I find a better way.
		Call DataFileOpenRead()
		' A read that returns False skips that record. Reading stops at the end of hDataIn.
		Do While Not EOF(hDataIn)
			DR = New DataRecord
			If DataFileReadRecord(DR, FindDataname, FindDatavalue) Then
				SortKey = ""
				OK = True
				' Only a field that is present with an empty value rejects the record. For
				' must-have "name", "Name=" drops it, "Name=Bob" keeps it, and a record with no
				' name field is also kept. The prefix match ignores case.
				If aMustHaveFields.Count > 0 Then
					For j = 0 To aMustHaveFields.Count - 1
						sMustHave = LCase(aMustHaveFields.Item(j))
						sValue = ""
						For k = 0 To DR.Fields.Count - 1
							sField = DR.Fields.Item(k)
							If LCase(Mid(sField, 1, Len(sMustHave) + 1)) = sMustHave & "=" Then
								sValue = Mid(sField, Len(sMustHave) + 2)
								If sValue = "" Then
									OK = False
									Exit For
								End If
							End If
						Next 
						
						If Not OK Then
							Exit For
						End If
					Next 
				End If
				
				
				' Pieces join in sort-field order. A field that appears twice in the record adds
				' two pieces. Each piece comes from SortKeyValue with a width set by the field's
				' type, so keys compare field by field.
				If aSortedFields.Count > 0 Then
					For j = 0 To aSortedFields.Count - 1
						sNeedField = LCase(aSortedFields.Item(j))
						sValue = Nothing
						For k = 0 To DR.Fields.Count - 1
							sField = DR.Fields.Item(k)
							If LCase(Mid(sField, 1, Len(sNeedField) + 1)) = sNeedField & "=" Then
								sValue = Mid(sField, Len(sNeedField) + 2)
								SortKey = SortKey & SortKeyValue(sValue, DR.Fields.Item(k))
							End If
						Next 
						' A record without the field gets the piece of an empty value in its place.
						If sValue Is Nothing Then SortKey = SortKey & SortKeyValue("", sNeedField & "=")
					Next 
				End If
				If OK Then
					DR.SortKey = SortKey
					aDataArrayList.Add(DR)
				End If
			End If
		Loop 
		
		Call DataFileClose()
		
		Call aDataArrayList.Sort()
		
		' ArrayList.Clone is a shallow copy, so both lists hold the same DataRecord objects.
		aSavedDataArrayList = aDataArrayList.Clone()
		
	End Sub
	
	
	''' <summary>
	''' Takes the field name from before the first "=" in asDataline and looks it up in
	''' aFieldDefinitions, ignoring case, to get a type and a length. It then builds a piece of
	''' fixed width so that keys compare as strings. For type "int", "42" gives Format(42, "000000")
	''' = "000042". With no matching definition the length stays 10 and the Case Else branch is
	''' used.
	''' </summary>
	Private Function SortKeyValue(ByVal asDatavalue As String, ByVal asDataline As String) As String
		Dim j As Integer
		Dim lenval As Integer = 10
		Dim sType As String
		Dim pos As Integer
		Dim sDataname As String
		Dim rFD As FieldDefinition
		
		pos = InStr(asDataline, "=")
		If pos > 0 Then
			sDataname = Mid(asDataline, 1, pos - 1)
		End If
		
		
		For j = 0 To aFieldDefinitions.Count - 1
			rFD = aFieldDefinitions.Item(j)
			If LCase(rFD.Name) = LCase(sDataname) Then
				lenval = rFD.Len
				sType = rFD.Type
				Exit For
			End If
		Next 
		
		Select Case LCase(sType)
			Case "money"
				SortKeyValue = LeftZeroFill(StripAlpha(asDatavalue), 12)
			Case "image"
				SortKeyValue = PadR(asDatavalue, 50)
			Case "text"
				SortKeyValue = PadR(asDatavalue, 100)
			Case "int"
				SortKeyValue = Format(Val(asDatavalue), "000000")
			Case "date"
				SortKeyValue = ConvertDateToYYYYMMDD(asDatavalue)
			Case Else
				SortKeyValue = PadR(asDatavalue, lenval)
		End Select
		
	End Function
	
	
	
	''' <summary>
	''' Reads rd.Heading as comma-separated "Name%pct" entries; an entry without "%" gets 15. For
	''' "Name%40,City%30,Zip" the shares are 40, 30 and 15. If they add up to more than 100 they are
	''' all scaled down, so 80 and 40 (total 120) become about 67 and 33.
	''' </summary>
	Private Sub BuildColumnArray()
		Dim i As Integer
		Dim j As Integer
		Dim start As Integer
		Dim sTemp As String
		Dim sHead As String
		Dim sPct As String
		Dim sColumnName As String
		Dim rc As ReportColumn
		Dim ratio As Double
		Dim x As Integer
		
		sTemp = rd.Heading
		j = 0
		Do While sTemp <> ""
			start = 0
			sHead = ""
			sPct = ""
			sColumnName = ""
			start = InStr(sTemp, ",")
			If start > 0 Then
				sHead = Mid(sTemp, 1, start - 1)
				sTemp = Mid(sTemp, start + 1)
			Else
				sHead = sTemp
				sTemp = ""
			End If
			start = InStr(sHead, "%")
			If start > 0 Then
				sColumnName = Mid(sHead, 1, start - 1)
				sPct = Mid(sHead, start + 1)
			Else
				sColumnName = sHead
				sPct = "15"
			End If
			' An empty entry between two commas adds no column.
			If sHead <> "" Then
				rc = New ReportColumn
				rc.Heading = sColumnName
				rc.Pct = Val(sPct)
				j = j + rc.Pct
				aReportColumns.Add(rc)
			End If
		Loop 
		
		'   Prevent Total Percentages from exceeding 100%
		If j > 100 Then
			ratio = 100 / j
			For i = 0 To aReportColumns.Count - 1
				rc = aReportColumns.Item(i)
				rc.Pct = rc.Pct * ratio
			Next 
		End If
		
		'   Find Columns
		x = LeftMargin
		For i = 0 To aReportColumns.Count - 1
			rc = aReportColumns.Item(i)
			rc.x1 = x
			rc.x2 = x + (rc.Pct / 100 * (PageWidth - LeftMargin - RightMargin))
			x = rc.x2 + 2
		Next 
		
	End Sub
	
	''' <summary>
	''' The file name is the text after the first ":", trimmed, with its last character removed. The
	''' method reads &lt;database folder&gt;\name.txt, copying &lt;program folder&gt;\name.default
	''' there first if the .txt file is missing. If neither file exists it creates an empty .txt and
	''' returns with both lists empty. A failed copy also returns with both lists empty.
	''' </summary>
	Private Sub BuildSimpleLookupDataArrayList(ByVal asReportLine As String)
		Dim pos As Integer
		Dim sDefaultFile As String
		Dim sFilename As String
		Dim sReadname As String
		Dim hLook As Integer
		Dim sLine As String
		
		pos = InStr(asReportLine, ":")
		sFilename = Mid(asReportLine, pos + 1)
		sFilename = Trim(sFilename)
		sFilename = Left(sFilename, Len(sFilename) - 1)
		
		aDataArrayList.Clear()
		aSavedDataArrayList.Clear()
		
		sReadname = StripBackSlash(PathName(CurrentDatabasePath)) & "\" & sFilename & ".txt"
		
		sDefaultFile = StripBackSlash(PathName(System.Windows.Forms.Application.ExecutablePath)) & "\" & sFilename & ".default"
		
		If Not System.IO.File.Exists(sReadname) Then
			If System.IO.File.Exists(sDefaultFile) Then
				Try 
					System.IO.File.Copy(sDefaultFile, sReadname)
				Catch ex As System.Exception
					ShowErrorMessage(ex)
					Exit Sub
				End Try
			Else
				hLook = FreeFile
				FileOpen(hLook, sReadname, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
				fo = fo + 1
				FileClose(hLook)
				fc = fc + 1
				Exit Sub
			End If
		End If
		hLook = FreeFile
		FileOpen(hLook, sReadname, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
		fo = fo + 1
		Do Until EOF(hLook)
			sLine = LineInput(hLook)
			If sLine <> "" Then
				aDataArrayList.Add(sLine)
			End If
		Loop 
		FileClose(hLook)
		fc = fc + 1
		
		aDataArrayList.Sort()
		aSavedDataArrayList = aDataArrayList.Clone()
		
	End Sub
	
	
	''' <summary>
	''' A filter of the form "lookup:&lt;dataname&gt;" shows a multi-select dialog prefilled from
	''' the saved setting. Cancelling ends the call without printing. The chosen text goes into
	''' FindReportDatavalues and is saved back for next time. Both filter globals are cleared when
	''' the preview closes.
	''' </summary>
	Public Sub Report(ByRef PPD As System.Windows.Forms.PrintPreviewDialog, ByVal aiRptNo As Integer, ByVal abSetupReport As Boolean)
		If abSetupReport Then
			rd = GetSetupReportDef(aiRptNo)
		Else
			rd = GetReportDef(aiRptNo)
		End If
		SimpleReport = False
		MustHaveFieldData = ""
		FindReportDataname = ""
		FindReportDatavalues = ""
		If rd.Filter <> "" Then
			If Left(LCase(rd.Filter), 7) = "lookup:" Then
				Dim sLookupLabel As String
				Dim TextT As New System.Windows.Forms.TextBox
				Dim fSelect As New frmMultiSelectLookup
				Dim j As Integer
				Dim fd As FieldDefinition
				' If several definitions match, the last one's PluralName is used. If none
				' matches, the label is empty and the title reads "Select  to Print".
				For j = 0 To aFieldDefinitions.Count - 1
					fd = aFieldDefinitions.Item(j)
					If LCase(fd.Name) = LCase(Mid(rd.Filter, 8)) Then
						sLookupLabel = fd.PluralName
					End If
				Next 
				fSelect.Text = "Select " & sLookupLabel & " to Print"
				fSelect.btnSelect.Text = "&Print"
				
				fSelect.DataName = Mid(rd.Filter, 8)
				FindReportDataname = fSelect.DataName
				fSelect.ReturnToControl = TextT
				fSelect.SelectedItems = GetSettingFromFile(REGAPP, "Settings", "ReportFilter_" & fSelect.DataName, "")
				fSelect.ShowDialog()
				If CancelMultiSelectLookup Then
					FindReportDataname = ""
					Exit Sub
				End If
				
				FindReportDatavalues = TextT.Text
				SaveSettingToFile(REGAPP, "Settings", "ReportFilter_" & fSelect.DataName, TextT.Text)
				
			End If
		End If
		
		BuildDataArrayList()
		
		Dim PD As New System.Drawing.Printing.PrintDocument
		
		' The printer name is set only when it matches an installed printer, ignoring case.
		' Otherwise the default printer is used.
		If CurrentPrinterName <> "" Then
			Dim iPrinter As Integer
			For iPrinter = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
				If LCase(System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(iPrinter)) = LCase(CurrentPrinterName) Then
					PD.PrinterSettings.PrinterName = CurrentPrinterName
				End If
			Next iPrinter
		End If
		
		Dim paperSize1 As New System.Drawing.Printing.PaperSize("Letter", 850, 1100)
		PD.DefaultPageSettings.Landscape = False
		
		PPD.Document = PD
		AddHandler PD.PrintPage, AddressOf pd_PrintDrawPage
		
		PPD.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		PPD.WindowState = System.Windows.Forms.FormWindowState.Maximized
		' ShowDialog renders the preview by raising PrintPage until HasMorePages is False.
		' Printing from the preview raises it again, which is why the last page restores the rows,
		' totals and page number.
		PPD.ShowDialog()
		' The last page opened the data file again for another run.
		Call DataFileClose()
		
		FindReportDataname = ""
		FindReportDatavalues = ""
		
	End Sub
	
	''' <summary>
	''' Each page draws the title, the headings, a rule and as many rows as fit. It then draws the
	''' running column sums and, on the last page, the count and the footer. It sets HasMorePages
	''' while rows remain. Rows are removed even when DrawFormattedLine drew nothing for them.
	''' </summary>
	Private Sub pd_PrintDrawPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		Dim g As System.Drawing.Graphics
		Dim rcol As ReportColumn
		Dim rdcol As ReportDataColumn
		Dim i As Integer
		Dim j As Integer
		
		g = ev.Graphics
		PageHeight = ev.PageBounds.Height
		PageWidth = ev.PageBounds.Width
		
		If aReportColumns.Count < 1 Then
			BuildColumnArray()
		End If
		
		PageBreakNeeded = False
		FooterPrinted = False
		
		page = page + 1
		
		y = TopMargin
		x = LeftMargin
		
		DrawCenter(g, rd.Title, fb, b)
		NewLine(g)
		NewLine(g)
		NewLine(g)
		DrawHeading(g, fh, b)
		
		g.DrawLine(p, LeftMargin, y, PageWidth - RightMargin, y)
		
		NewHalfLine(g)
		
		Dim sTmp As String
		Dim dr As DataRecord
		Do While aDataArrayList.Count > 0 And PageBreakNeeded = False
			If SimpleReport Then
				sTmp = aDataArrayList.Item(0)
				DrawLine(g, sTmp, f, b)
				count = count + 1
			Else
				dr = aDataArrayList.Item(0)
				DrawFormattedLine(g, dr, f, b)
			End If
			aDataArrayList.Remove(aDataArrayList.Item(0))
		Loop 
		
		' The sums are drawn on every page at the current y, showing the totals so far. Data
		' column j is drawn in heading column j, so each report line needs no more data columns
		' than there are heading columns.
		If Not SimpleReport Then
			Dim sSum As String
			For i = 0 To rd.ReportLines.Count - 1
				rl = rd.ReportLines.Item(i)
				For j = 0 To rl.ReportDataColumns.Count - 1
					rdcol = rl.ReportDataColumns.Item(j)
					If rdcol.CalculateSum Then
						sSum = CStr(rdcol.Sum)
						rcol = aReportColumns.Item(j)
						Dim r As New System.Drawing.RectangleF
						Dim sf As System.Drawing.SizeF
						r.X = rcol.x1
						r.Y = y
						sf = g.MeasureString(sSum, f)
						r.Height = sf.Height
						r.Width = rcol.x2 - rcol.x1 + 1
						g.DrawString(sSum, f, b, r)
					End If
				Next 
			Next 
		End If
		
		If aDataArrayList.Count = 0 Then
			NewLine(g)
			DrawLine(g, "Count: " & count, f, b)
		End If
		
		If Not FooterPrinted Then
			Footer(g)
		End If
		
		' After the last page, the rows, page number, count and sums are restored so the next
		' render starts over.
		If aDataArrayList.Count > 0 Then
			ev.HasMorePages = True
		Else
			aDataArrayList = aSavedDataArrayList.Clone()
			ev.HasMorePages = False
			page = 0
			count = 0
			For i = 0 To rd.ReportLines.Count - 1
				rl = rd.ReportLines.Item(i)
				For j = 0 To rl.ReportDataColumns.Count - 1
					rdcol = rl.ReportDataColumns.Item(j)
					rdcol.Sum = 0
				Next 
			Next 
			Call DataFileClose()
			Call DataFileOpenRead()
			DetailedDR = New DataRecord
			Call DataFileReadRecord(DetailedDR, FindDataname, FindDatavalue)
			
		End If
		
	End Sub
	
	
	''' <summary>
	''' The selected filter values wrap across the full width between the margins, and
	''' PrintMultiLineText moves the module-level y past them. Heading height is measured with f but
	''' the text is drawn with aFont.
	''' </summary>
	Private Sub DrawHeading(ByRef g As System.Drawing.Graphics, ByRef aFont As System.Drawing.Font, ByRef aBrush As System.Drawing.Brush)
		Dim i As Integer
		Dim r As New System.Drawing.RectangleF
		Dim sf As System.Drawing.SizeF
		Dim rc As ReportColumn
		
		If FindReportDatavalues <> "" Then
			PrintMultiLineText(g, "Selected: " & FindReportDatavalues, fsmall, aBrush, LeftMargin, y, PageWidth - (RightMargin + LeftMargin))
			NewLine(g)
			NewLine(g)
		End If
		
		For i = 0 To aReportColumns.Count - 1
			rc = aReportColumns.Item(i)
			r.X = rc.x1
			r.Y = y
			sf = g.MeasureString(rc.Heading, f)
			r.Height = sf.Height
			r.Width = rc.x2 - rc.x1 + 1
			g.DrawString(rc.Heading, aFont, aBrush, r)
			
		Next 
		NewLine(g)
		
	End Sub
	
	
	''' <summary>
	''' For every report line, each data column j finds the record field whose name, before its "=",
	''' matches DataField ignoring case. It can narrow the value to one element and draws it in
	''' heading column j's rectangle, all at the same y. A record with no value in any column
	''' neither counts nor moves y down.
	''' </summary>
	Private Sub DrawFormattedLine(ByRef g As System.Drawing.Graphics, ByVal aDR As DataRecord, ByRef aFont As System.Drawing.Font, ByRef aBrush As System.Drawing.Brush)
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim r As New System.Drawing.RectangleF
		Dim sf As System.Drawing.SizeF
		Dim sValue As String
		Dim pos As Integer
		Dim Found As Boolean
		Dim sTmp As String
		Dim sField As String
		Dim rc As ReportColumn
		Dim rdc As ReportDataColumn
		
		Found = False
		For i = 0 To rd.ReportLines.Count - 1
			rl = rd.ReportLines.Item(i)
			For j = 0 To rl.ReportDataColumns.Count - 1
				rc = aReportColumns.Item(j)
				rdc = rl.ReportDataColumns.Item(j)
				sValue = ""
				For k = 0 To aDR.Fields.Count - 1
					sField = aDR.Fields.Item(k)
					pos = InStr(sField, "=")
					If pos > 0 Then
						sTmp = Mid(sField, 1, pos - 1)
						If LCase(sTmp) = LCase(rdc.DataField) Then
							sValue = Mid(sField, pos + 1)
							If rdc.DataElement <> -1 Then
								sValue = GetDataElement(sValue, rdc.DataElement)
							End If
							Exit For
						End If
					End If
				Next 
				
				r.X = rc.x1
				r.Y = y
				sf = g.MeasureString(sValue, f)
				r.Height = sf.Height
				r.Width = rc.x2 - rc.x1 + 1
				If sValue <> "" Then
					g.DrawString(sValue, aFont, aBrush, r)
					Found = True
				End If
				If rdc.CalculateSum Then
					' An empty or non-numeric value adds Val of the stripped text, which is 0 for
					' an empty string.
					rdc.Sum = rdc.Sum + Val(StripAlpha(sValue))
				End If
			Next 
		Next 
		If Found Then
			count = count + 1
			NewLine(g)
		End If
	End Sub
	
	
	''' <summary>
	''' Returns the zero-based element of a value split on MultiItemDelimiter, trimmed. If the
	''' delimiter were ";", "red; blue" with element 1 would give "blue". An element past the end
	''' leaves the result as Nothing, which the caller's &lt;&gt; "" test treats like an empty
	''' string.
	''' </summary>
	Private Function GetDataElement(ByVal asVal As String, ByVal aiElement As Integer) As String
		Dim j As Integer
		Dim el As Integer = 0
		Dim sVal As String
		
		For j = 1 To Len(asVal)
			If Mid(asVal, j, 1) = MultiItemDelimiter Then
				If aiElement = el Then
					GetDataElement = Trim(sVal)
					GoTo GotIt
				End If
				sVal = ""
				el = el + 1
			Else
				sVal = sVal & Mid(asVal, j, 1)
			End If
		Next 
		If aiElement = el Then
			GetDataElement = Trim(sVal)
		End If
GotIt: 
		
	End Function
	
	''' <summary>
	''' Draws the short date on the left, the database name centred between the margins and "Page n"
	''' ending at the right margin, all on one line at the bottom margin.
	''' </summary>
	Private Sub Footer(ByRef g As System.Drawing.Graphics)
		Dim s As String
		Dim w As Integer
		
		s = Format(Now, "d")
		
		x = LeftMargin
		y = PageHeight - BottomMargin - g.MeasureString("X", fsmall).Height
		
		g.DrawString(s, fsmall, b, x, y)
		
		'   Center Database Name
		w = CInt(g.MeasureString(CurrentDatabaseName, fsmall).Width)
		
		x = LeftMargin + (PageWidth - LeftMargin - RightMargin) / 2
		x = x - (w / 2)
		y = PageHeight - BottomMargin - g.MeasureString("X", fsmall).Height
		g.DrawString(CurrentDatabaseName, fsmall, b, x, y)
		
		s = "Page " & page
		x = PageWidth - RightMargin - g.MeasureString(s, f).Width
		g.DrawString(s, fsmall, b, x, y)
		
	End Sub
	
	Private Sub DrawLine(ByRef g As System.Drawing.Graphics, ByVal asText As String, ByRef aFont As System.Drawing.Font, ByRef aBrush As System.Drawing.Brush)
		x = LeftMargin
		g.DrawString(asText, aFont, aBrush, x, y)
		NewLine(g)
	End Sub
	
	''' <summary>
	''' Centres text between the margins. On an 850-wide page the centre is 35 + 750/2 = 410, so
	''' text 200 wide starts at 310.
	''' </summary>
	Private Sub DrawCenter(ByRef g As System.Drawing.Graphics, ByVal asText As String, ByRef aFont As System.Drawing.Font, ByRef aBrush As System.Drawing.Brush)
		Dim w As Integer
		w = CInt(g.MeasureString(asText, aFont).Width)
		x = LeftMargin + (PageWidth - LeftMargin - RightMargin) / 2
		x = x - (w / 2)
		g.DrawString(asText, aFont, aBrush, x, y)
	End Sub
	
	''' <summary>
	''' The limit is PageHeight - BottomMargin - 50. On a 1100-high page, y past 975 asks for a page
	''' break.
	''' </summary>
	Private Sub NewLine(ByRef g As System.Drawing.Graphics)
		y = y + g.MeasureString("X", f).Height
		x = LeftMargin
		If y > (PageHeight - BottomMargin - 50) Then
			PageBreakNeeded = True
		End If
	End Sub
	
	Private Sub NewHalfLine(ByRef g As System.Drawing.Graphics)
		y = y + (g.MeasureString("X", f).Height / 2)
		x = LeftMargin
		If y > (PageHeight - BottomMargin - 50) Then
			PageBreakNeeded = True
		End If
	End Sub
	
	''' <summary>
	''' The report number counts from 1, so 1 returns the first definition. 0 or a number past the
	''' end returns Nothing.
	''' </summary>
	Private Function GetReportDef(ByVal aiRptNo As Integer) As ReportDefinition
		Dim j As Integer
		Dim k As Integer = 0
		Dim rd As ReportDefinition
		
		'   This function finds an report based on the report number
		'   and returns a pointer to it.
		
		
		For j = 0 To aReportDefinitions.Count - 1
			k = k + 1
			If k = aiRptNo Then
				rd = aReportDefinitions.Item(j)
				Exit For
			End If
		Next 
		GetReportDef = rd
		
	End Function
	
	''' <summary>
	''' Unlike GetReportDef, the index here counts from 0, because it compares with j, not k.
	''' </summary>
	Private Function GetSetupReportDef(ByVal aiRptNo As Integer) As ReportDefinition
		Dim j As Integer
		Dim k As Integer = 0
		Dim rd As ReportDefinition
		
		'   This function finds an report based on the report number
		'   and returns a pointer to it.
		
		
		For j = 0 To aSetupReportDefinitions.Count - 1
			Dim rdt As ReportDefinition
			rdt = aSetupReportDefinitions.Item(j)
			Dim s As String
			s = "i=" & j & " c=" & k & " rd.Title=" & rdt.Title
			Debug.WriteLine(s)
			k = k + 1
			If j = aiRptNo Then
				rd = aSetupReportDefinitions.Item(j)
				Exit For
			End If
		Next 
		GetSetupReportDef = rd
		
	End Function
	
	
	''' <summary>
	''' When aFD0 is given, its first value becomes FindDatavalue and is removed. The list is passed
	''' by reference, so the caller's list is emptied as records print. The first matching record is
	''' read before the preview opens.
	''' </summary>
	Public Sub DetailedReport(ByRef PPD As System.Windows.Forms.PrintPreviewDialog, Optional ByVal asFD0DataName As String = "", Optional ByVal aFD0 As System.Collections.ArrayList = Nothing)
		maFD0 = aFD0
		msFD0Dataname = asFD0DataName
		
		Dim PD As New System.Drawing.Printing.PrintDocument
		
		If CurrentPrinterName <> "" Then
			Dim iPrinter As Integer
			For iPrinter = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
				If LCase(System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(iPrinter)) = LCase(CurrentPrinterName) Then
					PD.PrinterSettings.PrinterName = CurrentPrinterName
				End If
			Next iPrinter
		End If
		
		Dim paperSize1 As New System.Drawing.Printing.PaperSize("Letter", 850, 1100)
		PD.DefaultPageSettings.Landscape = False
		
		PPD.Document = PD
		AddHandler PD.PrintPage, AddressOf pd_PrintDrawPageDetailed
		
		
		If Not maFD0 Is Nothing Then
			FindDataname = msFD0Dataname
			FindDatavalue = maFD0.Item(0)
			Call maFD0.Remove(maFD0.Item(0))
		End If
		
		Call DataFileOpenRead()
		DetailedDR = New DataRecord
		Call DataFileReadRecord(DetailedDR, FindDataname, FindDatavalue)
		
		
		PPD.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		PPD.WindowState = System.Windows.Forms.FormWindowState.Maximized
		PPD.ShowDialog()
		
		Call DataFileClose()
	End Sub
	
	''' <summary>
	''' A new record starts with PrintRecord(g, "start"), and a record already under way resumes
	''' with "continue". Once a record is finished, the next matching record is read. HasMorePages
	''' stays True unless the value list is used up or, without a list, the last read found no
	''' fields.
	''' </summary>
	Private Sub pd_PrintDrawPageDetailed(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		Dim g As System.Drawing.Graphics
		Dim bPrintingRecord As Boolean
		
		
		g = ev.Graphics
		
		PageHeight = ev.PageBounds.Height
		PageWidth = ev.PageBounds.Width
		PageBreakNeeded = False
		FooterPrinted = False
		
		page = page + 1
		
		x = LeftMargin
		y = TopMargin
		
		
		bPrintingRecord = False
		If PrintingRecord Then
			DrawCenter(g, "Detailed Report", fb, b)
			NewLine(g)
			NewLine(g)
			NewLine(g)
			bPrintingRecord = True
			If PrintRecord(g, "continue") = "finished" Then
				PrintingRecord = False
			End If
		Else
			DrawCenter(g, "Detailed Report", fb, b)
			NewLine(g)
			NewLine(g)
			NewLine(g)
			PrintingRecord = True
			bPrintingRecord = True
			If PrintRecord(g, "start") = "finished" Then
				PrintingRecord = False
			End If
		End If
		
		' In value-list mode the file is closed and reopened below, so the record read here is
		' then replaced.
		If Not PrintingRecord Then
			DetailedDR = New DataRecord
			If DataFileReadRecord(DetailedDR, FindDataname, FindDatavalue) Then
			End If
		End If
		
		If bPrintingRecord Then
			If Not FooterPrinted Then
				Footer(g)
			End If
		End If

		ev.HasMorePages = True
		If Not maFD0 Is Nothing Then
			If Not PrintingRecord Then
				
				Call DataFileClose()
				
				If maFD0.Count > 0 Then
					FindDatavalue = maFD0.Item(0)
					Call maFD0.Remove(maFD0.Item(0))
					Call DataFileOpenRead()
					DetailedDR = New DataRecord
					Call DataFileReadRecord(DetailedDR, FindDataname, FindDatavalue)
				Else
					ev.HasMorePages = False
					page = 0
					count = 0
					Call DataFileClose()
					Call DataFileOpenRead()
					DetailedDR = New DataRecord
					Call DataFileReadRecord(DetailedDR, FindDataname, FindDatavalue)
				End If
			End If
		Else
			
			' Without a value list, records print in file order until no record is left to read.
			If DetailedDR.Fields.Count = 0 Then
				ev.HasMorePages = False
				page = 0
				count = 0
				Call DataFileClose()
				Call DataFileOpenRead()
				DetailedDR = New DataRecord
				Call DataFileReadRecord(DetailedDR, FindDataname, FindDatavalue)
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Lays the fields out in columns, with the label at x and the value at x + LabelColumnWidth.
	''' Returns "stillprinting" when the page fills and "finished" after the last field. With
	''' "start", the field index and column number start again.
	''' </summary>
	Private Function PrintRecord(ByRef g As System.Drawing.Graphics, ByVal asAction As String) As String
		Dim fd As FieldDefinition
		Dim i As Integer
		Dim nextfd As FieldDefinition
		Dim HasImage As Boolean
		Dim sImage As String
		Dim theWidth As Long
		Dim theHeight As Long
		Dim aspectRatio As Double
		Dim bTextPrinted As Boolean
		Dim aImageBox As System.Windows.Forms.PictureBox
		
		If asAction = "start" Then
			miNextFieldDefinition = 0
			col = 1
		End If
		
		ColumnTopMargin = y
		
		
		' Leftover text from the last page comes first, at the current x. If it still does not
		' fit, the function returns again without moving on to the next field.
		If TextToPrint <> "" Then
			If Not PrintMultiLineText(g, TextToPrint, f, b, x + LabelColumnWidth, y) Then
				PrintRecord = "stillprinting"
				Exit Function
			End If
		End If
		
		bTextPrinted = False
		For i = miNextFieldDefinition To aFieldDefinitions.Count - 1
			Dim YIncrease As Integer = 0
			
			' Always get NextFieldDefinition to check for images at top
			' of next field. If there, set YIncrease to image length
			If i < aFieldDefinitions.Count - 1 Then
				nextfd = aFieldDefinitions.Item(i + 1)
				Select Case nextfd.Type
					Case "image"
						YIncrease = 105
					Case "text"
						YIncrease = 75
					Case Else
						YIncrease = 25
				End Select
			End If
			
			' Past PageHeight - 200 (900 on a 1100-high page) a new column starts 350 to the
			' right. On an 850-wide page x goes 35, 385, then 735, where less than 350 remains, so
			' the page ends and this field restarts on the next one.
			If y + YIncrease > PageHeight - 200 Then
				y = ColumnTopMargin
				col = col + 1
				x = x + MaxColWidth
				If PageWidth - x < MaxColWidth Then
					col = 1
					x = LeftMargin
					miNextFieldDefinition = i
					PrintRecord = "stillprinting"
					Exit Function
				End If
			End If

			fd = aFieldDefinitions.Item(i)
			g.DrawString(ReplaceUnderscoresWithSpaces(fd.DisplayName) & ":", fh, b, x, y)


			
			Select Case fd.Type
				Case "money"
					g.DrawString(GetDataValueByDataName(fd.Name), f, b, x + LabelColumnWidth, y)
				' Images are looked up in the "images" folder under the database folder.
				Case "image"
					HasImage = False
					sImage = GetDataValueByDataName(fd.Name)
					
					'   Transfer to the images directory which is located
					'   in the database directory.
					sImage = StripBackSlash(PathName(CurrentDatabasePath)) & "\images\" & sImage
					
					If sImage <> "" Then
						Try
							aImageBox = New System.Windows.Forms.PictureBox
							
							aImageBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal

							Dim adImage As System.Drawing.Bitmap

							If System.IO.File.Exists(sImage) Then
								
								adImage = New System.Drawing.Bitmap(sImage)
								
								If Not (adImage Is Nothing) Then
									theWidth = adImage.PhysicalDimension.Width
									theHeight = adImage.PhysicalDimension.Height
									If theHeight > 0 Then
										aspectRatio = theWidth / theHeight
									End If
									
									' The longer side is scaled to 225 and the aspect ratio kept.
									' 800x600 gives a ratio of 1.333, so the size is 225 by 169
									' after conversion to Long. A portrait 600x800 gives 169 by
									' 225.
									If theWidth < theHeight Then
										theHeight = 225
										theWidth = theHeight * aspectRatio
									Else
										If aspectRatio <> 0 Then
											theWidth = 225
											theHeight = theWidth / aspectRatio
										End If
									End If
									
									aImageBox.Width = theWidth
									aImageBox.Height = theHeight
									aImageBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
									aImageBox.Image = adImage
									aImageBox.Visible = True
								End If
								
								HasImage = True

								g.DrawImage(aImageBox.Image, x + LabelColumnWidth, y, theWidth, theHeight)
								' y moves down by the image height less 10, and the LineHeight
								' added after the field makes up the rest.
								y = y + (theHeight - 10)
								
								Try
									Call adImage.Dispose()
								Catch
								End Try
								Try
									Call aImageBox.Image.Dispose()
								Catch
								End Try
							End If


						Catch ex As System.Exception
							ShowErrorMessage(ex)
						End Try
					End If
				' When the text runs off the page, the rest is held in TextToPrint, so the next
				' page resumes with the following field.
				Case "text"
					If Not PrintMultiLineText(g, GetDataValueByDataName(fd.Name), f, b, x + LabelColumnWidth, y) Then
						miNextFieldDefinition = i + 1
						PrintRecord = "stillprinting"
						Exit Function
					End If
					
				Case "int"
					g.DrawString(GetDataValueByDataName(fd.Name), f, b, x + LabelColumnWidth, y)
				Case "date"
					g.DrawString(GetDataValueByDataName(fd.Name), f, b, x + LabelColumnWidth, y)
				Case Else
					If fd.Lookup And Not fd.AllowMultiple Then
						If Not PrintMultiLineText(g, GetDataValueByDataName(fd.Name), f, b, x + LabelColumnWidth, y) Then
							miNextFieldDefinition = i + 1
							PrintRecord = "stillprinting"
							Exit Function
						End If
					Else
						If Not PrintMultiLineText(g, GetDataValueByDataName(fd.Name), f, b, x + LabelColumnWidth, y) Then
							miNextFieldDefinition = i + 1
							PrintRecord = "stillprinting"
							Exit Function
						End If
					End If
			End Select
			' Each field moves y down one LineHeight. PrintMultiLineText takes one line back off
			' its own total so that this step is not counted twice.
			y = y + LineHeight
		Next i
		PrintRecord = "finished"
		
	End Function
	
	''' <summary>
	''' Wraps text character by character, measuring the line against the wrap width less 10; by
	''' default that width is 250 (MaxColWidth - LabelColumnWidth). Each line is drawn at x, y, and
	''' y is passed by reference, so the caller's y moves with it. Returns True when all the text is
	''' drawn and False when the page runs out.
	''' </summary>
	Private Function PrintMultiLineText(ByRef g As System.Drawing.Graphics, ByVal asValue As String, ByRef aFont As System.Drawing.Font, ByRef aBrush As System.Drawing.Brush, ByVal x As Integer, ByRef y As Integer, Optional ByVal aiMaxColWidth As Integer = 0) As Boolean
		Dim i As Integer
		Dim c As String
		Dim Work As Boolean
		Dim sLine As String
		Dim thisLine As Boolean
		Dim sWord As String
		Dim sCarry As String
		Dim iWrapWidth As Integer
		
		If aiMaxColWidth = 0 Then
			iWrapWidth = MaxColWidth - LabelColumnWidth
		Else
			iWrapWidth = aiMaxColWidth
		End If
		
		Work = False
		
		' Clearing the leftover here means a call that finishes leaves nothing for PrintRecord to
		' print again.
		TextToPrint = ""
		
		asValue = Trim(asValue)
		If asValue = "" Then
			PrintMultiLineText = True
			Exit Function
		End If
		sWord = ""
		sLine = ""
		thisLine = False
		For i = 1 To Len(asValue)
			c = Mid(asValue, i, 1)
			' sWord holds the characters since the last space, including the current one.
			If c = " " Then
				sWord = ""
			Else
				sWord = sWord & c
			End If
			
			' A CR or LF ends the line. In a CR LF pair the LF finds an empty line and draws
			' nothing, so line endings and blank lines never add empty rows.
			Select Case c
				Case vbLf, vbCr
					thisLine = True
					sCarry = ""
				Case Else
					If g.MeasureString(sLine & c, aFont).Width <= (iWrapWidth - 10) Then
						sLine = sLine & c
					Else
						
						' A word longer than 5 characters is hyphenated: with "printe" and then
						' "r", "print-" is drawn and "er" carried. A shorter word moves whole:
						' with "the ca" and then "t", "the" is drawn and "cat" carried.
						If Not (Right(sLine, 1) = " ") Then
							If Len(sWord) > 5 Then
								sCarry = Right(sLine, 1) & c
								sLine = Left(sLine, Len(sLine) - 1) & "-"
								thisLine = True
							Else
								sLine = Left(sLine, Len(sLine) - Len(sWord))
								sCarry = sWord
								thisLine = True
							End If
						Else
							thisLine = True
							sCarry = c
						End If
					End If
			End Select
			
			If thisLine Then
				sLine = Trim(sLine)
				If Not sLine = vbCr And Not sLine = vbTab And Not sLine = vbLf And Not sLine = "" Then
					Call g.DrawString(sLine, aFont, aBrush, x, y)
					sLine = sCarry
					sCarry = ""
					Work = True
					y = y + LineHeight
					' When the page is full, the column moves right by 250. The caller's x moves
					' to the next column too, so the fields after this one follow the text.
					If y > PageHeight - 120 Then
						y = ColumnTopMargin
						col = col + 1
						x = x + (MaxColWidth - LabelColumnWidth)
						modReport.x = modReport.x + MaxColWidth
						If PageWidth - x < MaxColWidth Then
							col = 1
							x = LeftMargin
							' The carried part of a word and the rest of the text are kept in
							' TextToPrint for the next page, and False tells the caller to stop.
							TextToPrint = sLine & Mid(asValue, i + 1)
							PrintMultiLineText = False
							Exit Function
						End If
					End If
				End If
				thisLine = False
			End If
		Next 
		
		sLine = Trim(sLine)
		If Not sLine = vbCr And Not sLine = vbTab And Not sLine = vbLf And Not sLine = "" Then
			g.DrawString(sLine, aFont, aBrush, x, y)
			y = y + LineHeight
			Work = True
		End If
		' y is moved back by one LineHeight because the caller adds LineHeight after each field.
		If Work Then
			y = y - LineHeight
		End If
		
		PrintMultiLineText = True
		
	End Function
	
	''' <summary>
	''' Returns the trimmed value of the first DetailedDR field whose "name=" prefix matches,
	''' ignoring case, or "" when no field matches.
	''' </summary>
	Private Function GetDataValueByDataName(ByVal asDataname As String) As String
		Dim j As Integer
		For j = 0 To DetailedDR.Fields.Count - 1
			If LCase(Left(CType(DetailedDR.Fields(j), String), Len(asDataname) + 1)) = LCase(asDataname & "=") Then
				GetDataValueByDataName = Trim(Mid(CType(DetailedDR.Fields(j), String), Len(asDataname) + 2))
				Exit Function
			End If
		Next 
		GetDataValueByDataName = ""
	End Function
	
End Module
End Namespace
