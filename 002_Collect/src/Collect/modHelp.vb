' Builds the help page from a template beside the executable and opens it with the shell. ShowHelp
' first checks that the template exists. ParseHelpFile then copies it line by line, replacing
' #placeholders# with the application's names and version, into a file named after the collection
' type.
Imports System.Text.RegularExpressions

Namespace Collect
Module modHelp

    Public Sub ShowHelp()

        Dim sTemplateFile As String
        Dim sHelpFile As String

        sTemplateFile = StripBackSlash(PathName(Application.ExecutablePath)) & "\readme.template"
        ' The page is regenerated and overwritten on every call.
        sHelpFile = StripBackSlash(PathName(Application.ExecutablePath)) & "\" & CollectionType & "readme.htm"

        If Not System.IO.File.Exists(sTemplateFile) Then
            MsgBox("Missing help file '" & sTemplateFile & "'.", MsgBoxStyle.OkOnly, "Info")
        Else
            ParseHelpFile(sTemplateFile, sHelpFile)
            ' Opened only after ParseHelpFile has closed the written file.
            OpenWithShell(sHelpFile)
        End If

    End Sub

    Private Sub ParseHelpFile(ByVal asFromFile As String, ByVal asToFile As String)

        Dim iFromFile As Integer
        Dim iToFile As Integer
        Dim sLine As String
        Dim sAnItem As String

        iFromFile = FreeFile()
        FileOpen(iFromFile, asFromFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        iToFile = FreeFile()
        FileOpen(iToFile, asToFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

        sAnItem = ItemName
        ' Only a lower-case first vowel gets "an", e.g. "item" gives "an item" but "Item" gives "a
        ' Item".
        Select Case Mid(sAnItem, 1, 1)
            Case "a", "e", "i", "o", "u"
                sAnItem = "an " & sAnItem
            Case Else
                sAnItem = "a " & sAnItem
        End Select

        Do While Not EOF(iFromFile)
            sLine = LineInput(iFromFile)
            sLine = Regex.Replace(sLine, "#appname#", AppName)
            sLine = Regex.Replace(sLine, "#anitem#", sAnItem)
            sLine = Regex.Replace(sLine, "#items#", PluralItemName)
            sLine = Regex.Replace(sLine, "#item#", ItemName)
            sLine = Regex.Replace(sLine, "#version#", VersionNumber)
            sLine = Regex.Replace(sLine, "#appid#", CollectionType)
            ' Each template line becomes exactly one output line.
            PrintLine(iToFile, sLine)
        Loop

        FileClose(iToFile)
        FileClose(iFromFile)

    End Sub

End Module
End Namespace
