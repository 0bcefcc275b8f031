Imports System.IO.Compression
Imports System.Text.RegularExpressions

''' <summary>
''' FTP, SFTP and mail through the component replacement, against the local servers that test.sh
''' starts (their ports and accounts come in the environment).
''' </summary>
Public Class TransferTests

    Private Shared Function Env(name As String) As String
        Return Environment.GetEnvironmentVariable(name)
    End Function

    ''' <summary>
    ''' Settings for the local SMTP server. A fresh GUID recipient lets Received pick out only this
    ''' test's messages from the shared mail folder.
    ''' </summary>
    Private Shared Function MailSettings() As FastDatabaseManagementSettings
        Dim settings As FastDatabaseManagementSettings = NewSettings("Backup")
        settings.MailSendLog = True
        settings.MailServer = "127.0.0.1"
        settings.MailPort = CInt(Env("SMTP_PORT"))
        settings.MailFrom = "backup@example.test"
        settings.MailTo = Guid.NewGuid().ToString("N") & "@example.test"
        Return settings
    End Function

    ''' <summary>
    ''' The messages the local SMTP server received for one recipient.
    ''' </summary>
    Private Shared Function Received(recipient As String) As List(Of String)
        ' Messages are read from the new subfolder of MAIL_DIR, one file each, and matched by the
        ' recipient text anywhere in the message. A missing folder means nothing has arrived yet.
        Dim folder As String = Path.Combine(Env("MAIL_DIR"), "new")
        If Not Directory.Exists(folder) Then Return New List(Of String)
        Return Directory.GetFiles(folder).Select(Function(f) File.ReadAllText(f)).Where(Function(m) m.Contains(recipient)).ToList()
    End Function

    ''' <summary>
    ''' Protocol 0 takes the FTP variables and any other value takes the SFTP ones. The remote path
    ''' is / for FTP and empty otherwise.
    ''' </summary>
    Private Shared Function FtpSettings(protocol As Integer) As FastDatabaseManagementSettings
        Dim settings As FastDatabaseManagementSettings = NewSettings("Backup")
        settings.FtpProtocol = protocol
        settings.FtpServer = "127.0.0.1"
        settings.FtpPort = CInt(Env(If(protocol = 0, "FTP_PORT", "SFTP_PORT")))
        settings.FtpUser = Env(If(protocol = 0, "FTP_USER", "SFTP_USER"))
        settings.FtpClearPassword = Env(If(protocol = 0, "FTP_PASSWORD", "SFTP_PASSWORD"))
        settings.FtpRemotePath = If(protocol = 0, "/", String.Empty)
        Return settings
    End Function


    ''' <summary>
    ''' Runs once per protocol. The right password gives a single success message. A wrong one gives
    ''' a failure message followed by another prompt, answered No then OK, and the server's own
    ''' reason reaches the log.
    ''' </summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub FtpConnectionTestPassesWithTheRightPasswordAndFailsWithAWrongOne(protocol As Integer)
        Dim form As frmSetup = OpenForm(FtpSettings(protocol))
        Dim click As Action = Sub() CallPrivate(form, "btnFtpTest_Click", form, EventArgs.Empty)

        Assert.Equal("FTP Connection Test  succeeded.", Assert.Single(Answering(click, Reply(DialogResult.OK))))

        form.txtFtpPass.Text = "wrong"
        Dim texts As List(Of String) = Answering(click, Reply(DialogResult.No), Reply(DialogResult.OK))
        ' Only the first text is checked because the wrong password raises more than one prompt.
        Assert.StartsWith("FTP Connection Test  failed.", texts.First())
        Assert.Contains(If(protocol = 0, "Login failure.", "The incorrect password or private key was provided."), Log(form))
    End Sub

    ''' <summary>
    ''' A plain send arrives once with the fixed subject and body. With SSL checked, the send fails
    ''' and the message goes on to explain after However. Port 1 ends in a logged connection
    ''' failure.
    ''' </summary>
    <Fact>
    Public Sub SendTestEmailReachesTheServerFallsBackFromTlsAndLogsARefusal()
        Dim settings As FastDatabaseManagementSettings = MailSettings()
        Dim form As frmSetup = OpenForm(settings)
        Dim click As Action = Sub() CallPrivate(form, "btnMailTest_Click", form, EventArgs.Empty)

        Assert.Equal("Send Test Email succeeded.", Assert.Single(Answering(click, Reply(DialogResult.OK))))
        Dim message As String = Assert.Single(Received(settings.MailTo))
        Assert.Contains("Subject: Fast Database Management", message)
        Assert.Contains("This is a test email from Fast Database Management.", message)

        form.chkSmtpEnableSSL.Checked = True
        Assert.StartsWith("Send Test Email failed with 'Enable SSL' checked. However,", Assert.Single(Answering(click, Reply(DialogResult.OK))))
        ' Still exactly one message, so the SSL attempt delivered nothing.
        Assert.Single(Received(settings.MailTo))

        form.chkSmtpEnableSSL.Checked = False
        ' Nothing is expected to listen on port 1, so the mail component reports ConnectFailed in
        ' the log.
        form.txtSmtpPort.Text = "1"
        Answering(click, Reply(DialogResult.No), Reply(DialogResult.OK))
        Assert.Contains("Error=ConnectFailed. Unable to establish a TCP or TLS connection to the SMTP server.", Log(form))
    End Sub

    ''' <summary>
    ''' After a run whose only log line is a warning, %J becomes the job name and %R comes out as
    ''' Notes. The two files travel as a single Attachments.zip.
    ''' </summary>
    <Fact>
    Public Sub MailedLogReplacesSubjectPlaceholdersAndZipsTheAttachments()
        Dim settings As FastDatabaseManagementSettings = MailSettings()
        settings.JobName = "Nightly"
        settings.MailSubject = "%J: %R"
        settings.MailZipAttachments = True
        Dim form As frmSetup = OpenForm(settings)
        Dim folder As String = NewFolder("Attach")
        File.WriteAllText(Path.Combine(folder, "one.log"), "first")
        File.WriteAllText(Path.Combine(folder, "two.log"), "second")
        ToolsOf(form).LogIt("A line of the run.", EventLogEntryType.Warning)

        ' SendMailLog is called without a sign-on and with the two files to attach.
        Assert.True(ToolsOf(form).SendMailLog(Nothing, New List(Of String) From {Path.Combine(folder, "one.log"), Path.Combine(folder, "two.log")}))

        Dim message As String = Assert.Single(Received(settings.MailTo))
        Assert.Contains("Subject: Nightly: Notes", message)
        Assert.Contains("Warning: A line of the run.", message)
        ' Finds the MIME part named Attachments.zip, skips its remaining header lines up to the
        ' blank line, and captures the base64 body that follows.
        Dim zipPart As Match = Regex.Match(message, "filename=""?Attachments\.zip""?\s*\r?\n(?:[^\r\n]+\r?\n)*?\r?\n(?<data>[A-Za-z0-9+/=\r\n]+)")
        Assert.True(zipPart.Success)
        Using archive As New ZipArchive(New MemoryStream(Convert.FromBase64String(zipPart.Groups("data").Value)))
            ' Entry names are sorted before comparing, so the order inside the zip does not
            ' matter.
            Assert.Equal({"one.log", "two.log"}, archive.Entries.Select(Function(e) e.Name).OrderBy(Function(n) n).ToArray())
        End Using
        ' No Attachments.zip may be left in WorkingFolder after sending.
        Assert.False(File.Exists(Path.Combine(settings.WorkingFolder, "Attachments.zip")))
    End Sub

    ''' <summary>
    ''' For each protocol, uploads a file, downloads it and compares the bytes, then deletes it
    ''' twice. Both deletes must return True, so a file already gone counts as deleted. A later
    ''' download of it must fail.
    ''' </summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub UploadDownloadAndDeleteRoundTripAndAGoneFileCountsAsDeleted(protocol As Integer)
        Dim form As frmSetup = OpenForm(FtpSettings(protocol))
        Dim name As String = "t" & Guid.NewGuid().ToString("N") & ".bin"
        Dim local As String = Path.Combine(NewFolder("Up"), name)
        ' 100000 bytes cycle through 0 to 250 (i Mod 251), so the content is not uniform and a
        ' truncated or shifted transfer shows up in the byte comparison.
        File.WriteAllBytes(local, Enumerable.Range(0, 100000).Select(Function(i) CByte(i Mod 251)).ToArray())
        Dim down As String = NewFolder("Down")

        Assert.True(ToolsOf(form).Upload(local, name, False))
        Assert.True(ToolsOf(form).DownloadWithRetry(down, name))
        Assert.Equal(File.ReadAllBytes(local), File.ReadAllBytes(Path.Combine(down, name)))
        Assert.True(ToolsOf(form).DeleteFile(name, EventLogEntryType.Error))
        Assert.True(ToolsOf(form).DeleteFile(name, EventLogEntryType.Error))
        ' Only the FTP path writes this reason to the log, so the check is limited to protocol 0.
        If protocol = 0 Then Assert.Contains(name & " was not deleted: it is not on the FTP server.", Log(form))

        ' The file is gone, so the download fails, and the log reports that the 0-minute wait
        ' limit was reached.
        Assert.False(ToolsOf(form).DownloadWithRetry(down, name))
        Assert.Contains("The maximum wait of 0 minutes was reached.", Log(form))
        AssertSucceeded(form)
    End Sub

    ''' <summary>
    ''' With no valid license, Process mails the error log with Failed in its subject and stops
    ''' before the backup starts, so no dump folder is made.
    ''' </summary>
    <Fact>
    Public Sub UnlicensedRunMailsItsErrorLogAndRunsNothing()
        Dim settings As FastDatabaseManagementSettings = MailSettings()
        settings.AccpacDatabases = "SAMINC"
        Dim form As frmSetup = OpenForm(settings)

        CallPrivate(form, "Process")

        Dim message As String = Assert.Single(Received(settings.MailTo))
        ' Splits on both CRLF and LF so the Subject header is found with either line ending, and
        ' only that header is searched for Failed.
        Assert.Contains("Failed", message.Split({vbCrLf, vbLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("Subject:")))
        Assert.Contains("The Fast Database Management license is not valid.", message)
        Assert.DoesNotContain("Backup started", Log(form))
        Assert.False(Directory.Exists(SettingsOf(form).DumpFolder))
    End Sub

    ''' <summary>
    ''' Signs on to SAMINC with 74A and sends. One new row is expected in CS0025.txt, numbered from
    ''' the counter in CS0020.txt, which then goes up by one. SAMLTD is then made to list 73A in
    ''' CSAPP.txt, and the same send must add no row there.
    ''' </summary>
    <Fact>
    Public Sub SentMailLeavesAnAuditRowFromCs74AOnly()
        Dim settings As FastDatabaseManagementSettings = MailSettings()
        Dim form As frmSetup = OpenForm(settings)
        Dim audit As String = Path.Combine(DataFolder("SAMINC"), "CS0025.txt")
        Dim counter As String = Path.Combine(DataFolder("SAMINC"), "CS0020.txt")
        ' The id the next row should get is the third tab-separated field of the counter file,
        ' read before sending.
        Dim nextId As Integer = CInt(File.ReadAllText(counter).Split(vbTab)(2))

        ' SignOnToAccpac is private and is called by reflection. Each sign-on is signed off right
        ' after its send.
        Dim signon As SignOn53 = CType(CallPrivate(form, "SignOnToAccpac", "ADMIN", "ADMIN", "SAMINC", "74A", True), SignOn53)
        Assert.True(ToolsOf(form).SendMailLog(signon, New List(Of String)))
        signon.SignMeOff()

        ' In the new row, the second field must hold that id, the seventh the recipient and the
        ' sixteenth the value 2.
        Dim row As String() = File.ReadAllLines(audit).Last().Split(vbTab)
        Assert.Equal(nextId.ToString(), row(1))
        Assert.Equal(settings.MailTo, row(6))
        Assert.Equal("2", row(15))
        ' Trim drops whatever follows the counter's last field, such as a line ending.
        Assert.Equal((nextId + 1).ToString(), File.ReadAllText(counter).Split(vbTab)(2).Trim())

        Dim apps As String = Path.Combine(DataFolder("SAMLTD"), "CSAPP.txt")
        Dim appsBefore As String = File.ReadAllText(apps)
        File.WriteAllText(apps, appsBefore.Replace("74A", "73A"))
        Dim rowsBefore As Integer = File.ReadAllLines(Path.Combine(DataFolder("SAMLTD"), "CS0025.txt")).Length
        signon = CType(CallPrivate(form, "SignOnToAccpac", "ADMIN", "ADMIN", "SAMLTD", "74A", True), SignOn53)
        Assert.True(ToolsOf(form).SendMailLog(signon, New List(Of String)))
        signon.SignMeOff()
        ' The app list is put back before the assertion, so a failed assertion does not leave
        ' SAMLTD changed.
        File.WriteAllText(apps, appsBefore)
        Assert.Equal(rowsBefore, File.ReadAllLines(Path.Combine(DataFolder("SAMLTD"), "CS0025.txt")).Length)
    End Sub

End Class
