''' <summary>
''' Compressed backups over FTP, restores from FTP or from a kept Download folder, the Archives menu
''' and archive pruning, with the 7-Zip stand-in.
''' </summary>
Public Class ArchiveTests

    ''' <summary>
    ''' Each call gets a new remote folder named by a GUID, so no two backups share files. The
    ''' volume size of 1 kbytes forces the archive to split into several volumes.
    ''' </summary>
    Private Shared Function FtpRunSettings(mode As String) As FastDatabaseManagementSettings
        Dim settings As FastDatabaseManagementSettings = NewSettings(mode)
        settings.AccpacDatabases = "SAMLTD"
        settings.FtpFiles = True
        settings.FtpServer = "127.0.0.1"
        settings.FtpPort = CInt(Environment.GetEnvironmentVariable("FTP_PORT"))
        settings.FtpUser = Environment.GetEnvironmentVariable("FTP_USER")
        settings.FtpClearPassword = Environment.GetEnvironmentVariable("FTP_PASSWORD")
        settings.FtpRemotePath = "/" & Guid.NewGuid().ToString("N")
        ' The remote path is created under FTP_ROOT on local disk, the folder the tests later read
        ' through ServerFolder. The leading slash is trimmed because Path.Combine drops its first
        ' argument when the second is rooted.
        Directory.CreateDirectory(Path.Combine(Environment.GetEnvironmentVariable("FTP_ROOT"), settings.FtpRemotePath.TrimStart("/"c)))
        settings.FtpFileSize = 1
        settings.FtpFileSizeUnit = "kbytes"
        Return settings
    End Function

    ''' <summary>
    ''' Maps the remote path to the local folder behind it, so tests can check what was uploaded to
    ''' or deleted from the server.
    ''' </summary>
    Private Shared Function ServerFolder(settings As FastDatabaseManagementSettings) As String
        Return Path.Combine(Environment.GetEnvironmentVariable("FTP_ROOT"), settings.FtpRemotePath.TrimStart("/"c))
    End Function


    ''' <summary>
    ''' Backs SAMLTD up to a new FTP folder, then marks SAMLTD's data so that a restore shows.
    ''' </summary>
    Private Shared Function UploadedBackup(ByRef original As String) As FastDatabaseManagementSettings
        Dim settings As FastDatabaseManagementSettings = FtpRunSettings("Backup")
        ' The 6000 seeded random bytes become 8000 Base64 characters that hardly compress. The
        ' backup therefore exceeds the 1 KB volume size and splits. Seed 7 makes every run write
        ' the same data.
        Dim noise(5999) As Byte
        Call New Random(7).NextBytes(noise)
        File.WriteAllText(Path.Combine(DataFolder("SAMLTD"), "CS0090.txt"), vbTab & "K" & vbTab & Convert.ToBase64String(noise) & vbLf)
        Dim form As frmSetup = OpenForm(settings)
        CallPrivate(form, "Backup")
        AssertSucceeded(form)
        ' The file is read only after the backup and is then overwritten, so a later restore is
        ' proved by getting this text back.
        Dim data As String = Path.Combine(DataFolder("SAMLTD"), "CS0001.txt")
        original = File.ReadAllText(data)
        File.WriteAllText(data, "changed after the backup")
        Return settings
    End Function

    <Fact>
    Public Sub BackupUploadsVolumesThenControlFileAndRestoreDownloadsLoadsAndDeletes()
        Dim original As String = Nothing
        Dim backup As FastDatabaseManagementSettings = UploadedBackup(original)
        Dim server As String = ServerFolder(backup)
        ' The control file on the server lists the uploaded volume names, one per line.
        Dim listed As String() = File.ReadAllLines(Path.Combine(server, "FastDatabaseManagement.log"))
        Assert.True(listed.Length > 1)
        ' Ordinal order matches the volume numbering because the suffixes are zero-padded, so .002
        ' sorts before .010.
        Assert.Equal(listed.OrderBy(Function(n) n, StringComparer.Ordinal), listed)
        Assert.Equal("FastDatabaseManagement.7z.001", listed(0))
        Assert.All(listed, Sub(name) Assert.True(New FileInfo(Path.Combine(server, name)).Length <= 1024))

        ' A separate Restore run is pointed at the same remote folder. The folder that
        ' FtpRunSettings also creates for this run stays unused.
        Dim settings As FastDatabaseManagementSettings = FtpRunSettings("Restore")
        settings.FtpRemotePath = backup.FtpRemotePath
        Dim form As frmSetup = OpenForm(settings)
        CallPrivate(form, "Restore")

        AssertSucceeded(form)
        Assert.Equal(original, File.ReadAllText(Path.Combine(DataFolder("SAMLTD"), "CS0001.txt")))
        ' Without FtpLeaveFiles, the restore empties the server folder and also removes the local
        ' Download folder.
        Assert.Empty(Directory.GetFiles(server))
        Assert.False(Directory.Exists(SettingsOf(form).DownloadFolder))
        Assert.Contains("===== Restore completed on", Log(form))
    End Sub

    <Fact>
    Public Sub KeptDownloadRestoresLocallyAndDecompressesFromTheArchivesMenu()
        Dim original As String = Nothing
        Dim backup As FastDatabaseManagementSettings = UploadedBackup(original)
        Dim settings As FastDatabaseManagementSettings = FtpRunSettings("Restore")
        settings.FtpRemotePath = backup.FtpRemotePath
        ' With both flags set, the volumes stay on the server and in the local Download folder,
        ' while the dump folder is still removed.
        settings.FtpLeaveFiles = True
        settings.KeepDownloadFiles = True
        Dim form As frmSetup = OpenForm(settings)
        CallPrivate(form, "Restore")

        Assert.Equal(original, File.ReadAllText(Path.Combine(DataFolder("SAMLTD"), "CS0001.txt")))
        Assert.Contains("FastDatabaseManagement.7z.001", Directory.GetFiles(ServerFolder(backup)).Select(Function(f) Path.GetFileName(f)))
        Assert.True(File.Exists(Path.Combine(SettingsOf(form).DownloadFolder, "FastDatabaseManagement.7z.001")))
        Assert.False(Directory.Exists(SettingsOf(form).DumpFolder))

        File.WriteAllText(Path.Combine(DataFolder("SAMLTD"), "CS0001.txt"), "changed again")
        ' With FTP off, this second restore has to take its volumes from the Download folder kept
        ' by the first restore.
        settings.FtpFiles = False
        form = OpenForm(settings)
        CallPrivate(form, "Restore")
        AssertSucceeded(form)
        Assert.Equal(original, File.ReadAllText(Path.Combine(DataFolder("SAMLTD"), "CS0001.txt")))

        ' One folder is dated but has no archive, and the other has a name that is not a
        ' yyyy_MM_dd date.
        Directory.CreateDirectory(Path.Combine(settings.TargetFolder, "2000_01_01"))
        Directory.CreateDirectory(Path.Combine(settings.TargetFolder, "not-an-archive"))
        CallPrivate(form, "BuildArchiveMenu")
        Dim items As List(Of ToolStripMenuItem) = form.ArchiveToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem)().ToList()
        Dim today As String = SettingsOf(form).TodaysDate.ToString("yyyy_MM_dd")
        ' Only the date-named folders get a menu item; not-an-archive is left out.
        Assert.Equal({"2000_01_01", today}, items.Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray())
        ' A dated folder without archive files gets no submenu, while today's folder gets exactly
        ' one item, the decompress action.
        Assert.Empty(items.First(Function(i) i.Text = "2000_01_01").DropDownItems)
        Dim decompress As ToolStripItem = Assert.Single(items.First(Function(i) i.Text = today).DropDownItems.Cast(Of ToolStripItem)())

        ' Yes answers the confirmation the handler opens; decompressing the kept volumes then
        ' fills the dump folder.
        Answering(Sub() CallPrivate(form, "DecompressArchiveToolStripMenuItem_Click", decompress, EventArgs.Empty), Reply(DialogResult.Yes))
        Assert.True(File.Exists(Path.Combine(SettingsOf(form).DumpFolder, "SAMLTD.DCT")))
    End Sub

    <Fact>
    Public Sub PruningKeepsTheNewestArchivesAndInRestoreCountsOnlyDownloadedOnes()
        Dim settings As FastDatabaseManagementSettings = NewSettings("Backup")
        Dim today As String = settings.TodaysDate.ToString("yyyy_MM_dd")
        ' With two archives to keep, the three 2020 folders and today's are ranked by date. The
        ' two newest stay, and keep-me, which is not a date, is not touched.
        settings.NumberOfArchives = 2
        For Each name As String In {"2020_01_01", "2020_01_02", "2020_01_03", today, "keep-me"}
            Directory.CreateDirectory(Path.Combine(settings.TargetFolder, name))
        Next
        Dim form As frmSetup = OpenForm(settings)
        CallPrivate(form, "RemoveArchiveDirectories")
        CallPrivate(form, "LogArchiveContents")
        Assert.Equal({"2020_01_03", today, "keep-me"}, Directory.GetDirectories(settings.TargetFolder).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(n) n).ToArray())
        ' The summary counts the two dated archives that remain, not keep-me.
        Assert.Contains("    2 archives using ", Log(form))

        settings = NewSettings("Restore")
        settings.NumberOfArchives = 2
        ' In Restore mode a folder counts as an archive only when its Download folder holds the
        ' control file, and 2020_01_02 lacks one.
        For Each name As String In {"2020_01_01", "2020_01_02", "2020_01_03", today}
            Directory.CreateDirectory(Path.Combine(settings.TargetFolder, name, "Download"))
            If name <> "2020_01_02" Then File.WriteAllText(Path.Combine(settings.TargetFolder, name, "Download", "FastDatabaseManagement.log"), "x")
        Next
        form = OpenForm(settings)
        CallPrivate(form, "RemoveArchiveDirectories")
        CallPrivate(form, "LogArchiveContents")
        ' So 2020_01_02 is ignored and kept. Of the three counted folders, only the oldest,
        ' 2020_01_01, is removed.
        Assert.Equal({"2020_01_02", "2020_01_03", today}, Directory.GetDirectories(settings.TargetFolder).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(n) n).ToArray())
        Assert.Contains("    2 archives using ", Log(form))
    End Sub

End Class
