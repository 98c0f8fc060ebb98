' Checks a license string by keeping only its digits, reading the first two as one number and the
' next two as another, and comparing both with the character codes of the first two characters of
' CollectionType.
Namespace Collect
Module modLicense
    Public Function IsValidLicense(ByVal asIn As String) As Boolean


        Dim MyCount As Integer
        Dim Temp As String
        Dim lIn As Integer
        Dim lType As Integer
        Dim c1 As Integer
        Dim c2 As Integer

        Dim i As Integer

        Dim asChar As String

        lIn = Len(asIn)

        For i = 1 To lIn
            asChar = Mid(asIn, i, 1)
            If asChar >= "0" And asChar <= "9" Then
                ' Temp starts as Nothing, which concatenation treats as an empty string.
                Temp = Temp & Mid(asIn, i, 1)
            End If
        Next


        ' Val of an empty or short digit string yields 0 or a one-digit number rather than
        ' failing.
        lType = CInt(Val(Mid(Temp, 1, 2)))
        MyCount = CInt(Val(Mid(Temp, 3, 2)))


        c1 = Asc(Mid(CollectionType, 1, 1))
        c2 = Asc(Mid(CollectionType, 2, 1))
        ' When both leading characters match, the second expected number is lowered by 15.
        If c1 = c2 Then
            c2 = c1 - 15
        End If


        If lType = c1 And MyCount = c2 Then
            Return True
        Else
            Return False
        End If


    End Function
End Module
End Namespace
