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
        ShowHelp()

        Dim page As String = File.ReadAllText(StripBackSlash(PathName(Application.ExecutablePath)) & "/PASSWORDreadme.htm")
        Assert.Contains("Dormelix Password Database 2.0.08", page)
        Assert.Contains("enter a password", page)
        Assert.Contains("your passwords", page)
        Assert.DoesNotContain("#", page)
    End Sub

End Class
