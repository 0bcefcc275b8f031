''' <summary>
''' Rules that the runs rest on: log levels and the exit code, the copy rules for shared data, the
''' pruning of integrity logs, and the integrity meter's Cancel.
''' </summary>
Public Class RuleTests


    <Fact>
    Public Sub LogLevelsSetTheExitCodeAndKeepTheIndent()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        ' The exit code follows the worst level logged. Information leaves it at 0, a Warning
        ' raises it to 1, an Error raises it to 2, and a later Warning does not lower it.
        ToolsOf(form).LogIt("    Noted", EventLogEntryType.Information)
        Assert.Equal(0, ExitCode(form))
        ToolsOf(form).LogIt("    Careful", EventLogEntryType.Warning)
        Assert.Equal(1, ExitCode(form))
        ToolsOf(form).LogIt("    Broken", EventLogEntryType.Error)
        ToolsOf(form).LogIt("Careful again", EventLogEntryType.Warning)
        Assert.Equal(2, ExitCode(form))
        ' The level prefix is placed after the message's leading spaces, so the indent is kept.
        Assert.Contains("    Warning: Careful", Log(form))
        Assert.Contains("    Failed: Broken", Log(form))
        ' Failures are also written to the log file on disk.
        Assert.Contains("Failed: Broken", File.ReadAllText(CStr(ToolsOf(form).LogFilePath())))
        ' Clearing the log starts a new tally at exit code 0.
        ToolsOf(form).LogClear()
        Assert.Equal(0, ExitCode(form))
    End Sub

    <Fact>
    Public Sub CopyRulesWarnForSiteBinariesAndSkipLicencesAndAdvisorLogs()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        Dim target As String = NewFolder("Copy")
        ' Both source files are missing. For SITESYNC.BIN the failure is only a warning (exit code
        ' 1), while for DATA.ISM it is an error (exit code 2).
        ToolsOf(form).CopyFile(Path.Combine(target, "missing"), target, "SITESYNC.BIN")
        Assert.Equal(1, ExitCode(form))
        ToolsOf(form).CopyFile(Path.Combine(target, "missing"), target, "DATA.ISM")
        Assert.Equal(2, ExitCode(form))

        Dim source As String = NewFolder("Shared")
        File.WriteAllText(Path.Combine(source, "LP0001.LIC"), "licence")
        File.WriteAllText(Path.Combine(source, "SETTINGS.ISM"), "settings")
        ' The .LIC file is skipped, and only SETTINGS.ISM is copied.
        ToolsOf(form).CopySharedFolderRoot(source, Path.Combine(target, "root"), True)
        Assert.Equal({"SETTINGS.ISM"}, Directory.GetFiles(Path.Combine(target, "root")).Select(Function(f) Path.GetFileName(f)).ToArray())
        ToolsOf(form).LogClear()
        ' No file can be created in /proc, even by root: the copy fails.
        ToolsOf(form).CopySharedFolderRoot(source, "/proc/self", True)
        ' The failed copy is logged as an error.
        Assert.Equal(2, ExitCode(form))

        ' This folder sits inside the SharedData tree that other tests also use, so its
        ' AdvisorLogs folder is deleted at the end.
        Dim company As String = Path.Combine(SharedData, "company")
        Directory.CreateDirectory(Path.Combine(company, "AdvisorLogs"))
        Directory.CreateDirectory(Path.Combine(company, "SAMINC"))
        File.WriteAllText(Path.Combine(company, "AdvisorLogs", "a.log"), "log")
        File.WriteAllText(Path.Combine(company, "SAMINC", "Errors.log"), "E:")
        ' The SAMINC subfolder is copied with its log, while AdvisorLogs is skipped.
        ToolsOf(form).CopyFiles(company, Path.Combine(target, "company"), True, True)
        Assert.True(File.Exists(Path.Combine(target, "company", "SAMINC", "Errors.log")))
        Assert.False(Directory.Exists(Path.Combine(target, "company", "AdvisorLogs")))
        Directory.Delete(Path.Combine(company, "AdvisorLogs"), True)
    End Sub

    <Fact>
    Public Sub IntegrityLogsOlderThanTheDaysToKeepAreRemoved()
        Dim settings As FastDatabaseManagementSettings = NewSettings("Backup")
        settings.IntegrityCheck = True
        settings.NumberOfDaysToKeepIntegrityCheckLogs = 7
        settings.IntegrityLogPath = NewFolder("IntegrityLogs")
        ' Each log name carries the date that lies the given number of days before today, in
        ' yyyy_MM_dd form.
        Dim name As Func(Of Integer, String) = Function(days) Path.Combine(settings.IntegrityLogPath, "SAMINC_DIC_" & Date.Today.AddDays(-days).ToString("yyyy_MM_dd") & ".log")
        ' Seven days is the boundary and that log is kept, while eight days is past it and
        ' removed. The 30-day file is read-only and stays, and short.log, lacking the dated name,
        ' is left alone.
        For Each days As Integer In {7, 8, 30}
            File.WriteAllText(name(days), "log")
        Next
        File.SetAttributes(name(30), FileAttributes.ReadOnly)
        File.WriteAllText(Path.Combine(settings.IntegrityLogPath, "short.log"), "log")
        Dim form As frmSetup = OpenForm(settings)

        CallPrivate(form, "RemoveIntegrityCheckFiles")

        Assert.True(File.Exists(name(7)))
        Assert.False(File.Exists(name(8)))
        Assert.True(File.Exists(name(30)))
        Assert.True(File.Exists(Path.Combine(settings.IntegrityLogPath, "short.log")))
    End Sub

    <Fact>
    Public Sub MeterCancelStopsTheIntegrityCheck()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        Dim report As Func(Of LansaTra.DBTestLib.TestEventID, Boolean) = Function(id) form.FastCheckCallback(New LansaTra.DBTestLib.TestEvent With {.eventId = id, .databaseName = "SAMINC", .msg = id.ToString()})

        ' The callback returns True to let the check go on. Started opens the meter, whose title
        ' names the database.
        Assert.True(report(LansaTra.DBTestLib.TestEventID.Started))
        Dim meter As Meter = GetPrivate(Of Meter)(form, "_meter")
        Assert.Equal("Fast Database Management - Checking SAMINC", meter.Text)
        Assert.True(report(LansaTra.DBTestLib.TestEventID.Progress))
        ' After Cancel the next Progress call returns False, which stops the check. Finished still
        ' returns True and clears the meter.
        CallPrivate(meter, "btnCancel_Click", meter, EventArgs.Empty)
        Assert.False(report(LansaTra.DBTestLib.TestEventID.Progress))
        Assert.True(report(LansaTra.DBTestLib.TestEventID.Finished))
        Assert.Null(GetPrivate(Of Meter)(form, "_meter"))
    End Sub

End Class
