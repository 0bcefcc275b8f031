''' <summary>
''' The licence dialog and file, the rules of LicenseInformation, About and Check for Updates. No
''' valid licence key is used or made: the keys below are well formed but not genuine.
''' </summary>
Public Class LicenseTests

    ''' <summary>
    ''' A 52-character key: product code, serial number, expiry date and an unlocking code of zeroes.
    ''' </summary>
    Private Shared Function MadeUpKey(productCode As String, expiry As Date) As String
        ' With a six-character product code the key is 6 + 6 + 8 + 32 = 52 characters. The
        ' unlocking code of zeroes is what makes the last refusal case fail.
        Return productCode & "000001" & expiry.ToString("yyyyMMdd") & New String("0"c, 32)
    End Function

    Private Shared Function Refusal(key As String) As String
        ' The licence starts with a known key, so a refusal can be seen to leave it unchanged.
        Dim info As New LicenseInformation With {.Licensee = "Someone", .LicenseKey = "kept"}
        Dim dialog As New License(info, "Fast Database Management", "Title", "http://localhost/")
        GetPrivate(Of TextBox)(dialog, "txtLicensee").Text = "Test Licensee"
        GetPrivate(Of TextBox)(dialog, "txtLicenseKey").Text = key
        ' OK dismisses the single error message. The dialog's own DialogResult staying None shows
        ' that the dialog stayed open.
        Dim texts As List(Of String) = Answering(Sub() CallPrivate(dialog, "btnOK_Click", dialog, EventArgs.Empty), Reply(DialogResult.OK))
        Assert.Equal(DialogResult.None, dialog.DialogResult)
        Assert.Equal("kept", info.LicenseKey)
        Return Assert.Single(texts)
    End Function

    <Fact>
    Public Sub LicenseDialogRefusesMalformedForeignAndExpiredKeys()
        ' The cases are a key that is too short, a well-formed key for another product, the right
        ' product already expired, and the right product unexpired but with a zero unlocking code.
        Assert.Equal("The license key is not valid.", Refusal("12345"))
        Assert.Equal("The license key is for another product.", Refusal(MadeUpKey("999999", Date.Today.AddYears(1))))
        Assert.Equal("The license key has expired.", Refusal(MadeUpKey("100008", Date.Today.AddDays(-1))))
        Assert.Equal("The license key is not valid.", Refusal(MadeUpKey("100008", Date.Today.AddYears(1))))
    End Sub

    <Fact>
    Public Sub LicenseInformationMenuCancelKeepsTheLicenceAndTheFileRoundTrips()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        Dim info As New LicenseInformation With {.Licensee = "Test Licensee", .LicenseKey = MadeUpKey("100008", New Date(2030, 6, 30))}
        SetPrivate(form, "_licenseInformation", info)

        ' Cancelling the licence dialog must leave the form holding the very same
        ' LicenseInformation object.
        Dim texts As List(Of String) = Answering(Sub() CallPrivate(form, "LicenseInformationToolStripMenuItem_Click", form, EventArgs.Empty), Reply(DialogResult.Cancel))
        Assert.Contains("Fast Database Management License", Assert.Single(texts))
        Assert.Same(info, GetPrivate(Of LicenseInformation)(form, "_licenseInformation"))

        ' The saved licence file is deleted in Finally, so later tests again start with no licence
        ' file.
        Dim file As String = CStr(CallPrivate(form, "LicenseFilePath"))
        Try
            Assert.True(CBool(CallPrivate(form, "SaveLicense")))
            Dim read As LicenseInformation = CType(CallPrivate(form, "ReadLicense"), LicenseInformation)
            Assert.Equal("Test Licensee", read.Licensee)
            ' Reading the file back formats the key as groups of 6, 6, 8 and 32 characters joined
            ' by dashes.
            Assert.Equal("100008-000001-20300630-" & New String("0"c, 32), read.FormattedLicenseKey)
            ' The made-up unlocking code keeps the licence that was read back inactive.
            Assert.False(read.Active())
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub LicenseInformationReadsExpiryGraceDaysProductCodesAndFormat()
        ' The key is given with dashes and expires ten days from today.
        Dim info As New LicenseInformation With {.LicenseKey = "100008-000001-" & Date.Today.AddDays(10).ToString("yyyyMMdd") & "-" & New String("7"c, 32)}
        Dim days As Integer
        Assert.False(CBool(info.Expired(0)))
        ' Expired(n, days) is True when the expiry falls within n days, and it reports the days
        ' left. Ten days is within 30 but not within 9.
        Assert.True(info.Expired(30, days))
        Assert.Equal(10, days)
        Assert.False(info.Expired(9, days))
        Assert.Equal("100008", info.ProductCode)
        ' The dashes are stripped, so the 55-character input reads back as 52 characters.
        Assert.Equal(52, info.LicenseKey.Length)
        Assert.Equal("100008-000001-" & Date.Today.AddDays(10).ToString("yyyyMMdd") & "-" & New String("7"c, 32), info.FormattedLicenseKey)

        info.LicenseKey = MadeUpKey("100008", Date.Today.AddDays(-1))
        Assert.True(CBool(info.Expired(0)))
        ' 100019 is accepted although the key's own code is 100008, and AddProductCode adds 999999
        ' to the accepted codes.
        Assert.True(info.HasProductCode("100019"))
        Assert.False(info.HasProductCode("999999"))
        info.AddProductCode("999999")
        Assert.True(info.HasProductCode("999999"))
        ' A 12-character key is too short to format, so FormattedLicenseKey returns Nothing.
        info.LicenseKey = "100008000001"
        Assert.Null(info.FormattedLicenseKey)
    End Sub

    <Fact>
    Public Sub AboutShowsProductTitleBuildAndUrl()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        Dim text As String = Assert.Single(Answering(Sub() CallPrivate(form, "AboutToolStripMenuItem_Click", form, EventArgs.Empty), Reply(DialogResult.OK)))
        Assert.Contains("Fast Database Management", text)
        ' Besides the product name, the About text carries the build number and the NAME resource.
        Assert.Contains(FastDatabaseManagement.Tools.BuildNumber, text)
        Assert.Contains(FastDatabaseManagement.My.Resources.NAME, text)
    End Sub

    <Fact>
    Public Sub CheckForUpdatesTellsCurrentNewerAndServerDown()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        ' The progress message is answered with None, so it is asked again on each tick until it
        ' closes by itself. Only the final result message is counted.
        Dim answered As Func(Of Form, DialogResult) = Function(f) If(DialogText(f).Contains("Checking for updates"), DialogResult.None, DialogResult.OK)
        Dim check As Func(Of String) = Function() Assert.Single(Answering(Sub() CallPrivate(form, "CheckForProductUpdatesToolStripMenuItem_Click", form, EventArgs.Empty), answered))
        Dim settings As FastDatabaseManagement.My.MySettings = FastDatabaseManagement.My.MySettings.Default
        ' MySettings.Default is shared by every test, so the original URL is restored in Finally.
        Dim url As String = settings.URLUpdateCheck
        Try
            Assert.Contains("This build is current", check())

            ' A build date three days ahead, served from UPDATE_DIR, must be reported as newer and
            ' shown in yyyy/MM/dd form.
            IO.File.WriteAllText(Path.Combine(Environment.GetEnvironmentVariable("UPDATE_DIR"), "newer.txt"), Date.Today.AddDays(3).ToString("yyyy-MM-dd"))
            settings("URLUpdateCheck") = url.Replace("latest-build.txt", "newer.txt")
            Assert.Contains("A newer build, created on " & Date.Today.AddDays(3).ToString("yyyy/MM/dd"), check())

            IO.File.WriteAllText(Path.Combine(Environment.GetEnvironmentVariable("UPDATE_DIR"), "newer.txt"), "no date here")
            Assert.Contains("cannot be read", check())

            ' The check is pointed at port 1 on the loopback address so that the update server
            ' cannot be reached.
            settings("URLUpdateCheck") = "http://127.0.0.1:1/latest-build.txt"
            Assert.Contains("Cannot reach the update server", check())
        Finally
            settings("URLUpdateCheck") = url
        End Try
    End Sub

    <Fact>
    Public Sub HelpUserGuideAndHomePageSayWhyTheyCannotOpen()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        Dim guide As String = Assert.Single(Answering(Sub() CallPrivate(form, "UserGuideToolStripMenuItem_Click", form, EventArgs.Empty), Reply(DialogResult.OK)))
        ' The shipped guide reaches the document opener; with none on this machine Mono refuses it.
        Assert.Equal("Access denied", guide)
        Dim home As String = Assert.Single(Answering(Sub() CallPrivate(form, "LansaTraSoftwareIncHomePageToolStripMenuItem_Click", form, EventArgs.Empty), Reply(DialogResult.OK)))
        ' The home-page message names the menu item's own text.
        Assert.Equal("Cannot open " & form.LansaTraSoftwareIncHomePageToolStripMenuItem.Text & ".", home)
    End Sub

End Class
