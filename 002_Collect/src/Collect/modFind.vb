' Opens the find dialog for the nth searchable field. GetFindDef leaves that field in the
' module-level fd, which FindItem reads for the caption and the data name.
Option Strict Off
Option Explicit On 

Namespace Collect
Module modFind
	
	Public FindDataname As String = ""
	Public FindDatavalue As String = ""
	
	Public FindReportDataname As String = ""
	Public FindReportDatavalues As String = ""
	
	Private fd As FieldDefinition
	
	Public Sub FindItem(ByVal aiFindNo As Integer, ByRef ofrmMain2 As frmMain2)
		
		Dim ofrmFind As New frmFind
		
		GetFindDef(aiFindNo)
		
		ofrmFind.Text = "Find " & fd.DisplayName
		ofrmFind.oMainForm2 = ofrmMain2
		ofrmFind.DataName = fd.Name
		
		ofrmFind.ShowDialog()
	End Sub
	
	''' <summary>
	''' aiFindNo counts from 1 among searchable fields only, e.g. 2 picks the second one.
	''' </summary>
	Private Sub GetFindDef(ByVal aiFindNo As Integer)
		
		Dim iIndex As Integer
		Dim iFind As Integer
		
		iFind = 0
		For iIndex = 0 To aFieldDefinitions.Count - 1
			fd = aFieldDefinitions.Item(iIndex)
			If fd.Searchable = True Then
				iFind = iFind + 1
				If iFind = aiFindNo Then
					Exit For
				End If
			End If
		Next 
		
	End Sub
	
End Module
End Namespace
