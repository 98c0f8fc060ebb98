' Fills the psswrd box with a nine-character password drawn from a cryptographic random source; a
' second button copies it to the clipboard.
Imports System.Security.Cryptography
Namespace password
Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim characters As String
        Dim char_number As Integer
        Dim iteration As Integer
        Dim random_bytes(3) As Byte
        psswrd.Text = ""
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            ' Bounds are inclusive, giving nine characters.
            For iteration = 0 To 8
                rng.GetBytes(random_bytes)
                ' Remainder 0–61 plus one fits Mid's 1-based index: 125 Mod 62 = 1, so position 2,
                ' "B".
                char_number = CInt(BitConverter.ToUInt32(random_bytes, 0) Mod 62UI) + 1
                characters = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890"
                psswrd.Text += Mid(characters, char_number, 1)
            Next
        End Using
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Copy takes only the selection, so everything is selected first.
        psswrd.SelectAll()
        psswrd.Copy()
    End Sub
End Class
End Namespace
