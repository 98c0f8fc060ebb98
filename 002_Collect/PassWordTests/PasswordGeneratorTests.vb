Imports System.Text.RegularExpressions

' Password Generator: Generate and Copy, through the window its start shows.
Public Class PasswordGeneratorTests

    <Fact>
    Public Sub GenerateShowsNineNewLettersOrDigitsAndCopyPutsThemOnTheClipboard()
        Using form As New password.Form1
            form.Show()
            ' The box is fetched once, so after the second click its Text holds the newer result
            ' while first keeps the earlier one.
            Dim box = form.Controls("psswrd")
            CType(form.Controls("Button1"), Button).PerformClick()
            Dim first = box.Text
            CType(form.Controls("Button1"), Button).PerformClick()
            Assert.Matches("^[A-Za-z0-9]{9}$", first)
            Assert.Matches("^[A-Za-z0-9]{9}$", box.Text)
            ' Two clicks in a row must give different strings.
            Assert.NotEqual(first, box.Text)

            CType(form.Controls("Button2"), Button).PerformClick()
            ' Copy is checked against the second generated value.
            Assert.Equal(box.Text, Clipboard.GetText())
        End Using
    End Sub

End Class
