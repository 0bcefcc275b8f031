''' <summary>
''' The SQL Server side. No SQL Server runs here, so the runs go to the connection failure that the
''' program logs and carry on.
''' </summary>
Public Class SqlTests

    ''' <summary>
    ''' Each of the three server sign-on buttons must refuse a blank server before trying to
    ''' connect. Once server and login are filled, the SQL button's next refusal is a blank database
    ''' name.
    ''' </summary>
    <Fact>
    Public Sub ServerSignOnTestsRefuseABlankServerFirst()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        For Each button As String In {"btnServerSignonTest_Click", "btnSQLServerSignonTest_Click", "btnIntegrityServerSignonTest_Click"}
            Dim texts As List(Of String) = Answering(Sub() CallPrivate(form, button, form, EventArgs.Empty), Reply(DialogResult.OK))
            Assert.Equal("Server [\Instance] cannot be blank.", Assert.Single(texts))
        Next
        ' The host,port form points at port 1, where the test expects nothing to answer, so any
        ' attempt goes straight to a connection failure.
        GetPrivate(Of ComboBox)(form, "cboSQLServerName").Text = "127.0.0.1,1"
        GetPrivate(Of TextBox)(form, "txtSQLServerLoginID").Text = "sa"
        Assert.Equal("Database Name cannot be blank.", Assert.Single(Answering(Sub() CallPrivate(form, "btnSQLServerSignonTest_Click", form, EventArgs.Empty), Reply(DialogResult.OK))))
    End Sub

    ''' <summary>
    ''' Builds one SQL entry aimed at that unreachable address, with its local FilePath in a fresh
    ''' test folder.
    ''' </summary>
    Private Shared Function UnreachableDatabase() As MSSQLDatabase
        Dim folder As String = NewFolder("SqlFiles")
        Return New MSSQLDatabase With {.Name = "Payroll", .Database = "Payroll", .ServerName = "127.0.0.1,1", .UserID = "sa", .ClearPassword = "pw",
                                       .FileDevice = "C:\Backups\Payroll.bak", .FilePath = Path.Combine(folder, "Payroll.bak")}
    End Function

    ''' <summary>
    ''' A failed SQL step is logged with its elapsed time and error, but the run still completes.
    ''' The backup ends with exit code 2, and the restore still loads SAMINC after its SQL step
    ''' fails.
    ''' </summary>
    <Fact>
    Public Sub RunsLogAnUnreachableSqlDatabaseAndGoOn()
        Dim settings As FastDatabaseManagementSettings = NewSettings("Backup")
        settings.AccpacDatabases = "SAMINC"
        settings.MSSQLDatabaseSettings = New List(Of MSSQLDatabase) From {UnreachableDatabase()}
        Dim form As frmSetup = OpenForm(settings)
        CallPrivate(form, "Backup")

        Assert.Matches("Failed: Backup of SQL database Payroll failed\. Total time [0-9:.]+\. Error=", Log(form))
        Assert.Contains("===== Backup completed on", Log(form))
        Assert.Equal(2, ExitCode(form))

        ' Only Mode changes, so the restore uses the same company and SQL entry as the backup.
        settings.Mode = "Restore"
        form = OpenForm(settings)
        CallPrivate(form, "Restore")
        Assert.Contains("Failed: Restore of SQL database Payroll failed.", Log(form))
        Assert.Contains("Database load of SAMINC completed.", Log(form))
        Assert.Contains("===== Restore completed on", Log(form))
    End Sub

End Class
