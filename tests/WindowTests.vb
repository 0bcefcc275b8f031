Imports System.Reflection

''' <summary>
''' The settings window's own jobs, through frmSetup's handlers.
''' </summary>
Public Class WindowTests

    ''' <summary>
    ''' Calls a private event handler the way a click would, with the form as sender and empty event
    ''' args.
    ''' </summary>
    Private Shared Sub Handle(form As frmSetup, handler As String)
        CallPrivate(form, handler, form, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Turns ListBox items into strings so they can be compared with plain arrays.
    ''' </summary>
    Private Shared Function Items(list As ListBox) As String()
        Return list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Whether the control is set visible (its parent window is never shown in the tests).
    ''' </summary>
    Private Shared Function Shown(control As Control) As Boolean
        ' Reads the private is_visible field of Control, which holds what Visible was set to. The
        ' public Visible property also depends on the parent window, which is never shown.
        Return CBool(GetType(Control).GetField("is_visible", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(control))
    End Function

    ''' <summary>
    ''' Adds SAMINC plainly and SAMLTD with Fast DB Tools credentials and a restore-as name.
    ''' Selecting each entry must show its own values again, New must clear the editors, and
    ''' removing SAMLTD must drop its credentials from the settings.
    ''' </summary>
    <Fact>
    Public Sub CompanyListAddsUpdatesRemovesAndShowsFastDbToolsCredentialsAgain()
        Dim form As frmSetup = OpenForm(NewSettings("Restore"))
        ' An empty company name is refused with exactly one message.
        Assert.Equal("Dataset Name cannot be blank.", Assert.Single(Answering(Sub() Handle(form, "btnAccpacDB_Add_Click"), Reply(DialogResult.OK))))

        form.cboAccpacDB_add.Text = "SAMINC"
        Handle(form, "btnAccpacDB_Add_Click")
        form.cboAccpacDB_add.Text = "SAMLTD"
        form.chkUseFastDbTools.Checked = True
        ' Checking Fast DB Tools copies the company being added into the database name.
        Assert.Equal("SAMLTD", GetPrivate(Of ComboBox)(form, "cboDatabaseName").Text)
        GetPrivate(Of ComboBox)(form, "cboServerName").Text = "sqlhost"
        GetPrivate(Of TextBox)(form, "txtServerLoginID").Text = "sa"
        GetPrivate(Of TextBox)(form, "txtServerPassword").Text = "pw"
        form.cboAccpacDBRestoreAs.Text = "SAMSYS"
        Handle(form, "btnAccpacDB_Add_Click")
        ' Both entries are listed, and the add clears the checkbox for the next entry.
        Assert.Equal({"SAMINC", "SAMLTD"}, Items(form.LstAccpacDB))
        Assert.False(form.chkUseFastDbTools.Checked)

        ' Selecting an entry loads its stored values into the editors. SAMINC has no credentials,
        ' so the box is off; SAMLTD brings back the server, password and SAMSYS.
        form.LstAccpacDB.SelectedIndex = 0
        Assert.False(form.chkUseFastDbTools.Checked)
        form.LstAccpacDB.SelectedIndex = 1
        Assert.True(form.chkUseFastDbTools.Checked)
        Assert.Equal("sqlhost", GetPrivate(Of ComboBox)(form, "cboServerName").Text)
        Assert.Equal("pw", GetPrivate(Of TextBox)(form, "txtServerPassword").Text)
        Assert.Equal("SAMSYS", form.cboAccpacDBRestoreAs.Text)

        Handle(form, "btnAccpacDB_New_Click")
        ' New clears the company and server fields without changing the list.
        Assert.Equal(String.Empty, form.cboAccpacDB_add.Text)
        Assert.Equal(String.Empty, GetPrivate(Of ComboBox)(form, "cboServerName").Text)

        form.LstAccpacDB.SelectedIndex = 1
        Handle(form, "btnAccpacDB_Remove_Click")
        Assert.Equal({"SAMINC"}, Items(form.LstAccpacDB))
        ' GetSettings must return True for the settings read back below to reflect the window.
        Assert.True(CBool(CallPrivate(form, "GetSettings")))
        Assert.Equal("SAMINC", SettingsOf(form).AccpacDatabases)
        ' With SAMLTD removed, the company list is just SAMINC and no load credentials remain.
        Assert.Empty(SettingsOf(form).FastDBLoadSettings)
    End Sub

    <Fact>
    Public Sub SharedFolderListRefusesDuplicatesAndBrowseCancelKeepsTheFolder()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        ' SITE is offered twice. The second offer is refused and stays in the text box instead of
        ' being cleared.
        For Each folder As String In {"SITE", "REPORTS", "SITE"}
            form.txtSharedFolderSelect_Add.Text = folder
            Handle(form, "btnSharedFolder_Add_Click")
        Next
        Assert.Equal({"SITE", "REPORTS"}, Items(form.lstSharedFolderSelect))
        Assert.Equal("SITE", form.txtSharedFolderSelect_Add.Text)

        form.lstSharedFolderSelect.SelectedIndex = 0
        Handle(form, "btnSharedFolderSelect_Remove_Click")
        Assert.Equal({"REPORTS"}, Items(form.lstSharedFolderSelect))

        form.txtTargetFolder.Text = "/backups"
        ' Cancelling the folder browser must leave the typed target folder unchanged.
        Answering(Sub() Handle(form, "btnTargetFolder_Click"), Reply(DialogResult.Cancel))
        Assert.Equal("/backups", form.txtTargetFolder.Text)
        form.txtWorkingFolder.Text = "/work"
        Assert.True(CBool(CallPrivate(form, "GetSettings")))
        ' The list is written back as a comma-joined string, here just REPORTS after the removal.
        Assert.Equal("REPORTS", SettingsOf(form).SharedFolderSelect)
        Assert.Equal("/backups", SettingsOf(form).TargetFolder)
        Assert.Equal("/work", SettingsOf(form).WorkingFolder)
    End Sub

    <Fact>
    Public Sub SqlDatabaseListAddsRemovesAndShowsTheFieldsAgain()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        GetPrivate(Of ComboBox)(form, "cboSQLServerName").Text = "sqlhost"
        GetPrivate(Of TextBox)(form, "txtSQLServerLoginID").Text = "sa"
        GetPrivate(Of TextBox)(form, "txtSQLServerPassword").Text = "pw"
        GetPrivate(Of ComboBox)(form, "cboSQLDatabaseName").Text = "Payroll"
        ' Every field except the file device is filled, so the refusal names that field.
        Assert.Equal("File Device cannot be blank.", Assert.Single(Answering(Sub() Handle(form, "btnSqlDB_Add_Click"), Reply(DialogResult.OK))))

        GetPrivate(Of TextBox)(form, "txtSQLDevice").Text = "C:\Backups\Payroll.bak"
        GetPrivate(Of TextBox)(form, "txtSQLFile").Text = "/mnt/backups/Payroll.bak"
        Handle(form, "btnSqlDB_Add_Click")
        Assert.Equal({"Payroll"}, Items(form.LstSqlDB))
        ' A successful add clears the editors, as the empty device field shows.
        Assert.Equal(String.Empty, GetPrivate(Of TextBox)(form, "txtSQLDevice").Text)

        ' Selection goes to -1 first so that setting 0 is a real change and the selection handler
        ' runs.
        form.LstSqlDB.SelectedIndex = -1
        form.LstSqlDB.SelectedIndex = 0
        Assert.Equal("sqlhost", GetPrivate(Of ComboBox)(form, "cboSQLServerName").Text)
        Assert.Equal("pw", GetPrivate(Of TextBox)(form, "txtSQLServerPassword").Text)
        Assert.Equal("C:\Backups\Payroll.bak", GetPrivate(Of TextBox)(form, "txtSQLDevice").Text)
        ' New clears the editors but leaves the list, which GetSettings still reads as one entry.
        Handle(form, "btnSqlDB_New_Click")
        Assert.Equal(String.Empty, GetPrivate(Of ComboBox)(form, "cboSQLDatabaseName").Text)

        Assert.True(CBool(CallPrivate(form, "GetSettings")))
        ' The local FilePath reaches the settings exactly as typed.
        Assert.Equal("/mnt/backups/Payroll.bak", Assert.Single(SettingsOf(form).MSSQLDatabaseSettings).FilePath)
        form.LstSqlDB.SelectedIndex = 0
        Handle(form, "btnSQLDB_Remove_Click")
        Assert.Empty(Items(form.LstSqlDB))
        Assert.True(CBool(CallPrivate(form, "GetSettings")))
        Assert.Empty(SettingsOf(form).MSSQLDatabaseSettings)
    End Sub

    ''' <summary>
    ''' Integrity companies keep their own check credentials, separate from the load ones. Selecting
    ''' an entry restores them, and the log path travels with the settings.
    ''' </summary>
    <Fact>
    Public Sub IntegrityCompanyListKeepsCheckCredentialsAndTheLogPath()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        form.chkDataIntegrity.Checked = True
        form.cboIntegrityCompany_Add.Text = "SAMLTD"
        form.chkUseFastDbCheck.Checked = True
        GetPrivate(Of TextBox)(form, "txtIntegrityServerPassword").Text = "pw"
        ' Fast check with a blank server is refused by this tab's own check.
        Assert.Equal("Server [\Instance] cannot be blank.", Assert.Single(Answering(Sub() Handle(form, "btnIntegrityCompany_Add_Click"), Reply(DialogResult.OK))))
        ' The refused add leaves the list empty.
        Assert.Empty(Items(form.lstIntegrityCompany))
        GetPrivate(Of ComboBox)(form, "cboIntegrityServerName").Text = "sqlhost"
        Handle(form, "btnIntegrityCompany_Add_Click")
        ' The Backup/Restore tab's Fast DB Tools fields play no part in this list.
        form.chkUseFastDbTools.Checked = True
        ' This blank server would matter only on the other tab, and the add below shows no
        ' message.
        GetPrivate(Of ComboBox)(form, "cboServerName").Text = String.Empty
        form.cboIntegrityCompany_Add.Text = "SAMINC"
        Assert.Empty(Answering(Sub() Handle(form, "btnIntegrityCompany_Add_Click")))
        Assert.Equal({"SAMLTD", "SAMINC"}, Items(form.lstIntegrityCompany))

        ' Selecting SAMLTD brings back its check settings, with the database name set to the
        ' company.
        form.lstIntegrityCompany.SelectedIndex = 0
        Assert.True(form.chkUseFastDbCheck.Checked)
        Assert.Equal("sqlhost", GetPrivate(Of ComboBox)(form, "cboIntegrityServerName").Text)
        Assert.Equal("SAMLTD", GetPrivate(Of ComboBox)(form, "cboIntegrityDatabaseName").Text)
        form.lstIntegrityCompany.SelectedIndex = 1
        ' SAMINC was stored without check credentials, so the first add must have cleared the
        ' checkbox.
        Assert.False(form.chkUseFastDbCheck.Checked)

        form.txtIntegrityLogPath.Text = "/logs"
        ' SAMINC, at index 1, is removed, leaving SAMLTD as the only company and its entry as the
        ' only check credential.
        Handle(form, "btnIntegrityCompany_Remove_Click")
        Assert.True(CBool(CallPrivate(form, "GetSettings")))
        Assert.Equal("SAMLTD", SettingsOf(form).IntegrityCompany)
        Assert.Equal("sqlhost", Assert.Single(SettingsOf(form).FastDBCheckSettings).ServerName)
        Assert.Equal("/logs", SettingsOf(form).IntegrityLogPath)
    End Sub

    <Fact>
    Public Sub NumbersAreCheckedOnLeaveAndRestoredFromTag()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        form.txtNumberOfArchives.Text = "0"
        ' 0 is outside 1 to 999, so leaving the box shows one message and puts 1 back. A valid 7
        ' then passes silently.
        Assert.Equal("Enter a valid number for Number of Archives to Keep (1 - 999).", Assert.Single(Answering(Sub() Handle(form, "txtNumberOfArchives_Leave"), Reply(DialogResult.OK))))
        Assert.Equal("1", form.txtNumberOfArchives.Text)
        form.txtNumberOfArchives.Text = "7"
        Assert.Empty(Answering(Sub() Handle(form, "txtNumberOfArchives_Leave")))

        ' The log-days box accepts 0 but refuses -3 and puts 0 back, so its lowest allowed value
        ' is 0, not 1.
        form.txtDaysToKeepIntegirtyLogs.Text = "0"
        Assert.Empty(Answering(Sub() Handle(form, "txtDaysToKeepIntegirtyLogs_Leave")))
        form.txtDaysToKeepIntegirtyLogs.Text = "-3"
        Assert.Single(Answering(Sub() Handle(form, "txtDaysToKeepIntegirtyLogs_Leave"), Reply(DialogResult.OK)))
        Assert.Equal("0", form.txtDaysToKeepIntegirtyLogs.Text)
    End Sub

    <Fact>
    Public Sub ResetEmailSettingsFillsTheDefaults()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        form.txtSmtpServer.Text = "mail.example.test"
        form.txtSmtpPort.Text = "587"
        form.txtSMTPPassword.Text = "pw"
        form.txtMailSubject.Text = "custom"
        ' The reset overwrites the custom values: server and password go blank, the port goes to
        ' 25 and the subject to %T %D %R.
        Handle(form, "btnDefaultEmail_Click")
        Assert.Equal(String.Empty, form.txtSmtpServer.Text)
        Assert.Equal("25", form.txtSmtpPort.Text)
        Assert.Equal(String.Empty, form.txtSMTPPassword.Text)
        Assert.Equal("%T %D %R", form.txtMailSubject.Text)
    End Sub

    ''' <summary>
    ''' Setting the mode box's text runs the handler that retitles the tabs and options. Restore
    ''' shows its own controls, and Backup hides chkKeepDownloadFiles. Protocol index 1 sets port 22
    ''' and hides the SSL box; index 0 sets port 21 and shows it again.
    ''' </summary>
    <Fact>
    Public Sub ModeAndProtocolSwitchesChangeCaptionsOptionsAndPort()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        form.cboMyMode.Text = "Restore"
        Assert.Equal("Restore", form.TabBackupRestore.Text)
        Assert.Equal("Restore MSSQL Databases", form.TabSQLDatabases.Text)
        Assert.Equal("FTP Download", form.chkFtpUpload.Text)
        Assert.True(Shown(form.chkRestoreOrgsTable))
        Assert.True(Shown(form.cboAccpacDBRestoreAs))
        form.cboMyMode.Text = "Backup"
        Assert.Equal("FTP Upload", form.chkFtpUpload.Text)
        Assert.False(Shown(form.chkKeepDownloadFiles))

        form.cboFtpProtocol.SelectedIndex = 1
        Assert.Equal("22", form.txtFtpPort.Text)
        Assert.False(Shown(form.chkFtpEnableSSL))
        form.cboFtpProtocol.SelectedIndex = 0
        Assert.Equal("21", form.txtFtpPort.Text)
        Assert.True(Shown(form.chkFtpEnableSSL))
    End Sub

    <Fact>
    Public Sub OpenReadsASettingsFileAndRefusesAnotherFile()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        Dim other As FastDatabaseManagementSettings = NewSettings("Restore")
        other.JobName = "Opened"
        Dim file As String = Path.Combine(NewFolder("Open"), "opened.xml")
        ' The file is written by XmlSerializer over the settings type, so its root matches what
        ' Open expects, unlike notes.xml below.
        Using writer As New StreamWriter(file)
            Call New Xml.Serialization.XmlSerializer(GetType(FastDatabaseManagementSettings)).Serialize(writer, other)
        End Using
        form.txtSettingsFile.Text = file
        Answering(Sub() Handle(form, "btnSettingsFile_Click"), Press("Open"))
        Assert.Equal("Opened", form.txtTaskName.Text)
        Assert.Equal("Restore", form.cboMyMode.Text)
        ' Opening loads the window without marking the settings Changed, and remembers the path in
        ' LAST_XML_FILE.
        Assert.False(SettingsOf(form).Changed)
        Assert.Equal(file, FastDatabaseManagement.My.MySettings.Default.LAST_XML_FILE)

        Dim notSettings As String = Path.Combine(NewFolder("Open"), "notes.xml")
        IO.File.WriteAllText(notSettings, "<notes/>")
        form.txtSettingsFile.Text = notSettings
        ' A file whose root is not the settings type is refused with a final message, and the
        ' window keeps the values opened before.
        Dim texts As List(Of String) = Answering(Sub() Handle(form, "btnSettingsFile_Click"), Press("Open"), Reply(DialogResult.OK))
        Assert.Equal(notSettings & " is not a valid settings file (Settings File).", texts.Last())
        Assert.Equal("Opened", form.txtTaskName.Text)
    End Sub

    ''' <summary>
    ''' Answering No to the proceed prompt logs nothing. Yes runs and stops at the license check,
    ''' leaving the buttons idle. DisableControls swaps Process and Close for Cancel, and the Cancel
    ''' handler raises the flag that CancelButtonPressed reports.
    ''' </summary>
    <Fact>
    Public Sub ProcessAsksFirstAndCancelRaisesTheFlagARunReads()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        Assert.Equal("Do you want to proceed?", Assert.Single(Answering(Sub() Handle(form, "btnProcess_Click"), Reply(DialogResult.No))))
        Assert.Equal(String.Empty, Log(form))

        Answering(Sub() Handle(form, "btnProcess_Click"), Reply(DialogResult.Yes))
        Assert.Contains("The Fast Database Management license is not valid.", Log(form))
        Assert.True(form.btnProcess.Enabled)
        Assert.False(Shown(form.btnCancel))

        CallPrivate(form, "DisableControls")
        Assert.False(form.btnProcess.Enabled)
        Assert.True(Shown(form.btnCancel) AndAlso form.btnCancel.Enabled)
        Assert.False(Shown(form.btnClose))
        Assert.False(ToolsOf(form).CancelButtonPressed())
        Handle(form, "btnCancel_Click")
        Assert.True(ToolsOf(form).CancelButtonPressed())
        CallPrivate(form, "EnableControls")
        Assert.True(form.btnProcess.Enabled)
        Assert.True(Shown(form.btnClose))
    End Sub

    ''' <summary>
    ''' Closing stores the window's location and size. A new form reads them back in
    ''' RestoreFormState with a Normal window state.
    ''' </summary>
    <Fact>
    Public Sub WindowPositionAndSizeAreRestoredOnTheNextStart()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        form.StartPosition = FormStartPosition.Manual
        form.Location = New Drawing.Point(40, 30)
        form.Size = New Drawing.Size(700, 500)
        ' The FormClosed handler is called directly because the form is never shown and so never
        ' closes by itself.
        CallPrivate(form, "frmSetup_FormClosed", form, New FormClosedEventArgs(CloseReason.UserClosing))

        Dim reopened As frmSetup = OpenForm(NewSettings("Backup"))
        CallPrivate(reopened, "RestoreFormState")
        Assert.Equal(New Drawing.Point(40, 30), reopened.Location)
        Assert.Equal(New Drawing.Size(700, 500), reopened.Size)
        Assert.Equal(FormWindowState.Normal, reopened.WindowState)
    End Sub

End Class
