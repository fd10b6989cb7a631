Imports ISOCurrency

' 004 ISOCurrency and 001 PrileLia (the update checker).
Public Class ISOCurrencyTests
    <Fact>
    Public Sub FormatsByExponent()
        ' FormatDenomination places the decimal point by the currency's exponent. For GB, 12345
        ' minor units give "123.45". JP gets no decimals and KW gets three.
        Assert.Equal("123.45", CurrencyInfo.FormatDenomination("GB", 12345))
        Assert.Equal("1000", CurrencyInfo.FormatDenomination("JP", 1000))
        Assert.Equal("12.345", CurrencyInfo.FormatDenomination("KW", 12345))
        ' UnFormatDenomination reverses the formatting, so "123.45" for GB turns back into 12345.
        Assert.Equal(12345, CurrencyInfo.UnFormatDenomination("GB", "123.45"))
        Assert.Equal(1000, CurrencyInfo.UnFormatDenomination("JP", "1000"))
    End Sub

    <Fact>
    Public Sub UnknownCodeGetsTwoDecimals()
        ' Although "QQ" is not an ISO code, formatting still falls back to two decimals.
        Dim unknown As New CurrencyInfo("QQ")
        Assert.False(unknown.IsISOStandard())
        Assert.Equal("123.45", CurrencyInfo.FormatDenomination("QQ", 12345))
        ' An unknown code ending in X, then its first two letters as a country code.
        Assert.False(New CurrencyInfo("QRX").IsISOStandard())
        Assert.Equal("QR", New CurrencyInfo("QR").TwoLetterCode)
    End Sub
End Class

Public Class PrileLiaTests
    Private Shared Function Serve(name As String, content As String) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "prilelia_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim path As String = IO.Path.Combine(dir, name)
        IO.File.WriteAllText(path, content)
        Return New Uri(path).AbsoluteUri
    End Function

    <Fact>
    Public Sub UpToDateAndOutOfDate()
        Dim versionUri As String = Serve("version.txt", "2.0.0")
        Dim checker As New PrileLia With {.NoUpdateMessage = "NONE", .CurrentVersion = "2.0.0"}
        Dim seen As PrileLiaUpdateAvailableEventArgs = Nothing
        ' The handler keeps only the latest response, so each assert reads the event raised by the
        ' CheckForUpdates call just before it.
        AddHandler checker.CheckForUpdateResponse, Sub(s, e) seen = e
        checker.CheckForUpdates(versionUri)
        Assert.False(seen.IsAnUpdate)

        checker.CurrentVersion = "1.9.0"
        checker.CheckForUpdates(versionUri)
        Assert.True(seen.IsAnUpdate)
        Assert.Equal("2.0.0", seen.AvailableVersion)

        ' Each part is compared as a number: 1.10 is newer than 1.9.
        checker.CurrentVersion = "1.9"
        checker.CheckForUpdates(Serve("version.txt", "1.10"))
        Assert.True(seen.IsAnUpdate)
    End Sub

    <Fact>
    Public Sub DownloadsTheNamedFile()
        ' The link file's text is the payload's URI. GetUpdateFileName takes the file name from
        ' that URI.
        Dim payload As String = Serve("SSPValManager_2.0.0.zip", "new build")
        Dim linkUri As String = Serve("link.txt", payload)
        Dim checker As New PrileLia With {.NoUpdateMessage = "NONE", .CurrentVersion = "1.0"}
        Assert.Equal("SSPValManager_2.0.0.zip", checker.GetUpdateFileName(linkUri))
        checker.CheckForUpdates(Serve("version.txt", "2.0"))
        Dim dest As String = IO.Path.Combine(IO.Path.GetTempPath(), "prilelia_dl_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dest)
        Dim done As New Threading.ManualResetEvent(False)
        AddHandler checker.DownloadFileCompleted, Sub(s, e) done.Set()
        ' The working directory is restored in Finally, so any change made during DoDownload does
        ' not reach later tests.
        Dim cwd As String = IO.Directory.GetCurrentDirectory()
        Try
            Assert.True(checker.DoDownload(linkUri, dest))
            ' DoDownload returning True does not mean the file is written. The test waits up to 10
            ' s for DownloadFileCompleted to set the event.
            Assert.True(done.WaitOne(10000))
        Finally
            IO.Directory.SetCurrentDirectory(cwd)
        End Try
        Assert.Equal("new build", IO.File.ReadAllText(IO.Path.Combine(dest, "SSPValManager_2.0.0.zip")))
    End Sub

    <Fact>
    Public Sub NoUpdateMessageGivesNoFile()
        Dim checker As New PrileLia With {.NoUpdateMessage = "NONE"}
        ' When the link text equals NoUpdateMessage, GetUpdateFileName returns an empty string
        ' instead of a name.
        Assert.Equal("", checker.GetUpdateFileName(Serve("link.txt", "NONE")))
    End Sub
End Class
