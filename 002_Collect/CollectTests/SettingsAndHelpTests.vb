' The settings file every job reads and writes, the licence check on the trial screen, and the
' help page. Help hands the page to the opener, so stubs/ is first on PATH for the tests.
Public Class SettingsAndHelpTests

    Public Sub New()
        REGAPP = "SETTINGSTEST"
        CollectionType = "PASSWORD"
    End Sub

    <Fact>
    Public Sub SettingsAreFoundByKeyInAnyCaseAndRewrittenInPlace()
        SaveSettingToFile(REGAPP, "Settings", "CurrentPrinter", "PDF")
        SaveSettingToFile(REGAPP, "Settings", "frmMain2.top", "40")
        SaveSettingToFile(REGAPP, "settings", "currentprinter", "Other")

        Assert.Equal("Other", GetSettingFromFile(REGAPP, "Settings", "CurrentPrinter", ""))
        Assert.Equal("40", GetSettingFromFile(REGAPP, "Settings", "frmMain2.top", ""))
        Assert.Equal("25", GetSettingFromFile(REGAPP, "Settings", "topmargin", "25"))
        Dim lines As String() = File.ReadAllLines(StripBackSlash(PathName(Application.ExecutablePath)) & "/registry.txt")
        Assert.Single(lines, Function(l) l.StartsWith("SETTINGSTEST.settings.currentprinter=", StringComparison.OrdinalIgnoreCase))
    End Sub

    <Fact>
    Public Sub AWrongLicenceNumberIsRefused()
        Assert.False(IsValidLicense("123"))
        Assert.False(IsValidLicense(""))
        Assert.False(IsValidLicense("(ENTER LICENSE)"))
    End Sub

    <Fact>
    Public Sub HelpFillsThePlaceholdersOfTheTemplate()
        ItemName = "password"
        PluralItemName = "passwords"
        File.Delete("opened.log")
        ShowHelp()

        Dim pagePath As String = Path.Combine(PathName(Application.ExecutablePath), "PASSWORDreadme.htm")
        Dim page As String = File.ReadAllText(pagePath)
        Assert.Contains("Dormelix Password Database 2.0.08", page)
        Assert.Contains("enter a password", page)
        Assert.Contains("your passwords", page)
        Assert.DoesNotContain("#", page)

        ' The opener, another program, is handed the page by the path this system names it with.
        Dim handedOver As String = "xdg-open: " & pagePath
        For tries As Integer = 1 To 50
            If File.Exists("opened.log") AndAlso File.ReadAllLines("opened.log").Contains(handedOver) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Contains(handedOver, File.ReadAllLines("opened.log"))
    End Sub

End Class
