' Supports backup and restore runs. It runs 7z to pack and unpack dump folders, copies, clears and
' removes folders, moves files over FTP or SFTP with retry and backoff, and mails the run log over
' SMTP. It also backs up and restores SQL Server databases through SMO and starts database
' integrity tests. Most steps report through LogIt, which writes to an optional text box, a dated
' log file and an in-memory mail body, and sets the ErrorEvents or NoteEvents flags that ExitCode
' and SubjectLine turn into a status. LogClear resets the flags, the mail text and the backoff
' memory, so it marks the start of a run. The ftp and sftp fields each hold one session, and every
' transfer method opens its own session and drops it in Finally, so transfer calls must not
' overlap.
Imports System.IO
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports LansaTra

Public Class Tools

    ''' <summary>
    ''' Collects every line LogIt writes to the log file, each with its timestamp and a CR LF.
    ''' SendMailLog uses it as the mail body, and LogClear sets it back to Nothing.
    ''' </summary>
    Private _myEmailLog As String
    ''' <summary>
    ''' Optional on-screen log. It is Nothing after the parameterless constructor, and then
    ''' LogAppend and LogClear leave the screen alone.
    ''' </summary>
    Private ReadOnly _myTxtLog As TextBox
    ''' <summary>
    ''' Source of folders and of FTP, mail and SQL options. It is Nothing after the parameterless
    ''' constructor; LogIt then fails inside its own Catch and writes no file line.
    ''' </summary>
    Private ReadOnly _mySettings As FastDatabaseManagementSettings
    ''' <summary>
    ''' Set by LogIt for warnings. ExitCode turns it into ExitCodeNotes only when ErrorEvents is not
    ''' also set.
    ''' </summary>
    Private _mbNoteEvents As Boolean
    ''' <summary>
    ''' Set by LogIt for errors and by WriteToEventLog for Error or FailureAudit entries. It
    ''' outranks NoteEvents in ExitCode.
    ''' </summary>
    Private _mbErrorEvents As Boolean
    ''' <summary>
    ''' Minutes waited by the latest BinaryExponentialBackoff call. It lasts across retry loops
    ''' until LogClear, so once it reaches FtpMaxDelay every later backoff in the run refuses to
    ''' wait.
    ''' </summary>
    Private _miLastWaitTime As Integer
    ''' <summary>
    ''' Shared step size. FTP and SFTP progress is scaled to steps of this size, and SQL backup and
    ''' restore report every 10 percent.
    ''' </summary>
    Const FtpPercentageIncrement = 10
    ''' <summary>
    ''' Prefix for nested log lines. LogIt keeps such leading spaces in front of its status prefix.
    ''' </summary>
    Public Const LogIndent As String = "    "
    ''' <summary>
    ''' Exit codes that ExitCode returns, ordered so that a larger value means a worse run.
    ''' </summary>
    Public Const ExitCodeFail As Integer = 2
    Public Const ExitCodeNotes As Integer = 1
    Public Const ExitCodeSuccess As Integer = 0
    ''' <summary>
    ''' Timestamp format for log lines and for the date placeholder in the mail subject.
    ''' </summary>
    Const DateFormat = "yyyy/MM/dd HH:mm:ss"

    ''' <summary>
    ''' Current FTP session. WithEvents routes progress to ftp_OnPercentDone; each connect replaces
    ''' the object and each disconnect sets it to Nothing, which also detaches the handler.
    ''' </summary>
    Private WithEvents ftp As Chilkat.Ftp2 = Nothing
    ''' <summary>
    ''' Current SFTP session, handled the same way as ftp, with progress going to
    ''' sftp_OnPercentDone.
    ''' </summary>
    Private WithEvents sftp As Chilkat.SFtp = Nothing

    ''' <summary>
    ''' Maps the mail component's SmtpFailReason text to a readable explanation. Lookup ignores
    ''' case, and SendEmail shows the raw reason when no key matches.
    ''' </summary>
    ReadOnly _smtpFailReasonDictionary As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"Success",
         "The method call was successful."},
        {"Failed",
         "A general failure not covered by any of the other possible keywords."},
        {"NoValidRecipients",
         "The SMTP server rejected all recipients."},
        {"NoRecipients",
         "The app failed to provide any recipients (TO, CC, or BCC)."},
        {"SomeBadRecipients",
         "The AllOrNone property is true, and some recipients were rejected by the SMTP server."},
        {"Aborted",
         "The application aborted the method."},
        {"NoFrom",
         "The failed to provide a FROM address."},
        {"FromFailure",
         "The SMTP replied with an error in response to the 'MAIL FROM' command."},
        {"NoCredentials",
         "The application did not provide the required credentials, such as username or password."},
        {"AuthFailure",
         "The login (authentication) failed."},
        {"DataFailure",
         "The SMTP replied with an error in response to the 'DATA' command."},
        {"NoSmtpHostname",
         "The application failed to provide an SMTP hostname or IP address."},
        {"StartTlsFailed",
         "Failed to convert the TCP connection to TLS via STARTTLS."},
        {"ConnectFailed",
         "Unable to establish a TCP or TLS connection to the SMTP server."},
        {"GreetingError",
         "The SMTP server immediately responded with an error status in the initial greeting."},
        {"ConnectionLost",
         "The connection to the SMTP server was lost at some point during the method call."},
        {"Timeout",
         "A timeout occurred when reading or writing the socket connection."},
        {"RenderFailed",
         "A failure occurred when rendering the email. (Rendering the email for sending includes tasks such as signing or encrypting.)"},
        {"NotUnlocked",
         "The UnlockComponent method was not previously called on at least one instance of the mailman object."},
        {"InternalFailure",
         "An internal failure that should be reported to Chilkat support."}
    }

    ''' <summary>
    ''' Readable text for SFtp AuthFailReason codes, used by SFtpAuthFailReason. Codes not listed
    ''' are reported as the bare number.
    ''' </summary>
    ReadOnly _sftpAuthFailReasonDictionary As New Dictionary(Of Integer, String) From
        {
            {1, "Transport failure. This is a failure to communicate with the server (i.e. the connection was lost, or a read or write failed or timed out)."},
            {2, "Invalid key for public key authentication. The key was not a valid format, not a valid key, not a private key, or not the right type of key."},
            {3, "No matching authentication methods were available."},
            {4, "SSH authentication protocol error - an unexpected or invalid message was received."},
            {5, "The incorrect password or private key was provided."},
            {6, "Already authenticated. The SSH session is already authenticated."},
            {7, "ClearPassword change request: The server requires the password to be changed."}
        }

    ''' <summary>
    ''' Channel-open failure names for SFtp InitializeFailCode. SFtpInitializeFailReason appends the
    ''' server's own reason text after the name.
    ''' </summary>
    ReadOnly _sftpInitializeFailReasonDictionary As New Dictionary(Of Integer, String) From
        {
            {1, "SSH_OPEN_ADMINISTRATIVELY_PROHIBITED"},
            {2, "SSH_OPEN_CONNECT_FAILED"},
            {3, "SSH_OPEN_UNKNOWN_CHANNEL_TYPE"},
            {4, "SSH_OPEN_RESOURCE_SHORTAGE"}
        }

    ''' <summary>
    ''' Ftp2 ConnectFailReason codes in ranges: single digits for DNS and socket stages, 100s for
    ''' the TLS handshake, 200s for the FTP greeting and AUTH, and 300s for async state and login.
    ''' </summary>
    ReadOnly _ftpConnectFailReasonDictionary As New Dictionary(Of Integer, String) From
        {
            {1, "Empty hostname."},
            {2, "DNS lookup failed."},
            {3, "DNS timeout."},
            {4, "Aborted by application."},
            {5, "Internal failure."},
            {6, "Connect Timed Out."},
            {7, "Connect Rejected (or failed for some other reason)."},
            {100, "TLS internal error."},
            {101, "Failed to send client hello."},
            {102, "Unexpected handshake message."},
            {103, "Failed to read server hello."},
            {104, "No server certificate."},
            {105, "Unexpected TLS protocol version."},
            {106, "Server certificate verify failed (the server certificate is expired or the certificate's signature verification failed)."},
            {107, "Unacceptable TLS protocol version."},
            {109, "Failed to read handshake messages."},
            {110, "Failed to send client certificate handshake message."},
            {111, "Failed to send client key exchange handshake message."},
            {112, "Client certificate's private key not accessible."},
            {113, "Failed to send client cert verify handshake message."},
            {114, "Failed to send change cipher spec handshake message."},
            {115, "Failed to send finished handshake message."},
            {116, "Server's Finished message is invalid."},
            {200, "Connected, but failed to receive greeting from FTP server."},
            {201, "Failed to do AUTH TLS or AUTH SSL."},
            {300, "Asynchronous operation in progress."},
            {301, "Login failure."}
        }

    ''' <summary>
    ''' Leaves both the text box and the settings as Nothing, so the LogClear call only resets flags
    ''' and the mail text.
    ''' </summary>
    Public Sub New()

        _myTxtLog = Nothing
        _mySettings = Nothing
        LogClear()
    End Sub

    ''' <summary>
    ''' ByRef only hands over the references. The helper keeps the caller's settings object and text
    ''' box, and LogClear empties that text box at once.
    ''' </summary>
    Public Sub New(ByRef settings As FastDatabaseManagementSettings, ByRef txtLog As TextBox)

        _mySettings = settings
        _myTxtLog = txtLog
        LogClear()
    End Sub

    ''' <summary>
    ''' Starts a run: resets the backoff memory, both status flags and the collected mail body, and
    ''' empties the screen log if there is one. The log file on disk is left as it is.
    ''' </summary>
    Public Sub LogClear()

        _miLastWaitTime = 0
        ErrorEvents = False
        NoteEvents = False
        _myEmailLog = Nothing
        If _myTxtLog IsNot Nothing Then _myTxtLog.Text = Nothing
    End Sub

    Public Property NoteEvents() As Boolean

        Get
            Return _mbNoteEvents
        End Get
        Set(ByVal value As Boolean)
            _mbNoteEvents = value
        End Set
    End Property

    Public Property ErrorEvents() As Boolean

        Get
            Return _mbErrorEvents
        End Get
        Set(ByVal value As Boolean)
            _mbErrorEvents = value
        End Set
    End Property

    ''' <summary>
    ''' True only when both 7z.exe and 7z.dll are in the folder SevenZipPath picks. CompressFolder
    ''' and UncompressArchive refuse to run otherwise.
    ''' </summary>
    Public Function SevenZipExists() As Boolean

        Dim myFileList As New List(Of String)
        myFileList.Add("7z.exe")
        myFileList.Add("7z.dll")
        For Each myFile As String In myFileList
            If Not File.Exists(Path.Combine(SevenZipPath, myFile)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Chooses the x64 or x86 subfolder of the application's base directory by the operating
    ''' system's bitness, not by the bitness of the process.
    ''' </summary>
    Public ReadOnly Property SevenZipPath() As String

        Get

            If Environment.Is64BitOperatingSystem Then
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "x64")
            Else
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "x86")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Runs 7z synchronously to pack myFolder into a 7z archive at pOutFile, split into volumes.
    ''' Returns True only when 7z exits with 0; any exception is logged as an error and gives False.
    ''' </summary>
    Public Function CompressFolder(ByVal myFolder As String, ByVal pOutFile As String, ByVal myFileSize As String) As Boolean

        Dim timer As New Stopwatch
        timer.Start()
        Try
            If SevenZipExists() Then
                LogIt(My.Resources.MSG_BACKUP_COMPRESS_STARTED)
                'remove any existing archive file from the working folder before creating a new one
                If File.Exists(pOutFile) Then File.Delete(pOutFile)
                Dim process As New Process
                ' The arguments below use add (a), 7z format, no solid blocks (-ms=off) and
                ' recursion (-r). The wildcard follows myFolder directly, so myFolder must end
                ' with a separator: C:\Dump\ becomes C:\Dump\*. The text of myFileSize goes
                ' straight after -v as the volume size.
                process.StartInfo.FileName = Path.Combine(SevenZipPath, "7z.exe")
                '-mx9 ultra, -mx1 fast
                process.StartInfo.Arguments = " a -t7z -mx9 -ms=off -r """ & pOutFile & """ """ & myFolder & "*"" -v" & myFileSize
                ' The full command line is logged only when a debugger is attached.
                If Debugger.IsAttached Then LogIt(process.StartInfo.FileName & " " & process.StartInfo.Arguments)
                process.Start()
                ' Blocks the calling thread until 7z finishes; no timeout applies.
                process.WaitForExit()
                timer.Stop()
                If process.ExitCode = 0 Then
                    LogIt(String.Format(My.Resources.MSG_BACKUP_COMPRESS_COMPLETED, ElapsedTime(timer)))
                    Return True
                Else
                    LogIt(String.Format("System Error. Zip backup failed. Error code={0}. Total time {1}.", process.ExitCode, ElapsedTime(timer)), EventLogEntryType.Error)
                    Return False
                End If
            Else
                LogIt(String.Format("System error. Missing files required to compress archive. Re-install {0}.", _mySettings.ProductName), EventLogEntryType.Error)
                Return False
            End If
        Catch ex As Exception
            timer.Stop()
            LogIt(ex.ToString, EventLogEntryType.Error)
            LogIt(String.Format(My.Resources.ERROR_BACKUP_COMPRESS_FAILED, ElapsedTime(timer)), EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Extracts myFile into myOutFolder with 7z and overwrites without prompting (-y). With
    ''' KeepDownloadFiles off it extracts everything in one call; otherwise it extracts in stages.
    ''' The result depends on the exit code of the last 7z run.
    ''' </summary>
    Public Function UncompressArchive(ByVal myFile As String, ByVal myOutFolder As String) As Boolean

        Dim timer As New Stopwatch
        timer.Start()
        Try
            If SevenZipExists() Then
                LogIt(String.Format(My.Resources.MSG_RESTORE_FILE_UNCOMPRESS_STARTED, myFile))
                Dim process As New Process
                process.StartInfo.FileName = Path.Combine(SevenZipPath, "7z.exe")
                If _mySettings.KeepDownloadFiles = False Then
                    process.StartInfo.Arguments = "x -y -o""" & myOutFolder & """ """ & myFile & """"
                    If Debugger.IsAttached Then LogIt(process.StartInfo.FileName & " " & process.StartInfo.Arguments)
                    process.Start()
                    process.WaitForExit()
                    timer.Stop()
                    If process.ExitCode = 0 Then
                        LogIt(String.Format(My.Resources.MSG_RESTORE_FILE_UNCOMPRESS_COMPLETED, myFile, ElapsedTime(timer)))
                        Return True
                    Else
                        LogIt(String.Format("System Error. Restore file {0} unzip failed. Error code={1}. Total time {2}.", myFile, process.ExitCode, ElapsedTime(timer)), EventLogEntryType.Error)
                        Return False
                    End If
                Else
                    ' Staged extraction. First come only the *.DCT entries under DUMP_FOLDER, then
                    ' for each DCT the entries named by its base name (ABC.DCT selects
                    ' DUMP_FOLDER\ABC). Then comes the shared folder if BackupSharedFolder is on,
                    ' and the MSSQL folder if any SQL databases are configured.
                    process.StartInfo.Arguments = "x -y -o""" & myOutFolder & """ """ & myFile & """ """ & Path.Combine(My.Settings.DUMP_FOLDER, "*.DCT") & """"
                    If Debugger.IsAttached Then LogIt(process.StartInfo.FileName & " " & process.StartInfo.Arguments)
                    process.Start()
                    process.WaitForExit()
                    If process.ExitCode = 0 Then
                        ' The DCT files were just written under myOutFolder\DUMP_FOLDER, so that
                        ' folder is listed to learn which entries to extract next.
                        Dim info As New DirectoryInfo(Path.Combine(myOutFolder, My.Settings.DUMP_FOLDER))
                        For Each file As FileInfo In info.GetFiles("*.DCT")
                            Dim sFolderAndFile = Path.GetFileNameWithoutExtension(file.FullName)
                            process.StartInfo.Arguments = "x -y -o""" & myOutFolder & """ """ & myFile & """ """ & Path.Combine(My.Settings.DUMP_FOLDER, sFolderAndFile) & """"
                            If Debugger.IsAttached Then LogIt(process.StartInfo.FileName & " " & process.StartInfo.Arguments)
                            process.Start()
                            process.WaitForExit()
                            ' The same Process object is restarted for each step, so ExitCode
                            ' always holds the latest run. A non-zero code ends the loop, and the
                            ' checks below then skip every later stage.
                            If process.ExitCode <> 0 Then Exit For
                        Next
                    End If
                    ' Each later stage runs only while every earlier 7z call returned 0.
                    If process.ExitCode = 0 And _mySettings.BackupSharedFolder Then
                        process.StartInfo.Arguments = "x -y -o""" & myOutFolder & """ """ & myFile & """ """ & Path.Combine(My.Settings.DUMP_FOLDER, My.Settings.SHARED_FOLDER) & """"
                        If Debugger.IsAttached Then LogIt(process.StartInfo.FileName & " " & process.StartInfo.Arguments)
                        process.Start()
                        process.WaitForExit()
                    End If
                    If process.ExitCode = 0 And _mySettings.MSSQLDatabaseSettings.Any Then
                        process.StartInfo.Arguments = "x -y -o""" & myOutFolder & """ """ & myFile & """ """ & Path.Combine(My.Settings.DUMP_FOLDER, My.Settings.MSSQL_FOLDER) & """"
                        If Debugger.IsAttached Then LogIt(process.StartInfo.FileName & " " & process.StartInfo.Arguments)
                        process.Start()
                        process.WaitForExit()
                    End If

                    ' Reads the exit code of whichever 7z run came last, so one failure anywhere
                    ' in the chain makes the whole extraction report failure.
                    If process.ExitCode = 0 Then
                        LogIt(String.Format(My.Resources.MSG_RESTORE_FILE_UNCOMPRESS_COMPLETED, myFile, ElapsedTime(timer)))
                        Return True
                    Else
                        LogIt(String.Format("System Error. Restore file {0} unzip failed. Error code={1}. Total time {2}.", myFile, process.ExitCode, ElapsedTime(timer)), EventLogEntryType.Error)
                        Return False
                    End If
                End If
            Else
                LogIt(String.Format("System error. Missing files required to decompress archive. Re-install {0}.", _mySettings.ProductName), EventLogEntryType.Error)
                Return False
            End If
        Catch ex As Exception
            timer.Stop()
            LogIt(ex.ToString, EventLogEntryType.Error)
            LogIt(String.Format(My.Resources.ERROR_RESTORE_FILE_UNCOMPRESS_FAILED, myFile, ElapsedTime(timer)), EventLogEntryType.Error)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Copies one file over any existing target, then sets the copy's attributes to Normal so a
    ''' read-only source does not leave a read-only target. Failures are logged, not thrown. A fixed
    ''' set of names is logged as a warning, which sets NoteEvents. Every other name is logged at
    ''' eventLogEntry, whose default Error sets ErrorEvents.
    ''' </summary>
    Public Sub CopyFile(ByVal mySourceFile As String, ByVal myDestDir As String, ByVal myFile As String, Optional eventLogEntry As EventLogEntryType = EventLogEntryType.Error)

        Dim myDestFile As String = AppendPath(myDestDir, myFile)
        Try
            File.Copy(mySourceFile, myDestFile, True)
            File.SetAttributes(myDestFile, FileAttributes.Normal)
        Catch ex As Exception
            ' UCase makes the fixed names match in any case. The configured settings-table name
            ' matches only if it is stored in upper case.
            Select Case UCase(myFile)
                Case "IAPPAK.BIN", "LANPAK.BIN"
                    LogIt(LogIndent & String.Format(My.Resources.ERROR_COPY_FILE_FAILED, mySourceFile), EventLogEntryType.Warning)
                Case "SITESYNC.BIN"
                    LogIt(LogIndent & String.Format(My.Resources.ERROR_COPY_FILE_FAILED, mySourceFile), EventLogEntryType.Warning)
                Case "SEMAPHOR.BIN"
                    LogIt(LogIndent & String.Format(My.Resources.ERROR_COPY_FILE_FAILED, mySourceFile), EventLogEntryType.Warning)
                Case "TLPAK.BIN"
                    LogIt(LogIndent & String.Format(My.Resources.ERROR_COPY_FILE_FAILED, mySourceFile), EventLogEntryType.Warning)
                Case My.Settings.VAULT_SETTINGS_TABLE_NAME
                    'send as warning message during database restore, since new VAULT file is donated during install of Release 11.0
                    LogIt(LogIndent & String.Format(My.Resources.ERROR_COPY_FILE_FAILED, mySourceFile), EventLogEntryType.Warning)
                Case Else
                    LogIt(LogIndent & String.Format(My.Resources.ERROR_COPY_FILE_FAILED, mySourceFile), eventLogEntry)
            End Select
        End Try
    End Sub

    Private Function ExcludeCompanyDirectory(ByVal mySourceDir As String) As Boolean
        'restoring Advisor, user Mgt, or Encmgt log file from the Company folder repeatedly fails during copy process where the SQL server or Fast process
        '   still has a lock on them
        'history of logs was not desired to be restored
        Try
            Dim mySourceInfo As New DirectoryInfo(mySourceDir)
            Dim excludedDirectoryNames As New List(Of String)(New String() {"AdvisorLogs", "userMgtLogs"})

            Dim isExcludedDirectory As Boolean = False
            For Each companySubdir In excludedDirectoryNames
                If mySourceInfo.Name.Equals(companySubdir, StringComparison.InvariantCultureIgnoreCase) Then
                    isExcludedDirectory = True
                    Exit For
                End If
            Next
            If Not isExcludedDirectory Then Return False
            Dim parentFolder = New DirectoryInfo(mySourceInfo.Parent.FullName)
            Dim sharedData = New DirectoryInfo(AppendPath(SharedDataPath, "company"))
            Return parentFolder.FullName.Equals(sharedData.FullName, StringComparison.InvariantCultureIgnoreCase)
        Catch
        End Try
        Return False
    End Function

    '2011/03/08 added - optionally copy subdir
    '2013/09/12 exclude loading Advisor log files - slow down on SQL and hangs on Fast
    Public Sub CopyFiles(ByVal mySourceDir As String, ByVal myDestDir As String, ByVal mySubDir As Boolean, ByVal myLogIt As Boolean)
        ' Copies mySourceDir into myDestDir, creating it if needed. With mySubDir set, it first
        ' recurses depth-first into each subdirectory, skipping excluded company log folders, and
        ' then copies the folder's own files. Only the top call logs start and finish, because the
        ' recursion passes myLogIt as False.
        Dim myDir As New DirectoryInfo(mySourceDir)
        ' Both listings are taken before the destination is created, so the copy works from a
        ' snapshot of the source as it was at this moment.
        Dim myFiles() As FileInfo = myDir.GetFiles("*.*")
        Dim myCopiedFile As FileInfo
        Dim subdirectoryEntries As DirectoryInfo() = myDir.GetDirectories()
        Dim mySubDirectory As DirectoryInfo
        Dim myNewSubdirectory As String
        If myLogIt Then LogIt(LogIndent & String.Format(My.Resources.MSG_COPY_FILES_STARTED, mySourceDir, myDestDir), EventLogEntryType.Information)
        If Not Directory.Exists(myDestDir) Then
            Directory.CreateDirectory(myDestDir)
        End If
        If mySubDir Then
            If subdirectoryEntries.Length > 0 Then
                For Each mySubDirectory In subdirectoryEntries
                    '2013/09 Advisor log files hang
                    If ExcludeCompanyDirectory(mySubDirectory.FullName) Then
                        LogIt(LogIndent & String.Format(My.Resources.MSG_COPY_FILE_EXCLUDED, mySubDirectory.FullName))
                    Else
                        myNewSubdirectory = AppendPath(myDestDir, mySubDirectory.Name)
                        CopyFiles(mySubDirectory.FullName, myNewSubdirectory, True, False)
                        ' Cancel is polled after each subdirectory and each file, and leaving
                        ' early skips the completion message. A cancel seen deep in the recursion
                        ' stops each enclosing level at its next poll, because Canceled stays set.
                        If CancelButtonPressed() Then Exit Sub
                    End If
                Next
            End If
        End If
        If myFiles.Length > 0 Then
            For Each myCopiedFile In myFiles
                CopyFile(myCopiedFile.FullName, myDestDir, myCopiedFile.Name)
                If CancelButtonPressed() Then Exit Sub
            Next
        End If
        If myLogIt Then LogIt(LogIndent & String.Format(My.Resources.MSG_COPY_FILES_COMPLETED, mySourceDir, myDestDir), EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' True when the name starts with LP and ends with .LIC, ignoring case, so lp01.lic gives True
    ''' and LP01.TXT gives False. Only the name is checked; the file itself is never opened.
    ''' </summary>
    Public Function LanpakLicenseFile(ByVal fileName As String) As Boolean
        If Not fileName.StartsWith("LP", StringComparison.InvariantCultureIgnoreCase) Then
            Return False
        End If
        If Not fileName.EndsWith(".LIC", StringComparison.InvariantCultureIgnoreCase) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies only the files at the top of mySourceDir, never its subfolders, and skips names that
    ''' LanpakLicenseFile matches. The skip is logged only when myLogIt is set.
    ''' </summary>
    Public Sub CopySharedFolderRoot(ByVal mySourceDir As String, ByVal myDestDir As String, ByVal myLogIt As Boolean)
        ' LANPAK license documents do not belong with database
        Dim myDir As New DirectoryInfo(mySourceDir)
        Dim myFiles() As FileInfo = myDir.GetFiles("*.*")
        Dim myCopiedFile As FileInfo
        If myLogIt Then LogIt(LogIndent & String.Format(My.Resources.MSG_COPY_FILES_STARTED, mySourceDir, myDestDir), EventLogEntryType.Information)
        If Not Directory.Exists(myDestDir) Then
            Directory.CreateDirectory(myDestDir)
        End If

        If myFiles.Length > 0 Then
            For Each myCopiedFile In myFiles
                If Not LanpakLicenseFile(myCopiedFile.Name) Then
                    CopyFile(myCopiedFile.FullName, myDestDir, myCopiedFile.Name)
                Else
                    If myLogIt Then LogIt(LogIndent & String.Format(My.Resources.MSG_COPY_FILE_EXCLUDED, myCopiedFile.Name))
                End If
                If CancelButtonPressed() Then Exit Sub
            Next
        End If
        If myLogIt Then LogIt(LogIndent & String.Format(My.Resources.MSG_COPY_FILES_COMPLETED, mySourceDir, myDestDir), EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' A test send has no audit entry and no attachments, writes a verbose log and checks a plain
    ''' connection, sending no login and no mail, when the server refuses STARTTLS.
    ''' bSucceededInsecure reports whether only that plain connection worked.
    ''' </summary>
    Public Function SendTestMail(ByVal myTo As String, ByVal myFrom As String, ByVal myServer As String, ByVal myPort As String, ByVal mySubject As String, ByVal myEmailBody As String, ByVal myEnableSsl As Boolean, ByVal myAccountName As String, ByVal myPassword As String, ByRef bSucceededInsecure As Boolean) As Boolean
        ' bSucceededInsecure is passed through by reference. SendEmail clears it first, so it ends
        ' True only after a successful plain-connection check.
        Return SendEmail(Nothing, myTo, myFrom, myServer, myPort, mySubject, myEmailBody, myEnableSsl, myAccountName, myPassword, Nothing, True, bSucceededInsecure)
    End Function

    ''' <summary>
    ''' Fail wins over notes: ErrorEvents gives 2 even when NoteEvents is also set, NoteEvents alone
    ''' gives 1, and neither gives 0.
    ''' </summary>
    Public ReadOnly Property ExitCode As Integer
        Get
            If ErrorEvents Then
                Return ExitCodeFail
            End If
            If NoteEvents Then Return ExitCodeNotes
            Return ExitCodeSuccess
        End Get
    End Property

    Public Function SubjectLine() As String

        '2008/01/07 
        'Handle email subject line where string s have value %J or %D
        'Handles status %R.
        '%M for major error
        Dim myStatus As String

        ' The status text follows ExitCode, so it reflects every error or warning logged since the
        ' last LogClear.
        Select Case ExitCode
            Case ExitCodeFail
                myStatus = My.Resources.STATUS_FAIL
            Case ExitCodeNotes
                myStatus = My.Resources.STATUS_NOTES
            Case ExitCodeSuccess
                myStatus = My.Resources.STATUS_SUCCESS
            Case Else
                myStatus = My.Resources.STATUS_FAIL
        End Select

        ' Replaces four configured placeholders in MailSubject, ignoring case. The job and task
        ' placeholders both become JobName, the date placeholder becomes TodaysDate in DateFormat,
        ' and the status placeholder becomes the text chosen above. Replacement runs in that
        ' order, so placeholder text inside JobName is itself replaced by the later steps.
        Return Replace(Replace(Replace(Replace(_mySettings.MailSubject, My.Settings.MAIL_SUBJECT_JOB, _mySettings.JobName, 1, -1, CompareMethod.Text), My.Settings.MAIL_SUBJECT_TASK, _mySettings.JobName, 1, -1, CompareMethod.Text), My.Settings.MAIL_SUBJECT_DATETIME, Format(_mySettings.TodaysDate, DateFormat), 1, -1, CompareMethod.Text), My.Settings.MAIL_SUBJECT_STATUS, myStatus, 1, -1, CompareMethod.Text)

    End Function

    ''' <summary>
    ''' Sends the run log by mail only when MailSendLog is on; otherwise it returns True and does
    ''' nothing. The attachments list is only read, never changed, despite ByRef.
    ''' </summary>
    Public Function SendMailLog(ByVal myAccpac As SignOn53, ByRef attachments As List(Of String)) As Boolean

        'Only if overall setting for backup is to send log execution status by email
        Dim zipArchive As Chilkat.Zip
        Dim myCurrentAttachment As String
        Dim myFileInfo As IO.FileInfo
        Dim myAttachments As List(Of String)
        Dim mail_body As String
        Dim myZipAttachmentsName As String

        If _mySettings.MailSendLog Then
            ' The zip path is worked out even when zipping is off, so the cleanup after sending
            ' always has a name to check.
            myZipAttachmentsName = AppendPath(_mySettings.WorkingFolder, My.Settings.ATTACHMENT_ZIP_FILE)
            myAttachments = attachments
            ' If zipping throws or the zip is not written, the original files are attached
            ' instead. The zip in WorkingFolder is deleted after sending, whether or not the send
            ' worked, and delete errors are ignored.
            If _mySettings.MailZipAttachments Then
                If attachments IsNot Nothing Then
                    Try
                        LogIt(String.Format("Zipping attachments into file {0}.", My.Settings.ATTACHMENT_ZIP_FILE), EventLogEntryType.Information)
                        zipArchive = New Chilkat.Zip()
                        If zipArchive.NewZip(myZipAttachmentsName) Then
                            For Each myCurrentAttachment In attachments
                                myFileInfo = New FileInfo(myCurrentAttachment)
                                LogIt(LogIndent & String.Format("Adding file {0}...", myFileInfo.Name), EventLogEntryType.Information)
                                zipArchive.AppendOneFileOrDir(myCurrentAttachment, False)
                            Next
                        End If
                        ' Only a zip that was written replaces the list with the single archive
                        ' file. Otherwise myAttachments keeps the original files.
                        If zipArchive.WriteZipAndClose() Then
                            myAttachments = New List(Of String)
                            myAttachments.Add(zipArchive.FileName)
                            LogIt(String.Format("Zipping attachments into file {0} completed.", My.Settings.ATTACHMENT_ZIP_FILE), EventLogEntryType.Information)
                        End If

                    Catch ev As Exception
                        LogIt(ev.Message, EventLogEntryType.Error)
                        myAttachments = attachments
                    End Try
                End If
            End If
            ' _myEmailLog is Nothing only when no log line has reached the file since LogClear.
            ' Then the body points to the machine's event log if a flag is set, and stays empty
            ' for a clean run.
            mail_body = _myEmailLog
            If _myEmailLog Is Nothing Then
                If ErrorEvents Or NoteEvents Then
                    mail_body = String.Format("Check {0} event log for possible errors.", System.Environment.MachineName)
                End If
            End If
            If SendEmail(myAccpac, _mySettings.MailTo, _mySettings.MailFrom, _mySettings.MailServer, _mySettings.MailPort, SubjectLine(), mail_body, _mySettings.SMTPEnableSSL, _mySettings.SMTPAccountName, _mySettings.SMTPClearPassword, myAttachments) Then
                LogIt(String.Format(My.Resources.MSG_EMAIL_SENT, _mySettings.MailTo), EventLogEntryType.Information)
                Try
                    If File.Exists(myZipAttachmentsName) Then
                        File.Delete(myZipAttachmentsName)
                    End If
                Catch
                End Try
                Return True
            Else
                LogIt(String.Format(My.Resources.ERROR_EMAIL_FAILED, _mySettings.MailTo), EventLogEntryType.Information)
                Try
                    If File.Exists(myZipAttachmentsName) Then
                        File.Delete(myZipAttachmentsName)
                    End If
                Catch
                End Try
                Return False
            End If
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Fixed path of the mail component's debug log, written only for test sends.
    ''' </summary>
    Public Shared ReadOnly Property EmailLogFile() As String

        Get
            Return Path.Combine(FastDatabaseManagementSettings.ApplicationLogFolder, "EMAIL.log")
        End Get
    End Property

    ''' <summary>
    ''' Sends one message: splits the recipient list, attaches the files that exist, sends, and on
    ''' success passes the session and message to CSEMLAUD.Log when myAccpac is given. Failures
    ''' become a logged message and a False result instead of an exception.
    ''' </summary>
    Private Function SendEmail(myAccpac As SignOn53, ByVal mySendTo As String, ByVal mySendFrom As String, ByVal mySmtpServer As String, ByVal mySmtpPort As String, ByVal myEmailSubject As String, ByVal myEmailBody As String, ByVal myEnableSsl As Boolean, ByVal myAccountName As String, ByVal myPassword As String, ByRef attachments As List(Of String), Optional bTestEmail As Boolean = False, Optional ByRef bSucceededInsecure As Boolean = False)

        bSucceededInsecure = False
        Try
            Using mailman As Chilkat.MailMan = New Chilkat.MailMan()
                If bTestEmail Then
                    Try
                        ' Each test send starts its verbose log from a new file. A failed delete
                        ' is ignored.
                        If File.Exists(EmailLogFile) Then
                            File.Delete(EmailLogFile)
                        End If
                    Catch ex As Exception
                    End Try
                    mailman.DebugLogFilePath = EmailLogFile
                    mailman.VerboseLogging = True
                End If
                mailman.SmtpHost = mySmtpServer
                ' CInt throws for a non-numeric port, and the outer Catch turns that into False.
                mailman.SmtpPort = CInt(mySmtpPort)
                mailman.StartTLS = myEnableSsl
                mailman.SmtpUsername = myAccountName
                mailman.SmtpPassword = myPassword
                Dim email As Chilkat.Email = New Chilkat.Email()
                email.From = mySendFrom
                ' Spaces, commas and semicolons all separate addresses, and empty pieces are
                ' skipped. For example, 'one; two' splits into one, an empty piece and two, which
                ' gives two recipients. Each is added with its address also used as the display
                ' name.
                Dim tokens() = mySendTo.Split(New Char() {" "c, ","c, ";"c})
                Dim token As String
                For Each token In tokens
                    ' Comparing with Nothing treats Nothing as an empty string, so this test drops
                    ' the empty pieces.
                    If token.Trim <> Nothing Then
                        email.AddTo(token, token)
                    End If
                Next
                email.Subject = myEmailSubject
                email.Body = myEmailBody
                If Not attachments Is Nothing Then
                    For Each myAttachment In attachments
                        ' Attachment paths that no longer exist are dropped without a message, so
                        ' a mail can go out with fewer files than were listed.
                        If File.Exists(myAttachment) Then
                            email.AddFileAttachment(myAttachment)
                        End If
                    Next
                End If
                Dim success As Boolean
                success = mailman.SendEmail(email)
                If success Then
                    If myAccpac IsNot Nothing Then CSEMLAUD.Log(myAccpac, mailman, email)
                    Return success
                End If
                ' Only test sends fall back, and only when TLS or SSL was in use and the server
                ' refused STARTTLS. The plain connection is only checked: no login and no mail go
                ' out unencrypted. AutoFix is turned off so the port number does not switch the
                ' cleared TLS settings back on for the check.
                If bTestEmail And (mailman.StartTLS Or mailman.SmtpSsl) And mailman.SmtpFailReason = "StartTlsFailed" Then
                    mailman.AutoFix = False
                    mailman.StartTLS = False
                    mailman.SmtpSsl = False
                    success = mailman.VerifySmtpConnection() ' Try an insecure connection, sending nothing..
                    If success Then
                        bSucceededInsecure = True
                        If myAccpac IsNot Nothing Then CSEMLAUD.Log(myAccpac, mailman, email)
                        Return success ' Success!
                    End If
                    ' Failed with the insecure connection also
                    '   /* THIS CODE BLOCK FOR TESTS ONLY - DO NOT COPY INTO PRODUCTION CODE! */
                End If
                Dim errorMessage = String.Format(My.Resources.ERROR_EMAIL_FAILED, mySendTo)
                ' The reason text is looked up ignoring case, and reasons with no entry are still
                ' shown by their raw value.
                If _smtpFailReasonDictionary.ContainsKey(mailman.SmtpFailReason) Then
                    errorMessage &= String.Format(" Error={0}. {1}", mailman.SmtpFailReason, _smtpFailReasonDictionary(mailman.SmtpFailReason))
                Else
                    errorMessage &= String.Format(" Error={0}.", mailman.SmtpFailReason)
                End If
                ' Non-interactive runs also report the failure through WriteToEventLog. That
                ' method writes to the event log only when the process has exactly one
                ' command-line argument.
                If Not FastDatabaseManagementSettings.Interactive Then
                    WriteToEventLog(errorMessage, _mySettings.ProductName, EventLogEntryType.Information)
                End If
                ' Logged as a warning, so a failed send marks the run with NoteEvents.
                LogIt(errorMessage, EventLogEntryType.Warning)
                Return False
            End Using
        Catch ex As Exception
            ' Exceptions from real sends go to the event log as warnings. The screen and file log
            ' get only the exception message, at Information level.
            If bTestEmail = False Then WriteToEventLog(String.Format(My.Resources.ERROR_EMAIL_FAILED, mySendTo) & " Error=" & ex.Message, _mySettings.ProductName, EventLogEntryType.Warning)
            LogIt(ex.Message, EventLogEntryType.Information)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Daily log file name taken from the run's TodaysDate in the form yyyy_MM_dd.log, so all runs
    ''' on the same day share one file.
    ''' </summary>
    Public Function LogFileName() As String
        Return Format(_mySettings.TodaysDate, "yyyy_MM_dd") & ".log"
    End Function

    Public Function LogFolder(ByVal folder As String) As String
        Return AppendPath(folder, "Log")
    End Function

    ''' <summary>
    ''' Full path ArchiveFolder\Log\&lt;date&gt;.log, worked out again on every call.
    ''' </summary>
    Public Function LogFilePath()
        Dim myLogFolder As String
        myLogFolder = LogFolder(_mySettings.ArchiveFolder)
        Return AppendPath(myLogFolder, LogFileName())
    End Function

    'Enhancement 2007/07/12 LogIt(myString, eventType)
    Public Sub LogIt(ByVal myString As String, Optional ByVal eventType As EventLogEntryType = EventLogEntryType.Information)

        'Write the message to screen first an log file
        Try
            ' Records one message in three places, in this order: the screen log, the daily log
            ' file (whose folder is created if needed) and the mail body. Errors and warnings get
            ' a status prefix and set ErrorEvents or NoteEvents; Information passes through
            ' unchanged.
            Dim iPadLength As Integer
            ' Counts the whitespace Trim removes from both ends and adds that many spaces on the
            ' left after the prefix is inserted. So '    copy failed' becomes four spaces, then
            ' STATUS_FAIL, then ': copy failed'.
            iPadLength = myString.Length - Trim(myString).Length
            Select Case eventType
                Case EventLogEntryType.Error
                    myString = My.Resources.STATUS_FAIL & ": " & LTrim(myString)
                    myString = myString.PadLeft(iPadLength + myString.Length)
                    ErrorEvents = True
                Case EventLogEntryType.Warning
                    myString = My.Resources.STATUS_WARNING & ": " & LTrim(myString)
                    myString = myString.PadLeft(iPadLength + myString.Length)
                    NoteEvents = True
            End Select
            ' The screen is updated before the file is written. If the file write fails, the line
            ' still shows on screen but is missing from both the file and the mail body.
            LogAppend(myString)

            If Not Directory.Exists(LogFolder(_mySettings.ArchiveFolder)) Then
                Directory.CreateDirectory(LogFolder(_mySettings.ArchiveFolder))
            End If
            ' Opening and closing the file here makes sure it exists before the append stream
            ' below opens it.
            Dim myFSModeCreate As New FileStream(LogFilePath, FileMode.OpenOrCreate, FileAccess.ReadWrite)
            Dim mySWModeCreate As New StreamWriter(myFSModeCreate)
            mySWModeCreate.Close()
            myFSModeCreate.Close()
            Dim myDate As String
            Dim myFSModeAppend As New FileStream(LogFilePath, FileMode.Append, FileAccess.Write)
            Dim mySWModeAppend As New StreamWriter(myFSModeAppend)
            myDate = Format(Now, DateFormat)
            mySWModeAppend.WriteLine(myDate & " -  " & myString)
            ' The mail copy is added only after WriteLine has returned, so it tracks what reached
            ' the file.
            _myEmailLog = _myEmailLog & myDate & " -  " & myString & vbCrLf
            mySWModeAppend.Close()
            myFSModeAppend.Close()

        Catch ex As Exception
            ' Any failure, including missing settings, is shown only on screen. Flags set above
            ' stay set.
            LogAppend(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Joins segments with Path.Combine after trimming each one. While the running result is still
    ''' empty, a segment replaces it instead of being combined, so leading blank segments vanish.
    ''' For example, ' C:\Data ', 'Log', 'x.log' gives C:\Data\Log\x.log. A rooted later segment
    ''' discards everything before it, as Path.Combine does.
    ''' </summary>
    Public Function AppendPath(ByVal ParamArray args() As String)
        Dim I As Integer
        AppendPath = Nothing

        For I = 0 To args.GetUpperBound(0)
            Dim mySegment As String
            mySegment = Trim(args(I))
            ' In VB, comparing a string with Nothing treats Nothing as empty, so this is an
            ' emptiness test.
            If AppendPath <> Nothing Then
                AppendPath = Path.Combine(AppendPath, mySegment)
            Else
                AppendPath = mySegment
            End If
        Next
    End Function

    ''' <summary>
    ''' Deletes a tree bottom-up: child folders first, then files after clearing their read-only
    ''' bit, then the folder itself. File errors pass up to the caller.
    ''' </summary>
    Private Shared Sub DeleteDirectory(ByVal path As String)
        Dim files As String() = Directory.GetDirectories(path)

        For Each folder As String In files
            DeleteDirectory(folder)
        Next

        For Each filePath As String In Directory.GetFiles(path)
            Dim attr = File.GetAttributes(filePath)
            If (attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                File.SetAttributes(filePath, attr Xor FileAttributes.ReadOnly)
            End If
            File.Delete(filePath)
        Next

        Dim bDeleted = False
        Dim iRetries As Integer = 0
        ' Retries the final folder delete up to 10 times, one second apart. After the tenth
        ' failure the loop ends without an exception, and the folder may still exist.
        While bDeleted = False And iRetries < 10
            Try
                Directory.Delete(path)
                bDeleted = True
            Catch
                iRetries += 1
                System.Threading.Thread.Sleep(1000)
            End Try

        End While

    End Sub

    ''' <summary>
    ''' True when the folder is gone or never existed. On failure the message goes to the run log as
    ''' an error when bWriteToLog is set, otherwise to WriteToEventLog, and the result is False.
    ''' </summary>
    Public Function RemoveFolder(ByVal myFolder As String, ByVal bWriteToLog As Boolean)
        'Beginning exception handler
        Try

            If Directory.Exists(myFolder) Then
                DeleteDirectory(myFolder)
            End If
            Return True
        Catch ex As Exception
            'Prepare an exception message based on the resource string
            Dim errorMessage As String
            errorMessage = String.Format(My.Resources.ERROR_REMOVE_DIRECTORY_FAILED, myFolder) & " Error=" & ex.Message
            If bWriteToLog Then
                LogIt(errorMessage, EventLogEntryType.Error)
            Else
                WriteToEventLog(errorMessage, _mySettings.ProductName, EventLogEntryType.Error)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates the folder if it is absent. Failures are reported through the same bWriteToLog
    ''' choice as RemoveFolder.
    ''' </summary>
    Public Function CreateFolder(ByVal myFolder As String, ByVal bWriteToLog As Boolean)
        Try
            If Not Directory.Exists(myFolder) Then
                Directory.CreateDirectory(myFolder)
            End If
            Return True
        Catch ex As Exception
            Dim errorMessage As String
            errorMessage = String.Format(My.Resources.ERROR_CREATE_DIRECTORY_FAILED, myFolder) & " Error=" & ex.Message
            If bWriteToLog Then
                LogIt(errorMessage, EventLogEntryType.Error)
            Else
                WriteToEventLog(errorMessage, _mySettings.ProductName, EventLogEntryType.Error)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Empties a folder but keeps it, and creates the folder if it is missing. Subfolders are
    ''' removed whole, then files are deleted after their read-only flag is cleared. The first
    ''' failure stops the clearing and leaves the rest in place.
    ''' </summary>
    Public Function ClearFolder(ByVal myFolder As String, ByVal bWriteToLog As Boolean)
        Dim myDir As New DirectoryInfo(myFolder)
        If Not myDir.Exists Then
            Return CreateFolder(myFolder, bWriteToLog)
        End If
        Try
            Dim myDirAry() As System.IO.DirectoryInfo
            myDirAry = myDir.GetDirectories()
            If myDirAry.Length > 0 Then
                Dim myCurrentDir As DirectoryInfo
                For Each myCurrentDir In myDirAry
                    myCurrentDir.Delete(True)
                Next
            End If
            Dim myFiles() As FileInfo = myDir.GetFiles("*.*")
            For Each myFile In myFiles
                If myFile.IsReadOnly Then myFile.IsReadOnly = False
                myFile.Delete()
            Next
            Return True
        Catch ex As Exception
            Dim errorMessage As String
            errorMessage = String.Format(My.Resources.ERROR_CLEAR_DIRECTORY_FAILED, myFolder) & " Error=" & ex.Message
            If bWriteToLog Then
                LogIt(errorMessage, EventLogEntryType.Error)
            Else
                WriteToEventLog(errorMessage, _mySettings.ProductName, EventLogEntryType.Error)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends a line to the optional text box, dropping the oldest lines whenever the new text
    ''' would push it past MaxLength. For example, with MaxLength 100, 95 characters shown and a
    ''' 10-character line (12 with its CR LF), whole leading lines are cut until 12 plus what
    ''' remains is at most 100.
    ''' </summary>
    Public Sub LogAppend(ByVal myString As String)
        If _myTxtLog Is Nothing Then
        Else
            If _myTxtLog.Text.Length = 0 Then
                _myTxtLog.Text = myString
                Exit Sub
            End If
            Dim myNewText As String
            myNewText = vbCrLf & myString
            Dim dLogLength As Long
            dLogLength = myNewText.Length + _myTxtLog.Text.Length
            While dLogLength > _myTxtLog.MaxLength
                Dim iCRLF As Integer
                iCRLF = (InStr(1, _myTxtLog.Text, vbCrLf))
                ' Cuts the first line together with its CR LF. If no line break is left, the whole
                ' box is cleared.
                If iCRLF <> 0 Then
                    _myTxtLog.Text = Mid(_myTxtLog.Text, iCRLF + Len(vbCrLf))
                Else
                    _myTxtLog.Text = Nothing
                End If
                dLogLength = myNewText.Length + _myTxtLog.Text.Length
            End While
            _myTxtLog.AppendText(myNewText)
            _myTxtLog.Refresh()
            ' DoEvents lets the form repaint and handle input, such as the cancel button, while
            ' long synchronous work goes on.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Fixed path of the FTP and SFTP debug log.
    ''' </summary>
    Public Shared ReadOnly Property FtpLogFile() As String

        Get
            Return Path.Combine(FastDatabaseManagementSettings.ApplicationLogFolder, "FTP.log")
        End Get
    End Property

    ''' <summary>
    ''' Turns an Ftp2 ConnectFailReason code into the exception text that FtpConnect throws. Unknown
    ''' codes keep their number.
    ''' </summary>
    Private Function FtpConnectFailReason(iReason As Integer) As String
        ' These codes listed http://www.chilkatsoft.com/refdoc/vbFtp2Ref.html
        ' Tables at bottom of Ftp2 object page

        If _ftpConnectFailReasonDictionary.ContainsKey(iReason) Then
            Return String.Format("System Error. Cannot connect to FTP server. Error={0}.", _ftpConnectFailReasonDictionary(iReason))
        Else
            Return String.Format("System Error. Cannot connect to FTP server. Connect Fail Reason Error Code={0}", iReason)
        End If
    End Function

    '2007/04/11 include error message describing error codes in dictionary 
    Private Sub FtpConnect(ByVal server As String, ByVal user As String, ByVal password As String, ByVal port As String, ByVal enableSsl As Boolean, bLog As Boolean)

        ' Connects with explicit parameters, as List does to test settings. With bLog set, an old
        ' log file is removed so verbose logging starts fresh. A failed Connect throws with a
        ' readable reason.
        ftp = New Chilkat.Ftp2()
        ftp.Hostname = server
        ftp.Username = user
        ftp.Password = password
        ' The string port is converted to the component's number here, and a non-numeric value
        ' throws.
        ftp.Port = port
        If bLog Then
            Try
                If File.Exists(FtpLogFile) Then
                    File.Delete(FtpLogFile)
                End If
            Catch
            End Try
            ftp.DebugLogFilePath = FtpLogFile
            ftp.VerboseLogging = True
        End If
        If enableSsl Then
            ftp.Ssl = True
        End If
        If Not (ftp.Connect()) Then
            Throw New Exception(FtpConnectFailReason(ftp.ConnectFailReason))
        End If
    End Sub

    Private Sub FtpConnect(ByVal bLogEvents As Boolean, bLog As Boolean)
        'Alternative connection with settings

        ftp = New Chilkat.Ftp2()
        ' Builds the same connection from the stored settings. Progress events fire only when
        ' bLogEvents is set and LogLevel equals the detail level exactly, which is case-sensitive
        ' here. This overload does not delete the old log file.
        ftp.Hostname = _mySettings.FtpServer
        ftp.Username = _mySettings.FtpUser
        ftp.Password = _mySettings.FtpClearPassword
        ftp.Port = _mySettings.FtpPort
        If bLog Then
            ftp.DebugLogFilePath = Path.Combine(Path.GetTempPath, FtpLogFile)
            ftp.VerboseLogging = True
        End If
        If _mySettings.FtpEnableSSL Then
            ftp.Ssl = True
        End If
        If bLogEvents Then
            ' PercentDoneScale makes progress count 0 to 10. ftp_OnPercentDone multiplies by the
            ' same constant, so a count of 7 logs 70.
            ftp.PercentDoneScale = FtpPercentageIncrement
            ftp.EnableEvents = (_mySettings.LogLevel = My.Settings.LOG_LEVEL_DETAIL)
        Else
            ftp.EnableEvents = False
        End If

        If Not (ftp.Connect()) Then
            Throw New Exception(FtpConnectFailReason(ftp.ConnectFailReason))
        End If

    End Sub

    ''' <summary>
    ''' Disconnect errors are swallowed and the field is always cleared. The method can run
    ''' repeatedly, including from Finally blocks after a failed connect.
    ''' </summary>
    Private Sub FtpDisconnect()
        Try
            If Not (ftp Is Nothing) Then
                ftp.Disconnect()
            End If
        Catch
        Finally
            ftp = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Text for authentication failures, with the numeric code kept for codes that have no entry.
    ''' </summary>
    Private Function SFtpAuthFailReason(ByVal iReason As Integer) As String
        If _sftpAuthFailReasonDictionary.ContainsKey(iReason) Then
            Return String.Format("System Error. Cannot connect to SFTP server. Error='{0}'", _sftpAuthFailReasonDictionary(iReason))
        Else
            Return String.Format("System Error. Cannot connect to SFTP server. Connect Authenticate Reason Error Code={0}", iReason)
        End If
    End Function

    ''' <summary>
    ''' Joins the channel-open failure name, or the bare code, with the server's own reason text.
    ''' </summary>
    Private Function SFtpInitializeFailReason(iFailCode As Integer, sReason As String) As String
        If _sftpInitializeFailReasonDictionary.ContainsKey(iFailCode) Then
            Return String.Format("System Error. Cannot initialize SFTP server. Error={0}, '{1}'.", _sftpInitializeFailReasonDictionary(iFailCode), sReason)
        Else
            Return String.Format("System Error. Cannot initialize SFTP server. Initialize Fail Error Code={0}, '{1}'", iFailCode, sReason)
        End If
    End Function

    ''' <summary>
    ''' An SFTP session needs three steps in order, each throwing its own message on failure:
    ''' connect (5 s connect timeout, 10 s idle timeout), password login, then SFTP subsystem start.
    ''' </summary>
    Private Sub SFtpConnect(ByVal server As String, ByVal user As String, ByVal password As String, ByVal port As String, ByVal bLog As Boolean)
        sftp = New Chilkat.SFtp()
        sftp.ConnectTimeoutMs = 5000 : sftp.IdleTimeoutMs = 10000
        If bLog Then
            sftp.DebugLogFilePath = Path.Combine(Path.GetTempPath, FtpLogFile)
            sftp.VerboseLogging = True
        End If
        If Not sftp.Connect(server, port) Then Throw New Exception("System Error. Cannot connect to SFTP server.")
        If Not sftp.AuthenticatePw(user, password) Then Throw New Exception(SFtpAuthFailReason(sftp.AuthFailReason))
        If Not sftp.InitializeSftp Then Throw New Exception(SFtpInitializeFailReason(sftp.InitializeFailCode, sftp.InitializeFailReason))
    End Sub

    Private Sub SFtpConnect(ByVal bLogEvents As Boolean, bLog As Boolean)
        'Alternative connection with settings
        sftp = New Chilkat.SFtp()
        ' Settings-based twin of the overload above. It adds progress events under the same
        ' detail-level rule as the FTP overload.
        sftp.ConnectTimeoutMs = 5000 : sftp.IdleTimeoutMs = 10000
        If bLog Then
            sftp.DebugLogFilePath = Path.Combine(Path.GetTempPath, FtpLogFile)
            sftp.VerboseLogging = True
        End If
        If bLogEvents Then
            sftp.PercentDoneScale = FtpPercentageIncrement
            sftp.EnableEvents = (_mySettings.LogLevel = My.Settings.LOG_LEVEL_DETAIL)
        Else
            sftp.EnableEvents = False
        End If
        If Not sftp.Connect(_mySettings.FtpServer, _mySettings.FtpPort) Then Throw New Exception("System Error. Cannot connect to SFTP server.")

        If Not sftp.AuthenticatePw(_mySettings.FtpUser, _mySettings.FtpClearPassword) Then Throw New Exception(SFtpAuthFailReason(sftp.AuthFailReason))
        If Not sftp.InitializeSftp() Then Throw New Exception(SFtpInitializeFailReason(sftp.InitializeFailCode, sftp.InitializeFailReason))
    End Sub
    ''' <summary>
    ''' Same pattern as FtpDisconnect: errors are ignored and the field always ends as Nothing.
    ''' </summary>
    Private Sub SFtpDisconnect()
        Try
            If Not (sftp Is Nothing) Then
                sftp.Disconnect()
            End If
        Catch
        Finally
            sftp = Nothing
        End Try
    End Sub

    ' Values returned are in bytes
    Private Function GetFileSize(ByVal sRemoteDir As String, ByVal sFile As String) As Long
        ' Starts at -1, which any exception or an unknown protocol leaves in place. The lookup
        ' opens and closes its own connection, separate from any transfer that follows, with
        ' events and debug logging off.
        Dim iFileSize As Long = -1
        Try
            Dim sRemotePath As String = UnixPathCombine(sRemoteDir, sFile)
            Select Case _mySettings.FtpProtocol
                Case FastDatabaseManagementSettings.PROTOCOL_FTP
                    FtpConnect(False, False)
                    iFileSize = ftp.GetSizeByName(sRemotePath)
                    FtpDisconnect()
                Case FastDatabaseManagementSettings.PROTOCOL_SFTP
                    SFtpConnect(False, False)
                    iFileSize = sftp.GetFileSize32(sRemotePath, False, False)
                    SFtpDisconnect()
            End Select
        Catch
        Finally
            FtpDisconnect()
            SFtpDisconnect()
        End Try
        Return iFileSize
    End Function

    ''' <summary>
    ''' Server name for log messages, with :port added only when the port differs from the default
    ''' port setting.
    ''' </summary>
    Private ReadOnly Property FtpServerFormatName As String
        Get
            If _mySettings.FtpPort <> My.Settings.DEFAULT_FTP_PORT Then
                Return String.Format("{0}:{1}", _mySettings.FtpServer, _mySettings.FtpPort)
            Else
                Return _mySettings.FtpServer
            End If
        End Get
    End Property

    ' File doesn't exist - immediately return false. 
    ' If download file failed on network problem, try several times before giving up

    Public Function DownloadWithRetry(ByVal filePath As String, ByVal ftpFile As String) As Boolean
        ' The first attempt is worded as a normal download and later ones as retries. Between
        ' attempts it polls cancel and waits through BinaryExponentialBackoff, and it returns
        ' False on cancel or once the backoff refuses to wait.
        Dim retries As Integer = 1
        Do Until Download(filePath, ftpFile, (retries > 1))
            If CancelButtonPressed() Then Return False
            If Not BinaryExponentialBackoff(retries) Then Return False
            retries = retries + 1
        Loop
        Return True
    End Function

    ' Bug 967
    Public Function DownloadControlFile(filePath As String, ByRef ftpFile As String) As Boolean
        ' Each round tries the two configured names in order, waiting only after both fail.
        ' ftpFile is ByRef, so the caller learns which name was fetched, or the last one tried on
        ' failure.
        Dim retries As Integer = 1
        Do
            ' Attempt sync of UPLOAD.CTL before certain SPECIFIED version of SOXBACKUP.UPL
            ftpFile = My.Settings.UPLOAD_FILENAME
            If Download(filePath, ftpFile, (retries > 1)) Then Return True

            ' Attempt sync of SOXBACKUP.UPL (any version) before UPLOAD.CTL
            ' This maintains compatibility with older Setup scripts
            ftpFile = My.Settings.SOXBACKUP_UPLOAD_FILENAME
            If Download(filePath, ftpFile, (retries > 1)) Then Return True

            If CancelButtonPressed() Then Return False
            If Not BinaryExponentialBackoff(retries) Then Return False
            retries = retries + 1
        Loop
    End Function

    ''' <summary>
    ''' Downloads one file from FtpRemotePath into filePath under the same name, using the
    ''' configured protocol; bRetry only selects the retry wording. Failures are logged at
    ''' Information level, so they set neither ErrorEvents nor NoteEvents, and they return False.
    ''' </summary>
    Public Function Download(ByVal filePath As String, ByVal ftpFile As String, bRetry As Boolean) As Boolean
        Try
            ' The remote size is fetched first over a separate connection, only for the start
            ' message. A -1 result is shown there as '?'.
            Dim remotefilesize As Long = GetFileSize(_mySettings.FtpRemotePath, ftpFile)
            Dim sRemoteSize As String
            Dim myRemoteFile As String = UnixPathCombine(_mySettings.FtpRemotePath, ftpFile)
            Dim myDestFile As String = Path.Combine(filePath, ftpFile)

            If remotefilesize < 0 Then
                sRemoteSize = "?" ' Size isn't known
            Else
                sRemoteSize = remotefilesize.ToString
            End If
            If Not bRetry Then
                LogIt(String.Format(My.Resources.MSG_FTP_DOWNLOAD_STARTED, ftpFile, FtpServerFormatName, sRemoteSize), EventLogEntryType.Information)
            Else
                LogIt(String.Format(My.Resources.MSG_FTP_RETRY_DOWNLOAD_STARTED, ftpFile, FtpServerFormatName, sRemoteSize), EventLogEntryType.Information)
            End If

            Select Case _mySettings.FtpProtocol
                Case FastDatabaseManagementSettings.PROTOCOL_FTP
                    FtpConnect(True, False)
                    If Not ftp.GetFile(myRemoteFile, myDestFile) Then
                        Throw New Exception(String.Format("System Error. Cannot download file from FTP server. Error={0}", ftp.LastReply))
                    End If
                    ' Disconnect happens here and again in Finally. The second call finds Nothing
                    ' and does nothing.
                    FtpDisconnect()
                Case FastDatabaseManagementSettings.PROTOCOL_SFTP
                    SFtpConnect(True, False)
                    If Not sftp.DownloadFileByName(myRemoteFile, myDestFile) Then
                        Throw New Exception(String.Format("System Error. Cannot download file from SFTP server."))
                    End If
                    SFtpDisconnect()
            End Select

            If Not bRetry Then
                LogIt(String.Format(My.Resources.MSG_FTP_DOWNLOAD_COMPLETED, ftpFile, FtpServerFormatName), EventLogEntryType.Information)
            Else
                LogIt(String.Format(My.Resources.MSG_FTP_RETRY_DOWNLOAD_COMPLETED, ftpFile, FtpServerFormatName), EventLogEntryType.Information)
            End If
            Return True
        Catch ex As Exception
            LogIt(ex.Message, EventLogEntryType.Information)
            If Not bRetry Then
                LogIt(String.Format(My.Resources.ERROR_FTP_DOWNLOAD_FAILED, ftpFile, FtpServerFormatName), EventLogEntryType.Information)
            Else
                LogIt(String.Format(My.Resources.ERROR_FTP_RETRY_DOWNLOAD_FAILED, ftpFile, FtpServerFormatName), EventLogEntryType.Information)
            End If
            Return False
        Finally
            FtpDisconnect()
            SFtpDisconnect()
        End Try
    End Function

    ''' <summary>
    ''' Uploads fileName to ftpFile under FtpRemotePath and mirrors Download: bRetry picks the
    ''' wording, and failures are logged at Information level and return False. A missing local file
    ''' fails at info.Length, before any connection is made.
    ''' </summary>
    Public Function Upload(ByVal fileName As String, ByVal ftpFile As String, bRetry As Boolean) As Boolean

        Try
            Dim info As FileInfo = New FileInfo(fileName)
            Dim myRemoteFile As String = UnixPathCombine(_mySettings.FtpRemotePath, ftpFile)
            Dim mySourceFile = fileName

            If Not bRetry Then
                LogIt(String.Format(My.Resources.MSG_FTP_UPLOAD_STARTED, ftpFile, FtpServerFormatName, info.Length), EventLogEntryType.Information)
            Else
                LogIt(String.Format(My.Resources.MSG_FTP_RETRY_UPLOAD_STARTED, ftpFile, FtpServerFormatName, info.Length), EventLogEntryType.Information)
            End If

            Select Case _mySettings.FtpProtocol
                Case FastDatabaseManagementSettings.PROTOCOL_FTP
                    FtpConnect(True, False)
                    ' The argument orders differ: Ftp2.PutFile takes the local path first, and
                    ' SFtp.UploadFileByName takes the remote path first.
                    If Not (ftp.PutFile(mySourceFile, myRemoteFile)) Then Throw New Exception(String.Format("System Error. Cannot upload file to FTP server. Error={0}", ftp.LastReply))
                    FtpDisconnect()
                Case FastDatabaseManagementSettings.PROTOCOL_SFTP
                    SFtpConnect(True, False)
                    If Not sftp.UploadFileByName(myRemoteFile, mySourceFile) Then
                        Throw New Exception(String.Format("System Error. Cannot upload file to SFTP server."))
                    End If
                    SFtpDisconnect()
            End Select
            If Not bRetry Then
                LogIt(String.Format(My.Resources.MSG_FTP_UPLOAD_COMPLETED, ftpFile, FtpServerFormatName), EventLogEntryType.Information)
            Else
                LogIt(String.Format(My.Resources.MSG_FTP_RETRY_UPLOAD_COMPLETED, ftpFile, FtpServerFormatName), EventLogEntryType.Information)
            End If
            Return True
        Catch ex As Exception
            LogIt(ex.Message, EventLogEntryType.Information)
            If Not bRetry Then
                LogIt(String.Format(My.Resources.ERROR_FTP_UPLOAD_FAILED, ftpFile, FtpServerFormatName), EventLogEntryType.Information)
            Else
                LogIt(String.Format(My.Resources.ERROR_FTP_RETRY_UPLOAD_FAILED, ftpFile, FtpServerFormatName), EventLogEntryType.Information)
            End If
            Return False
        Finally
            FtpDisconnect()
            SFtpDisconnect()
        End Try
    End Function

    ''' <summary>
    ''' Deletes ftpFile under FtpRemotePath and treats a file that is already gone as deleted. Other
    ''' failures are logged at the caller's severity and return False.
    ''' </summary>
    Public Function DeleteFile(ByVal ftpFile As String, severity As EventLogEntryType) As Boolean

        Dim sRemoteFile As String = UnixPathCombine(_mySettings.FtpRemotePath, ftpFile)
        Dim bFileDeleted As Boolean = False
        Try
            Select Case _mySettings.FtpProtocol
                Case FastDatabaseManagementSettings.PROTOCOL_FTP
                    FtpConnect(False, False)
                    If Not ftp.DeleteRemoteFile(sRemoteFile) Then
                        ' A 550 anywhere in the last reply counts as not found, and the result is
                        ' still True.
                        If ftp.LastReply.Contains("550") Then
                            LogIt(String.Format(My.Resources.MSG_FILE_NOT_DELETED_NOT_EXISTS, ftpFile)) : bFileDeleted = True
                        Else
                            LogIt(String.Format(My.Resources.ERROR_FTP_DELETE_FAILED, ftpFile, ftp.LastReply), severity)
                        End If
                    Else
                        LogIt(String.Format(My.Resources.MSG_FTP_FILE_DELETED, ftpFile)) : bFileDeleted = True
                    End If
                    FtpDisconnect()
                    Return bFileDeleted
                Case FastDatabaseManagementSettings.PROTOCOL_SFTP
                    SFtpConnect(False, False)
                    ' A file that is no longer on the server counts as deleted, as for FTP.
                    If Not sftp.RemoveFile(sRemoteFile) AndAlso sftp.GetFileSize32(sRemoteFile, False, False) >= 0 Then
                        LogIt(String.Format(My.Resources.ERROR_FTP_DELETE_FAILED, ftpFile, sftp.LastErrorText), severity)
                        Return False
                    End If
                    SFtpDisconnect()
            End Select
            ' Reached only when the SFTP branch did not return early; the FTP branch returns
            ' above.
            LogIt(String.Format(My.Resources.MSG_FTP_FILE_DELETED, ftpFile))
            Return True
        Catch ex As Exception
            LogIt(String.Format(My.Resources.ERROR_FTP_DELETE_FAILED, ftpFile, ex.Message), severity)
            Return False
        Finally
            FtpDisconnect()
            SFtpDisconnect()
        End Try
    End Function

    ''' <summary>
    ''' Checks a connection and a remote folder, given as explicit settings, by listing it. FTP
    ''' changes into the folder if one is given and walks the listing; SFTP opens, reads and closes
    ''' a directory handle. The names read are not kept. The result is True only when every step
    ''' succeeds, and errors are logged only when bLog is set.
    ''' </summary>
    Public Function List(ByVal server As String, ByVal protocol As Integer, ByVal user As String, ByVal password As String, ByVal port As String, ByVal enableSsl As Boolean, ByVal sRemotePath As String, bLog As Boolean, severity As EventLogEntryType) As Boolean

        Try
            ' Backslashes become slashes. For FTP a blank path skips the change of folder and
            ' lists the login folder.
            Dim sNewDirectory = UnixPath(sRemotePath)
            Select Case protocol
                Case FastDatabaseManagementSettings.PROTOCOL_FTP
                    FtpConnect(server, user, password, port, enableSsl, bLog)
                    If Not String.IsNullOrWhiteSpace(sNewDirectory) Then
                        If Not ftp.ChangeRemoteDir(sNewDirectory) Then
                            Throw New Exception(String.Format("System Error. Remote FTP path {0} does not exist.", sNewDirectory))
                        End If
                    End If
                    Dim i As Integer
                    Dim iDirCount As Integer = ftp.GetDirCount()
                    If iDirCount > 0 Then
                        For i = 0 To iDirCount - 1
                            ftp.GetFilename(i)
                        Next
                    End If
                    FtpDisconnect()
                Case FastDatabaseManagementSettings.PROTOCOL_SFTP
                    SFtpConnect(server, user, password, port, bLog)
                    Dim sHandle = sftp.OpenDir(sNewDirectory)
                    If String.IsNullOrEmpty(sHandle) Then Throw New Exception(String.Format("System Error. Remote SFTP path {0} does not exist", sNewDirectory))
                    sftp.ReadDir(sHandle)
                    sftp.CloseHandle(sHandle)
                    SFtpDisconnect()
            End Select
            Return True
        Catch ex As Exception
            If bLog Then
                LogIt(LogIndent & ex.Message)
            End If
            Return False
        Finally
            FtpDisconnect()
            SFtpDisconnect()
        End Try
    End Function

    ''' <summary>
    ''' Sets ErrorEvents for Error and FailureAudit entries. It then shows a message box unless the
    ''' process started with exactly one command-line argument. Only in that case does it write to
    ''' the Application event log under the source 'Application Error', prefixed with appName. It
    ''' returns True only when that write succeeds.
    ''' </summary>
    Public Function WriteToEventLog(ByVal entry As String, Optional ByVal appName As String = "Fast Database Management", Optional ByVal eventType As EventLogEntryType = EventLogEntryType.Information, Optional ByVal logName As String = "Application") As Boolean
        Select Case eventType
            Case EventLogEntryType.Error, EventLogEntryType.FailureAudit
                ErrorEvents = True
        End Select
        If Environment.GetCommandLineArgs.Length <> 2 Then
            MsgBox(entry, MsgBoxStyle.Exclamation, Application.ProductName)
        Else
            Dim aLog As System.Diagnostics.EventLog = New System.Diagnostics.EventLog
            Try
                aLog.Source = "Application Error"
                aLog.WriteEntry(String.Format("{0} : {1}", appName, entry), eventType)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' DoEvents runs first so a pending cancel click can update the settings' Canceled flag before
    ''' it is read.
    ''' </summary>
    Public Function CancelButtonPressed() As Boolean
        Application.DoEvents()
        Return _mySettings.Canceled
    End Function


    '2010/02/11 BinaryExponentialBackoff static time-out of _mySettings.FtpDelay to exponential time-out with lower parameter of FtpDelay
    Public Function BinaryExponentialBackoff(ByVal retries As Integer) As Boolean
        ' Doubles FtpDelay once per earlier retry, caps the result at FtpMaxDelay, and sleeps that
        ' many minutes in one-second steps, polling cancel each second. For example, with FtpDelay
        ' 2 and FtpMaxDelay 10, retries 1 to 4 wait 2, 4, 8 and 10 minutes (16 capped). On the
        ' fifth call the remembered wait of 10 already reaches the maximum, so it logs the limit
        ' and returns False without waiting.
        Dim iWaitTime As Integer
        iWaitTime = _mySettings.FtpDelay
        For i As Integer = 1 To retries - 1
            iWaitTime += iWaitTime
        Next

        'Exit if last wait time exceeded FtpMaxDelay
        If _miLastWaitTime >= _mySettings.FtpMaxDelay Then
            LogIt(String.Format(My.Resources.MSG_FTP_MAXIMUM_WAIT_TIME, _mySettings.FtpMaxDelay))
            Return False
        End If

        'MaxDelay tests should be done before assigning the new value to LastWait Time
        If iWaitTime > _mySettings.FtpMaxDelay Then iWaitTime = _mySettings.FtpMaxDelay
        _miLastWaitTime = iWaitTime
        LogIt(String.Format(My.Resources.MSG_FTP_WAITING, iWaitTime))
        For i As Integer = 1 To iWaitTime
            For s As Integer = 1 To 60
                System.Threading.Thread.Sleep(1000)
                If CancelButtonPressed() Then Return False
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds a SQL-login connection string with multiple active result sets enabled and a
    ''' 60-second connect timeout. The builder escapes values such as a password containing
    ''' semicolons.
    ''' </summary>
    Public Function BuildConnectionString(ByVal serverName As String, ByVal loginId As String, ByVal loginPw As String, ByVal databaseName As String) As String

        Dim newCnsb As SqlConnectionStringBuilder = New SqlConnectionStringBuilder
        newCnsb.DataSource = serverName
        newCnsb.UserID = loginId
        newCnsb.Password = loginPw
        newCnsb.InitialCatalog = databaseName
        newCnsb.MultipleActiveResultSets = True
        newCnsb.ConnectTimeout = 60
        BuildConnectionString = newCnsb.ConnectionString
    End Function

    ''' <summary>
    ''' Formats as hh:mm:ss.cc. Days are dropped, and milliseconds are divided by 10 and rounded, so
    ''' 1 h 2 min 3.456 s shows as 01:02:03.46.
    ''' </summary>
    Function ElapsedTime(ByVal stopWatch As System.Diagnostics.Stopwatch) As String
        Dim ts As TimeSpan = stopWatch.Elapsed
        Return String.Format("{0:00}:{1:00}:{2:00}.{3:00}", ts.Hours, ts.Minutes, ts.Seconds, ts.Milliseconds / 10)
    End Function

    ''' <summary>
    ''' Logs SMO progress only at the detail log level, compared ignoring case.
    ''' </summary>
    Private Sub SQLProgressEventHandler(ByVal sender As Object, ByVal e As PercentCompleteEventArgs)

        If _mySettings.LogLevel.ToUpper = My.Settings.LOG_LEVEL_DETAIL.ToUpper Then
            LogIt(String.Format(My.Resources.PERCENT_COMPLETE, e.Percent))
        End If
    End Sub

    ''' <summary>
    ''' Runs a full SMO backup of db.Database to the file device db.FileDevice, connected to master
    ''' with a SQL login. It then copies db.FilePath into the dump folder's MSSQL subfolder as
    ''' &lt;Key&gt;.bak. A missing db.FilePath is logged as an error, but the result is still True;
    ''' only an exception gives False.
    ''' </summary>
    Public Function BackupSQLDatabase(ByVal dumpFolder As String, ByVal db As MSSQLDatabase)

        Dim ss As ServerConnection = New ServerConnection()
        ss.ServerInstance = db.ServerName
        ss.LoginSecure = False
        ss.Login = db.UserID
        ss.Password = db.ClearPassword
        ss.DatabaseName = "master"
        ' A statement timeout of 0 means no limit, so long backups are not cut off by a command
        ' timeout.
        ss.StatementTimeout = 0
        Dim s As Server = New Server(ss)
        Dim timer As New Stopwatch
        timer.Start()
        Try
            Dim myFolder As String = AppendPath(dumpFolder, My.Settings.MSSQL_FOLDER)
            If Not Directory.Exists(myFolder) Then Directory.CreateDirectory(myFolder)

            Dim myDatabaseBackup As Backup = New Backup()
            Dim bkDevice = New BackupDeviceItem(db.FileDevice, DeviceType.File)

            LogIt(String.Format(My.Resources.MSG_SQL_BACKUP_STARTED, db.Name))

            myDatabaseBackup.Action = BackupActionType.Database
            myDatabaseBackup.Database = db.Database
            myDatabaseBackup.Devices.Add(bkDevice)
            ' Initialize overwrites any backup sets already on the device, so the file holds only
            ' this backup.
            myDatabaseBackup.Initialize = True
            myDatabaseBackup.ContinueAfterError = True
            myDatabaseBackup.Incremental = False
            myDatabaseBackup.LogTruncation = BackupTruncateLogType.TruncateOnly
            myDatabaseBackup.PercentCompleteNotification = FtpPercentageIncrement
            AddHandler myDatabaseBackup.PercentComplete, AddressOf SQLProgressEventHandler

            myDatabaseBackup.SqlBackup(s)
            timer.Stop()
            LogIt(String.Format(My.Resources.MSG_SQL_BACKUP_COMPLETED, db.Name, ElapsedTime(timer)))

            'copy to MSSQL folder if they exist on Fast (SQL must be able to write to this folder)
            If IO.File.Exists(db.FilePath) Then
                ' myFolder is reused from here on as the target file path.
                myFolder = AppendPath(myFolder, db.Key + ".bak")
                LogIt(String.Format(My.Resources.MSG_SQL_FILE_COPY_BACKUP_STARTED, db.Name, db.FilePath, myFolder))
                IO.File.Copy(db.FilePath, myFolder, True)
                LogIt(String.Format(My.Resources.MSG_SQL_FILE_COPY_BACKUP_COMPLETED, db.Name, db.FilePath, myFolder))
            Else
                LogIt(String.Format(My.Resources.ERROR_SQL_FILE_NOT_COPIED, db.Name, db.FilePath), EventLogEntryType.Error)
            End If

            Return True
        Catch ex As Exception
            timer.Stop()
            LogIt(String.Format(My.Resources.ERROR_SQL_BACKUP_FAILED, db.Name, ElapsedTime(timer), ex.Message), EventLogEntryType.Error)
            Return False
        Finally
            ' Clears every pooled ADO.NET connection in the process, not only this server's, after
            ' each attempt.
            SqlConnection.ClearAllPools()
        End Try

    End Function

    '2008/11/14 use variables instead of settings to manage restore of muliple databases
    Public Function RestoreSQLDatabase(ByVal dumpFolder As String, ByVal db As MSSQLDatabase)

        ' Reverse of BackupSQLDatabase. It first copies <Key>.bak from the dump's MSSQL folder to
        ' db.FilePath, so a failed copy stops before any restore. It then restores db.Database
        ' from db.FileDevice, replacing any existing database.
        Dim ss As ServerConnection = New ServerConnection()
        ss.ServerInstance = db.ServerName
        ss.LoginSecure = False
        ss.Login = db.UserID
        ss.Password = db.ClearPassword
        ss.DatabaseName = "master"
        ss.StatementTimeout = 0
        Dim s As Server = New Server(ss)
        Dim timer As New Stopwatch
        timer.Start()
        Try
            Dim myFolder As String = AppendPath(dumpFolder, My.Settings.MSSQL_FOLDER, db.Key + ".bak")
            'Can the file be copied physically at all for the restore
            LogIt(String.Format(My.Resources.MSG_SQL_FILE_COPY_RESTORE_STARTED, db.Name, myFolder, db.FilePath))
            IO.File.Copy(myFolder, db.FilePath, True)
            LogIt(String.Format(My.Resources.MSG_SQL_FILE_COPY_RESTORE_COMPLETED, db.Name, myFolder, db.FilePath))

            Dim myDatabaseRestore As Restore = New Restore()
            Dim bkDevice = New BackupDeviceItem(db.FileDevice, DeviceType.File)
            LogIt(String.Format(My.Resources.MSG_SQL_RESTORE_STARTED, db.Name))
            myDatabaseRestore.Database = db.Database
            myDatabaseRestore.Action = RestoreActionType.Database
            myDatabaseRestore.Devices.Add(bkDevice)
            myDatabaseRestore.ReplaceDatabase = True
            myDatabaseRestore.PercentCompleteNotification = FtpPercentageIncrement
            AddHandler myDatabaseRestore.PercentComplete, AddressOf SQLProgressEventHandler
            myDatabaseRestore.SqlRestore(s)
            timer.Stop()
            LogIt(String.Format(My.Resources.MSG_SQL_RESTORE_COMPLETED, db.Name, ElapsedTime(timer)))
            Return True
        Catch ex As Exception
            timer.Stop()
            LogIt(String.Format(My.Resources.ERROR_SQL_RESTORE_FAILED, db.Name, ElapsedTime(timer), ex.Message), EventLogEntryType.Error)
            Return False
        Finally
            SqlConnection.ClearAllPools()
        End Try
    End Function

    Public Function SharedDataPath() As String
        Dim myRegistryValue As Object

        ' A missing value gives an empty string. A missing key makes OpenSubKey return Nothing,
        ' and the GetValue call then throws.
        myRegistryValue = Registry.LocalMachine.OpenSubKey("SOFTWARE\ACCPAC International, Inc.\ACCPAC\Configuration").GetValue("SharedData")
        If Not myRegistryValue Is Nothing Then
            SharedDataPath = myRegistryValue.ToString
        Else
            SharedDataPath = String.Empty
        End If
    End Function

    ''' <summary>
    ''' Folder shared data\company\&lt;company id&gt;, where the integrity test writes its log.
    ''' </summary>
    Public Function IntegrityCheckLogFolder(ByVal sCompanyId) As String
        Return AppendPath(SharedDataPath(), "company", sCompanyId)
    End Function

    'filename of integrity checklog is Errors.log
    'It is always appended and cleared by FDM only at start of processing
    Public ReadOnly Property IntegrityCheckFileName() As String
        Get
            Return "Errors.log"
        End Get
    End Property

    Public Function IntegrityCheckFilePath(ByVal sCompanyId As String) As String
        Return AppendPath(IntegrityCheckLogFolder(sCompanyId), IntegrityCheckFileName)
    End Function

    ' Point to Descriptors folder where generated XML files are stored
    Private Function FastCheckXmlName(ByVal appl As String, ByVal version As String) As String
        ' Descriptor files sit in a Descriptors folder beside the running assembly and are named
        ' by application id and version joined, so id AB with version 12 gives AB12.xml.
        Dim myDescriptorsFolder = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "Descriptors")
        Return AppendPath(myDescriptorsFolder, String.Format("{0}{1}.xml", appl, version))
    End Function

    ''' <summary>
    ''' Decides whether an application is tested. It returns False when no server name is set;
    ''' otherwise True only if the application's descriptor XML exists.
    ''' </summary>
    Public Function FastCheck(ByVal appl As String, ByVal version As String, ByVal credentials As Credentials) As Boolean
        If credentials.ServerName = String.Empty Then Return False
        Return File.Exists(FastCheckXmlName(appl, version))
    End Function

    ''' <summary>
    ''' Reads the program id and version of every row whose PGMID equals its SELECTOR. A repeated
    ''' PGMID makes Dictionary.Add throw, which FastDataIntegrity reports as a failure.
    ''' </summary>
    Private Function ActiveApps(ByVal credentials As Credentials) As Dictionary(Of String, String)
        Dim myActiveApps As New Dictionary(Of String, String)

        Dim grConnectionString As String = BuildConnectionString(credentials.ServerName, credentials.UserID, credentials.ClearPassword, credentials.Database)
        Using c As SqlConnection = New SqlConnection(grConnectionString)
            c.Open()
            Dim cmd As SqlCommand = c.CreateCommand()
            cmd.CommandText = "SELECT [PGMID],[PGMVER] FROM CSAPP WHERE [PGMID]=[SELECTOR]"
            Dim grReader As SqlDataReader = cmd.ExecuteReader()
            Do While grReader.Read()
                myActiveApps.Add(grReader("PGMID"), grReader("PGMVER"))
            Loop
            grReader.Close()
            c.Close()
            ' Clears the pools so no pooled connection to this database stays open after the read.
            SqlConnection.ClearAllPools()
        End Using
        Return myActiveApps
    End Function

    ''' <summary>
    ''' Runs the database integrity tests. It reads the active applications and returns True without
    ''' testing when there are none or CS is missing. It then tests AS only when bCheckAs is set,
    ''' and any other application only when FastCheck finds its descriptor. Results come back
    ''' through testResults and callback. A failed read or a test engine exception is logged as an
    ''' error and returns False.
    ''' </summary>
    Public Function FastDataIntegrity(ByVal bCheckAs As Boolean, ByVal credentials As Credentials, ByVal callback As DBTestLib.TestCallbackType, ByRef testResults As DBTestLib.TestResults) As Boolean
        ' Need DBTestLib to place results into files instead of accessing TestResults object directly
        ' Extra connections and extra scanning are too time consuming
        Dim myActiveApps As Dictionary(Of String, String)
        Try
            myActiveApps = ActiveApps(credentials)

            ' If no active apps (beside ACCPAC environment applications) then done
            If myActiveApps.Count < 1 Then Return True

            ' If CS is not active then no integrity test is possible
            If Not myActiveApps.ContainsKey("CS") Then Return True
        Catch ex As Exception
            LogIt(ex.Message, EventLogEntryType.Error)
            Return False
        End Try

        If Not bCheckAs Then LogIt(LogIndent & My.Resources.MSG_AS_DIC_NOT_PERFORMED)

        Try
            ' Fast check of table and properties and active apps based on XML descriptor files for active apps
            Dim checkThisApp As Boolean
            Dim appList As New List(Of DBTestLib.TestParameters.TestAppParameters)
            For Each sKey As String In myActiveApps.Keys
                If sKey = "AS" Then
                    checkThisApp = bCheckAs
                Else
                    checkThisApp = FastCheck(sKey, myActiveApps(sKey), credentials)
                End If
                If checkThisApp Then
                    Dim ap As New DBTestLib.TestParameters.TestAppParameters()
                    ap.id = sKey
                    ap.deleteOrphans = False
                    appList.Add(ap)
                End If
            Next
            If appList.Count > 0 Then
                Dim testParams As New DBTestLib.TestParameters()
                Dim testEngine As New DBTestLib.TestEngine
                testParams.serverName = credentials.ServerName
                testParams.loginID = credentials.UserID
                testParams.loginPW = credentials.ClearPassword
                testParams.databaseName = credentials.Database
                ' Output goes to the company folder under the shared data path, keyed by OrgID,
                ' with the fixed Errors.log name.
                testParams.logfolderName = IntegrityCheckLogFolder(credentials.OrgID)
                testParams.logfileName = IntegrityCheckFileName
                testParams.earliestFiscalYear = Nothing
                testParams.maxErrorsPerTest = 0
                testParams.appList = appList
                testEngine.SetCallback(callback)
                testEngine.TestDatabase(testParams, testResults)
            End If
            Return True
        Catch ex As Exception
            LogIt(ex.Message, EventLogEntryType.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Progress counts of 0 to 10, multiplied by 10, give percent. Restore mode reports them as
    ''' downloaded and any other mode as uploaded, with the mode compared ignoring case.
    ''' </summary>
    Private Sub ftp_OnPercentDone(sender As Object, args As Chilkat.PercentDoneEventArgs) Handles ftp.OnPercentDone
        If _mySettings.Mode.ToUpper = My.Settings.MODE_RESTORE.ToUpper Then
            LogIt(String.Format(My.Resources.PERCENT_DOWNLOADED, FtpPercentageIncrement * args.PercentDone))
        Else
            LogIt(String.Format(My.Resources.PERCENT_UPLOADED, FtpPercentageIncrement * args.PercentDone))
        End If
    End Sub

    ''' <summary>
    ''' Same reporting for SFTP transfers.
    ''' </summary>
    Private Sub sftp_OnPercentDone(sender As Object, args As Chilkat.PercentDoneEventArgs) Handles sftp.OnPercentDone
        If _mySettings.Mode.ToUpper = My.Settings.MODE_RESTORE.ToUpper Then
            LogIt(String.Format(My.Resources.PERCENT_DOWNLOADED, FtpPercentageIncrement * args.PercentDone))
        Else
            LogIt(String.Format(My.Resources.PERCENT_UPLOADED, FtpPercentageIncrement * args.PercentDone))
        End If
    End Sub

    ''' <summary>
    ''' Full four-part version of the running assembly.
    ''' </summary>
    Public Shared ReadOnly Property AssemblyVersion() As String
        Get
            Dim myVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName().Version
            Return myVersion.ToString
        End Get
    End Property

    ''' <summary>
    ''' Reports the version's build part together with BuildDate formatted as yyyy/MM/dd.
    ''' </summary>
    Public Shared ReadOnly Property BuildNumber As String
        Get
            Dim buildVersion As Version = New Version(AssemblyVersion)
            Return $"Build {buildVersion.Build} created on {BuildDate:yyyy/MM/dd}"
        End Get
    End Property

    ''' <summary>
    ''' Decodes the version the way automatic build numbering encodes it: Build counts days from the
    ''' fixed epoch in the code, and Revision counts two-second steps since midnight. For example,
    ''' Build 100 and Revision 3600 give the epoch plus 100 days and 2 hours.
    ''' </summary>
    Public Shared ReadOnly Property BuildDate As DateTime
        Get
            Dim buildVersion As New Version(AssemblyVersion)
            Dim buildDateTime As New DateTime(2000, 1, 1)
            Dim timeSpan As New TimeSpan(buildVersion.Build, 0, 0, buildVersion.Revision * 2)
            Return (buildDateTime + timeSpan)
        End Get
    End Property

    ''' <summary>
    ''' Nothing or empty gives an empty string. Only backslashes change, so a drive letter stays as
    ''' it is.
    ''' </summary>
    Public Shared Function UnixPath(ByVal sPath As String)
        ' Replace the Windows directory-separator symbol with Unix-style, leave everything else alone
        If String.IsNullOrEmpty(sPath) Then
            Return String.Empty
        Else
            Return sPath.Replace("\"c, "/"c)
        End If
    End Function

    ''' <summary>
    ''' Joins with Path.Combine first, then converts, so folder 'out\daily' and file 'a.7z' give
    ''' 'out/daily/a.7z'. An empty folder gives just the file name.
    ''' </summary>
    Public Shared Function UnixPathCombine(ByVal sFolder As String, ByVal sFile As String)
        Return UnixPath(Path.Combine(sFolder, sFile))
    End Function

End Class
