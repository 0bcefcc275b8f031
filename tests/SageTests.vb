''' <summary>
''' The jobs on the Sage 300 stand-in: sign-on test, backup, restore and the integrity check, run
''' through frmSetup as the program runs them.
''' </summary>
Public Class SageTests


    ''' <summary>
    ''' Runs the sign-on test button twice on one form, first with SAMINC and then with NOSUCH. A
    ''' success must show exactly one message with the fixed text. A failure must show one message
    ''' that starts with the failure text, and the log must name the missing database.
    ''' </summary>
    <Fact>
    Public Sub TestAccpacSignOnSucceedsForAListedCompanyAndFailsForAnUnknownOne()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        form.cboAccpacLoginDB.Text = "SAMINC"
        ' The click is wrapped once, so both attempts go through the same private handler with the
        ' form as sender, just as a real button click would.
        Dim click As Action = Sub() CallPrivate(form, "btnSignOnTest_Click", form, EventArgs.Empty)

        ' Assert.Single fails the test if the handler shows more than one message, not only if the
        ' text differs.
        Assert.Equal("Test Accpac Sign-on succeeded.", Assert.Single(Answering(click, Reply(DialogResult.OK))))

        form.cboAccpacLoginDB.Text = "NOSUCH"
        ' Only the start of the failure message is fixed. The reason is checked in the log on the
        ' next line instead of in the message.
        Assert.StartsWith("Test Accpac Sign-on failed.", Assert.Single(Answering(click, Reply(DialogResult.OK))))
        Assert.Contains("Database NOSUCH does not exist.", Log(form))
    End Sub

    ''' <summary>
    ''' Backs up SAMINC and SAMLTD with the shared folders SITE and REPORTS, with no FTP.
    ''' </summary>
    Private Shared Function BackupRun(Optional configure As Action(Of FastDatabaseManagementSettings) = Nothing) As frmSetup
        ' REPORTS is created here because the backup is asked to copy it. SITE is written into
        ' without being created, so that folder must already exist under SharedData or
        ' WriteAllText throws.
        Directory.CreateDirectory(Path.Combine(SharedData, "REPORTS"))
        File.WriteAllText(Path.Combine(SharedData, "REPORTS", "month.rpt"), "report")
        ' SITESYNC.BIN exists before the backup so that the restore test can delete it and then
        ' see whether the restore brings it back.
        File.WriteAllText(Path.Combine(SharedData, "SITE", "SITESYNC.BIN"), "bin")
        Dim settings As FastDatabaseManagementSettings = NewSettings("Backup")
        settings.AccpacDatabases = "SAMINC,SAMLTD"
        settings.BackupSharedFolder = True
        settings.SharedFolderSelect = "SITE,REPORTS"
        ' The callback runs after the defaults are set and before the form opens, so it can
        ' override any of them, as the integrity test does.
        If configure IsNot Nothing Then configure(settings)
        Dim form As frmSetup = OpenForm(settings)
        ' Backup is called directly instead of through Process. In other tests, Process stops at
        ' the license check before any backup starts.
        CallPrivate(form, "Backup")
        Return form
    End Function

    ''' <summary>
    ''' Each company's dump is checked: its .DCT list must name CS0001.txt, and the dumped
    ''' CS0001.txt must match the source text. The shared-data copy must hold the selected SITE and
    ''' REPORTS folders, and DATA, which was not selected, must be absent.
    ''' </summary>
    <Fact>
    Public Sub BackupDumpsCompaniesAndCopiesSharedFolders()
        Dim form As frmSetup = BackupRun()
        ' DumpFolder is read back from the form's settings because the path is derived there, not
        ' in the test.
        Dim dump As String = SettingsOf(form).DumpFolder

        AssertSucceeded(form)
        For Each org As String In {"SAMINC", "SAMLTD"}
            Assert.Contains("CS0001.txt", File.ReadAllLines(Path.Combine(dump, org & ".DCT")))
            Assert.Equal(File.ReadAllText(Path.Combine(DataFolder(org), "CS0001.txt")), File.ReadAllText(Path.Combine(dump, org, "CS0001.txt")))
        Next
        Assert.True(File.Exists(Path.Combine(dump, "SharedData", "SITE", "ORGS.ISM")))
        Assert.True(File.Exists(Path.Combine(dump, "SharedData", "REPORTS", "month.rpt")))
        Assert.False(Directory.Exists(Path.Combine(dump, "SharedData", "DATA")))
        Assert.Contains("===== Backup completed on", Log(form))
    End Sub

    ''' <summary>
    ''' Backs up, then changes the live data so the restore has something to act on. A row is added
    ''' to ORGS.ISM, one file is deleted from each shared folder, and the current SAMSYS CS0001.txt
    ''' is kept for comparison.
    ''' </summary>
    <Fact>
    Public Sub RestoreLoadsRestoreAsCompanyAndSharedFoldersBySiteRules()
        Dim backup As frmSetup = BackupRun()
        Dim orgsTable As String = Path.Combine(SharedData, "SITE", "ORGS.ISM")
        Dim orgsBefore As String = File.ReadAllText(orgsTable)
        ' The EXTRA row shows whether ORGS.ISM was replaced by its backed-up copy or left as it
        ' is.
        File.AppendAllText(orgsTable, "EXTRA" & vbTab & "SAMSYS" & vbTab & "Added after the backup" & vbLf)
        File.Delete(Path.Combine(SharedData, "SITE", "SITESYNC.BIN"))
        File.Delete(Path.Combine(SharedData, "REPORTS", "month.rpt"))
        Dim scratch As String = Path.Combine(DataFolder("SAMSYS"), "CS0001.txt")
        ' The SAMSYS contents are saved so the test can prove they were overwritten and can put
        ' them back at the end.
        Dim systemData As String = File.ReadAllText(scratch)

        Dim settings As FastDatabaseManagementSettings = NewSettings("Restore")
        ' The restore reads from the same TargetFolder the backup wrote to.
        settings.TargetFolder = SettingsOf(backup).TargetFolder
        settings.AccpacDatabases = "SAMINC"
        settings.BackupSharedFolder = True
        settings.SharedFolderSelect = "SITE,REPORTS"
        ' The credential maps source SAMINC to SAMSYS, so SAMINC's dump is loaded into SAMSYS,
        ' which is what the assertions below compare.
        settings.FastDBLoadSettings = New List(Of Credentials) From {New Credentials With {.OrgID = "SAMINC", .OrgIDRestoreAs = "SAMSYS"}}
        Dim form As frmSetup = OpenForm(settings)
        CallPrivate(form, "Restore")

        AssertSucceeded(form)
        Assert.Contains("Restoring SAMINC as SAMSYS.", Log(form))
        Assert.Equal(File.ReadAllText(Path.Combine(DataFolder("SAMINC"), "CS0001.txt")), File.ReadAllText(scratch))
        ' This relies on SAMINC and SAMSYS starting with different CS0001.txt contents; otherwise
        ' the equality above would prove nothing.
        Assert.NotEqual(systemData, File.ReadAllText(scratch))
        ' With the default options, month.rpt comes back in REPORTS, SITESYNC.BIN does not come
        ' back in SITE, and the EXTRA row stays. So SITE is not restored as a whole folder.
        Assert.True(File.Exists(Path.Combine(SharedData, "REPORTS", "month.rpt")))
        Assert.False(File.Exists(Path.Combine(SharedData, "SITE", "SITESYNC.BIN")))
        Assert.Contains("EXTRA", File.ReadAllText(orgsTable))
        Assert.Contains("===== Restore completed on", Log(form))

        ' With RestoreOrgsTable set to -1, the next restore replaces ORGS.ISM with its backed-up
        ' copy. The whole-file comparison with orgsBefore shows the EXTRA row is gone.
        settings.RestoreOrgsTable = -1
        form = OpenForm(settings)
        CallPrivate(form, "Restore")
        Assert.Equal(orgsBefore, File.ReadAllText(orgsTable))

        ' A sign-on company that does not exist stops the load, and the log names it.
        settings.AccpacLoginDB = "ZETA"
        ' The same settings object is reused, so this third run keeps the restore options of the
        ' second and changes only the sign-on company.
        form = OpenForm(settings)
        CallPrivate(form, "Restore")
        Assert.Contains("Sage 300 sign-on to ZETA failed.", Log(form))
        ' Putting the saved SAMSYS data back keeps this test's changes from reaching later tests
        ' that read SAMSYS.
        File.WriteAllText(scratch, systemData)
    End Sub

    <Fact>
    Public Sub BackupIntegrityCheckCountsLinesAndKeepsTheLog()
        ' The extra table has three records. The first two share key 'K', and the third has no
        ' second field. The run is expected to count two errors, one of them naming record 2 for
        ' repeating 'K'.
        File.WriteAllText(Path.Combine(DataFolder("SAMLTD"), "CS0099.txt"), vbTab & "K" & vbTab & "1" & vbLf & vbTab & "K" & vbTab & "2" & vbLf & vbTab & "L" & vbLf)
        Dim logPath As String = NewFolder("IntegrityLogs")
        Dim form As frmSetup = BackupRun(Sub(s)
                                             s.IntegrityCheck = True
                                             s.IntegrityCompany = "SAMLTD"
                                             s.IntegrityLogPath = logPath
                                         End Sub)
        ' The table is removed right after the run so other tests see SAMLTD without it. The
        ' assertions below read only logs.
        File.Delete(Path.Combine(DataFolder("SAMLTD"), "CS0099.txt"))

        ' The kept log's name is built from the company, _DIC_ and the form's TodaysDate in
        ' yyyy_MM_dd form. It therefore follows the date the form recorded, not the clock at
        ' assertion time.
        Dim kept As String = Path.Combine(logPath, "SAMLTD_DIC_" & SettingsOf(form).TodaysDate.ToString("yyyy_MM_dd") & ".log")
        Assert.Contains("    2 errors found.", Log(form))
        Assert.Contains("Data integrity check of SAMLTD completed.", Log(form))
        Assert.Contains("E: CS0099 record 2 repeats key 'K'.", File.ReadAllText(kept))
        ' After the run, the kept integrity log is the only entry in the form's private
        ' _attachments list.
        Assert.Equal({kept}, GetPrivate(Of List(Of String))(form, "_attachments"))
    End Sub

End Class
