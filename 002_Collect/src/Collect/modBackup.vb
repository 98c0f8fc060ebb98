' Keeps a backup folder for each entry in the shared aDatabaseDefinitions list. Entries are
' matched by name, ignoring case. The setter updates the list, then rewrites the whole definitions
' file from it.
Option Strict Off
Option Explicit On

Namespace Collect
Module modBackup
	
	Public Function GetBackupPath(ByVal asDbName As String) As String
		
		Dim iIndex As Integer
		Dim odef As DatabaseDefinition
		
		
		For iIndex = 0 To aDatabaseDefinitions.Count - 1
			odef = aDatabaseDefinitions.Item(iIndex)
			If LCase(odef.Name) = LCase(asDbName) Then
				GetBackupPath = odef.BackupPath
				Exit Function
			End If
		Next iIndex
		
		' An unknown name gives "".
		GetBackupPath = ""
		
	End Function
	
	Public Sub SaveBackupPath(ByVal asDbName As String, ByVal asBackupPath As String)
		
		Dim iIndex As Integer
		Dim iFile As Integer
		Dim odef As DatabaseDefinition
		
		For iIndex = 0 To aDatabaseDefinitions.Count - 1
			odef = aDatabaseDefinitions.Item(iIndex)
			If LCase(odef.Name) = LCase(asDbName) Then
				odef.BackupPath = asBackupPath
				Exit For
			End If
		Next iIndex
		
		' Output mode truncates the file, and every definition is written back even when no name
		' matched.
		iFile = FreeFile
		FileOpen(iFile, DatabaseDefinitionFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
		For iIndex = 0 To aDatabaseDefinitions.Count - 1
			odef = aDatabaseDefinitions.Item(iIndex)
			PrintLine(iFile, "<database>")
			PrintLine(iFile, " name=" & odef.Name)
			PrintLine(iFile, " path=" & odef.Path)
			PrintLine(iFile, " backuppath=" & odef.BackupPath)
			PrintLine(iFile, "</database>")
		Next iIndex
		FileClose(iFile)
		
	End Sub
	
End Module
End Namespace
