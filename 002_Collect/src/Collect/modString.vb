Namespace Collect
Module modString
    ' ********************************************************************************
    '   Proper      : Returns a propercased version of the string passed in.
    '   Param       : String   the string to be propercased
    '   Returns     : String   propercased version of the passed in string
    ' ********************************************************************************

    Public Function Proper(ByVal asIn As String) As String

        ' Only the first character is raised and the rest is lowered, so "new YORK" gives "New
        ' york".
        Proper = UCase(Mid(asIn, 1, 1)) & LCase(Mid(asIn, 2))

    End Function

    ' ********************************************************************************
    '   Pad         : Pads the string out to a certain length with spaces.
    '   Params      : asIn      String          the string to be padded
    '   Returns     : String   padded string
    ' ********************************************************************************

    Public Function PadR(ByVal asIn As String, ByVal aiLen As Integer) As String

        ' Appending aiLen spaces and then cutting to aiLen both pads and truncates. For example,
        ' "ab" at 4 gives "ab  " and "abcdef" at 3 gives "abc". aiLen must not be negative.
        PadR = Mid(asIn & Space(aiLen), 1, aiLen)

    End Function

    ' ********************************************************************************
    '   LeftZeroFill: Pads out a number with zeroes
    '   Params      : aiIn      Integer     the number to be padded
    '               : aiLen     Integer     the desired length of the output string
    '   Returns      String
    ' ********************************************************************************

    Public Function LeftZeroFill(ByVal aiIn As Integer, ByVal aiLen As Integer) As String
        Dim s As String
        Dim i As Integer

        For i = 1 To aiLen
            s = s & "0"
        Next
        ' Keeps the rightmost aiLen characters, so 42 at 5 gives "00042" and 12345 at 3 gives
        ' "345".
        LeftZeroFill = Right(s & CStr(aiIn), aiLen)

    End Function

    Public Function StripAlpha(ByVal asIn As String) As String
        Dim i As Integer
        Dim bNegative As Boolean
        Dim s As String
        Dim lPound As Long
        ' A leading bracket marks an accounting-style negative, so "(1.50)" ends as "-1.50".
        If Mid(asIn, 1, 1) = "(" Then asIn = "-" & asIn
        bNegative = False
        For i = 1 To Len(asIn)
            ' A minus anywhere makes the result negative, and the sign is put back once at the
            ' front.
            If Mid(asIn, i, 1) = "-" Then bNegative = True
            If Asc(Mid(asIn, i, 1)) = 163 Then
                lPound = 1
            Else
                ' Only digits and points stay: letters, brackets, minus, commas and currency signs
                ' are dropped, so "$1,234.50" gives "1234.50".
                If InStr("0123456789.", Mid(asIn, i, 1)) = 0 Then
                Else
                    s = s & Mid(asIn, i, 1)
                End If
            End If
        Next
        If bNegative Then s = "-" & s
        ' If no character survives and no sign was seen, s was never assigned and Nothing is
        ' returned.
        StripAlpha = s
    End Function


    Public Function StripHiLoBit(ByVal asIn As String) As String
        Dim i As Integer
        Dim iChar As Integer
        Dim s As String
        For i = 1 To Len(asIn)
            iChar = Asc(Mid(asIn, i, 1))
            ' Codes 0–31 (tab and line breaks included) and 127–255 are dropped, so "A" & vbTab &
            ' "B" gives "AB".
            If iChar >= 0 AndAlso iChar <= 31 Then
            ElseIf iChar >= 127 AndAlso iChar <= 255 Then
            Else
                s = s & Mid(asIn, i, 1)
            End If
        Next
        ' Returns Nothing when every character was dropped.
        StripHiLoBit = s
    End Function

    ' ********************************************************************************
    '   StrCmp      : Compares two strings as StrComp does.
    '   Returns     : Integer  0 when equal, -1 or 1 otherwise
    ' ********************************************************************************

    Public Function StrCmp(ByVal asFirst As String, ByVal asSecond As String) As Integer
        StrCmp = StrComp(asFirst, asSecond)
    End Function

End Module
End Namespace
