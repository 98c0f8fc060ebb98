' Converts dates between the culture's date text, a space-separated "yyyy mm dd" form and compact
' yyyymmdd strings. Empty or unparsable input gives "" or "00000000" rather than an error. CDateUS
' reads month, day and year in that fixed order.
Option Strict Off
Option Explicit On

Namespace Collect
Module modDate
    ''' <summary>
    ''' CDate parses by the current culture; the year is padded to four digits, e.g. 987 becomes
    ''' 0987.
    ''' </summary>
    Public Function ConvertDateToYYYYMMDD(ByVal asIn As String) As String
        Dim tmpDate As Date
        If Trim(asIn) = "" Then
            ConvertDateToYYYYMMDD = "00000000"
        Else
            Try
                tmpDate = CDate(asIn)
                ConvertDateToYYYYMMDD = Format(tmpDate.Year, "0000") & Format(tmpDate.Month, "00") & _
                    Format(tmpDate.Day, "00")
            Catch ex As Exception
                ConvertDateToYYYYMMDD = "00000000"
            End Try
        End If

    End Function

    ''' <summary>
    ''' Any part that is missing or reads as 0 gives "", as does a month or day that New Date
    ''' rejects; "d" is the culture's short date.
    ''' </summary>
    Public Function ConvertIOStringToStringDate(ByVal asIn As String) As String

        Dim iPos As Integer
        Dim iMonth As Integer
        Dim iDay As Integer
        Dim iYear As Integer
        Dim dDate As New Date

        asIn = Trim(asIn)

        iPos = InStr(asIn, " ")
        If iPos > 0 Then
            ' The part taken includes the trailing space, which Val ignores.
            iYear = Val(Mid(asIn, 1, iPos))
            asIn = Mid(asIn, iPos + 1)
            iPos = InStr(asIn, " ")
            If iPos > 0 Then
                iMonth = Val(Mid(asIn, 1, iPos))
                asIn = Mid(asIn, iPos + 1)
                iDay = Val(asIn)
            End If
        End If
        If (iYear <> 0) And (iMonth <> 0) And (iDay <> 0) Then
            Try
                dDate = New Date(iYear, iMonth, iDay)
                ConvertIOStringToStringDate = Format(dDate, "d")
            Catch ex As Exception
                ConvertIOStringToStringDate = ""
            End Try

        Else
            ConvertIOStringToStringDate = ""
        End If

    End Function

    ''' <summary>
    ''' The result is the zero-padded space-separated form that ConvertIOStringToStringDate reads
    ''' back.
    ''' </summary>
    Public Function ConvertStringDateToIOString(ByVal asIn As String) As String

        Dim dDate As Date

        asIn = Trim(asIn)

        If asIn = "" Then
            ConvertStringDateToIOString = ""
        Else
            Try
                dDate = CDate(asIn)
            Catch ex As Exception
                ConvertStringDateToIOString = ""
                Exit Function
            End Try
            ConvertStringDateToIOString = Format(dDate.Year, "0000") & " " & Format(dDate.Month, "00") & " " & Format(dDate.Day, "00")
        End If

    End Function

    ''' <summary>
    ''' The order is fixed regardless of culture; "/", "." and "-" may be mixed as separators.
    ''' </summary>
    Function CDateUS(ByVal asDate As String) As Date

        Dim iIndex As Integer
        Dim iMonth As Integer
        Dim iSeperator As Integer
        Dim iDay As Integer
        Dim tmp As String
        Dim iYear As Integer


        iMonth = 0
        iSeperator = 0
        tmp = ""
        iYear = 0

        For iIndex = 1 To Len(asDate)
            If Mid(asDate, iIndex, 1) = "/" Or Mid(asDate, iIndex, 1) = "." Or Mid(asDate, iIndex, 1) = "-" Then
                Select Case iSeperator
                    Case 0
                        iMonth = Val(tmp)
                        tmp = ""
                        iSeperator = iSeperator + 1
                    Case 1
                        iDay = Val(tmp)
                        tmp = ""
                        iSeperator = iSeperator + 1
                End Select
            Else
                tmp = tmp & Mid(asDate, iIndex, 1)
            End If
        Next iIndex
        ' The year is read only after exactly two separators; fewer leave it 0.
        If iSeperator = 2 Then iYear = Val(tmp)
        ' A zero part returns the default Date instead of raising; a month such as 13 still makes
        ' New Date throw.
        If iMonth = 0 Or iDay = 0 Or iYear = 0 Then
            CDateUS = New Date
        Else
            CDateUS = New Date(iYear, iMonth, iDay)
        End If

    End Function
End Module
End Namespace
