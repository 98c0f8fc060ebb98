Option Strict Off
Option Explicit On

Namespace Collect
Module modCommon
	
    Public Const REGSECTION As String = "Settings"
    Public REGAPP As String = "COLLECT"
    Public FolderSelected As String = ""

    ''' <summary>
    ''' Returns everything before the last "\" or "/", e.g. "C:\a\b.txt" gives "C:\a". Trimmed
    ''' input without either comes back whole.
    ''' </summary>
    Public Function PathName(ByVal asFilename As String) As String


        asFilename = Trim(asFilename)
        For lIndex As Integer = Len(asFilename) To 1 Step -1
            If Mid(asFilename, lIndex, 1) = "\" OrElse Mid(asFilename, lIndex, 1) = "/" Then
                asFilename = Left(asFilename, lIndex - 1)
                Exit For
            End If
        Next lIndex

        PathName = asFilename

    End Function

    ''' <summary>
    ''' Returns everything after the last "\" or "/". Input without either comes back whole.
    ''' </summary>
    Public Function FileName(ByVal asFilename As String) As String


        asFilename = Trim(asFilename)
        For lIndex As Integer = Len(asFilename) To 1 Step -1
            If Mid(asFilename, lIndex, 1) = "\" OrElse Mid(asFilename, lIndex, 1) = "/" Then
                asFilename = Mid(asFilename, lIndex + 1)
                Exit For
            End If
        Next lIndex

        FileName = asFilename

    End Function

    ''' <summary>
    ''' Returns everything after the last ".", so "readme" gives "readme" and "C:\a.b\c" gives
    ''' "b\c".
    ''' </summary>
    Public Function FileExtension(ByVal asFilename As String) As String


        asFilename = Trim(asFilename)
        For lIndex As Integer = Len(asFilename) To 1 Step -1
            If Mid(asFilename, lIndex, 1) = "." Then
                asFilename = Mid(asFilename, lIndex + 1)
                Exit For
            End If
        Next lIndex

        FileExtension = asFilename

    End Function

    ''' <summary>
    ''' Removes one trailing "\" only. Nothing is passed through.
    ''' </summary>
    Public Function StripBackSlash(ByVal asInput As String) As String


        If asInput Is Nothing Then
            Return Nothing
        End If

        If Len(asInput) > 0 AndAlso Mid(asInput, Len(asInput), 1) = "\" Then
            asInput = Mid(asInput, 1, Len(asInput) - 1)
        End If

        StripBackSlash = asInput

    End Function

    ''' <summary>
    ''' Opens a document or web address with the shell's default program. Where the runtime cannot
    ''' (Mono on Linux), it is handed to xdg-open, the desktop's opener.
    ''' </summary>
    Public Sub OpenWithShell(ByVal asTarget As String)

        Try
            Process.Start(asTarget)
        Catch ex As System.ComponentModel.Win32Exception
            ' A local path is handed over with the system's separator; web addresses as they are.
            If Not asTarget.Contains("://") Then asTarget = asTarget.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
            Process.Start("xdg-open", """" & asTarget & """")
        End Try

    End Sub

End Module
End Namespace
