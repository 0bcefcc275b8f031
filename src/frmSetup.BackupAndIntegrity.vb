' Runs one backup job and then checks data integrity. Backup clears the working, archive and dump
' folders and signs on with retries. It dumps each configured company, optionally copies the
' shared data and backs up the SQL databases into the dump folder. When FTP is on, it compresses
' that folder, writes an upload list and uploads every file with backoff retries. The dbLoaded
' dictionary carries each company's dump result into CheckDataIntegrity, which checks each
' configured company either through a fresh sign-on or through the tools' fast check. The two
' LogIntegrityErrors overloads report warning and error counts from a check file or from a
' TestResults object.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Win32

Imports LansaTra.AccpacAPI
Imports Microsoft.Win32.TaskScheduler

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

#Region "Private Properties"

#End Region

#Region "Archive Functions"

    ''' <summary>
    ''' Any Exit Sub inside the Try still runs the Finally block, so the meter is closed and a live
    ''' sign-on is ended. An early exit skips the integrity check, the archive clean-up and the
    ''' completion banner.
    ''' </summary>
    Private Sub Backup()
        Dim cBackupFile As String
        Dim lstFileInfo() As FileInfo
        Dim uploadFileList As New List(Of String)
        Dim lstFailedFiles As New List(Of String)
        Dim signon As SignOn53 = Nothing
        Dim sharedFolder() As String
        Dim orgIDs() As String
        Dim destination As String
        Dim dbLoaded As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)
        Dim stpw As New Stopwatch
        Dim i As Integer
        Dim fromPath As String
        Dim retry As Integer
        Dim stopFtpTransfer As Boolean
        Dim retryInt As Integer

        stpw.Start()
        Try

            'always clear the local work folder
            If Not _myTools.ClearFolder(_mySettings.WorkingFolder, False) Then
                ' Each folder must clear successfully, or the run ends before anything is logged
                ' or dumped.
                Exit Sub
            End If

            ' The archive folder is cleared only when it is a different folder from the working
            ' folder, so a shared folder is not cleared twice.
            If _mySettings.WorkingFolder <> _mySettings.ArchiveFolder Then
                If Not _myTools.ClearFolder(_mySettings.ArchiveFolder, False) Then
                    Exit Sub
                End If
            End If

            'clear the backup folder
            If Not _myTools.ClearFolder(_mySettings.DumpFolder, True) Then
                Exit Sub
            End If

            If _mySettings.JobName.Length > 0 Then
                _myTools.LogIt(lblTaskName.Text + ": " + _mySettings.JobName, EventLogEntryType.Information)
                _myTools.LogIt(String.Empty, EventLogEntryType.Information)
            End If

            _myTools.LogIt(String.Format("{0} {1}", _mySettings.ProductName, Tools.BuildNumber), EventLogEntryType.Information)
            LogLicense()

            _myTools.LogIt(String.Format(My.Resources.LOG_BANNER, _mySettings.Mode, My.Resources.STARTED, Environment.MachineName), EventLogEntryType.Information)

            _myTools.LogIt("    " + String.Format("Backing up to archive folder {0}", _mySettings.ArchiveFolder), EventLogEntryType.Information)

            orgIDs = _mySettings.OrgIDs
            sharedFolder = _mySettings.SharedFolders

            ' cBackupFile first names the compressed archive in the working folder. It is reused
            ' for the upload list file and then as the upload loop variable.
            cBackupFile = _myTools.AppendPath(_mySettings.WorkingFolder, My.Settings.COMPRESSION_FILENAME)

            'determine which databases to backup
            retry = 1
            ' Sign-on is retried until it succeeds or BinaryExponentialBackoff returns False for
            ' the current attempt count. signon then stays Nothing and the else branch logs the
            ' failure.
            While signon Is Nothing
                signon = SignOnToAccpac(_mySettings.AccpacUser, _mySettings.AccpacClearPassword, _mySettings.AccpacLoginDB, _mySettings.AccpacVersion, False)

                If signon Is Nothing Then
                    If _myTools.BinaryExponentialBackoff(retry) = False Then
                        Exit While
                    End If
                    retry += 1
                End If
            End While

            If Not signon Is Nothing Then
                fromPath = _myTools.SharedDataPath()

                ' Every company starts as not loaded, and only a successful dump sets it to True.
                ' Dictionary.Add throws on a duplicate org ID, and the outer Catch logs that and
                ' ends the run.
                For i = 0 To orgIDs.Length - 1
                    dbLoaded.Add(orgIDs(i), False)
                Next

                'dump each database out to the backup folder
                For i = 0 To orgIDs.Length - 1
                    If signon.DumpCompany(_mySettings.DumpFolder, orgIDs(i), GetFastDbLoadCredentials(orgIDs(i))) Then
                        dbLoaded(orgIDs(i)) = True
                    End If

                    ' A cancel here leaves the remaining companies undumped and skips everything
                    ' that follows.
                    If _myTools.CancelButtonPressed() Then
                        Exit Sub
                    End If
                Next

                ' The session is only needed for the dumps, so it is ended before the file copying
                ' and uploads.
                signon.SignMeOff()

                'copy the shared folder
                If _mySettings.BackupSharedFolder Then
                    _myTools.LogIt(My.Resources.MSG_BACKUP_SHARED_FOLDER_STARTED, EventLogEntryType.Information)
                    ' Any earlier copy of the shared data in the dump folder is removed first, so
                    ' the copy starts from an empty destination.
                    destination = _myTools.AppendPath(_mySettings.DumpFolder, My.Settings.SHARED_FOLDER)

                    'remove the shared data directory if it is already there
                    DeleteDirectory(destination)

                    If _myTools.CancelButtonPressed() Then
                        Exit Sub
                    End If

                    'copy the shared folject
                    _myTools.CopyFiles(fromPath, destination, False, True)

                    ' The shared data root is copied first. Then each entry of SharedFolders is
                    ' copied from the same subpath under the shared data path. For example, an
                    ' entry "ABC" goes from SharedDataPath joined with "ABC" to the dump folder's
                    ' SHARED_FOLDER joined with "ABC".
                    For i = 0 To sharedFolder.Length - 1
                        If _myTools.CancelButtonPressed() Then
                            Exit Sub
                        End If
                        destination = _myTools.AppendPath(_mySettings.DumpFolder, My.Settings.SHARED_FOLDER, sharedFolder(i))
                        _myTools.CopyFiles(_myTools.AppendPath(fromPath, sharedFolder(i)), destination, True, True)
                    Next

                    _myTools.LogIt(My.Resources.MSG_BACKUP_SHARED_FOLDER_COMPLETED, EventLogEntryType.Information)
                End If

                ' SQL backups are written into the dump folder, so they become part of the
                ' compressed archive. They are made whether or not FTP is enabled.
                For Each nextDB As MSSQLDatabase In _mySettings.MSSQLDatabaseSettings
                    _myTools.BackupSQLDatabase(_mySettings.DumpFolder, nextDB)
                Next

                If _mySettings.FtpFiles Then
                    ' Compression writes into the working folder, which was cleared at the start.
                    ' Its output files are therefore the only files the listing below picks up.
                    If Not _myTools.CompressFolder(_mySettings.DumpFolder, cBackupFile, GetCompressionFileSize()) Then
                        Exit Sub
                    End If

                    'get a list of all the files in the working directory up
                    Dim directoryInfo As New DirectoryInfo(_mySettings.WorkingFolder)

                    'retreive a directory lising
                    lstFileInfo = directoryInfo.GetFiles("*.*").OrderBy(Function(f) f.Name, StringComparer.Ordinal).ToArray()

                    ' Ordinal name order gives a fixed upload order that does not depend on the
                    ' culture.
                    lstFailedFiles.Clear()

                    'Now Put all the files that need to be uploaded into a file
                    cBackupFile = _myTools.AppendPath(_mySettings.WorkingFolder, My.Settings.UPLOAD_FILENAME)
                    If File.Exists(cBackupFile) Then
                        File.Delete(cBackupFile)
                    End If
                    Dim oStreamWriter As StreamWriter
                    ' The file was deleted just above, so Append mode simply creates it afresh.
                    Dim oFileStream As New FileStream(cBackupFile, FileMode.Append, FileAccess.Write)
                    oStreamWriter = New StreamWriter(oFileStream)
                    For Each oFileInfo As FileInfo In lstFileInfo
                        oStreamWriter.WriteLine(oFileInfo.Name)
                        uploadFileList.Add(oFileInfo.Name)
                    Next
                    oStreamWriter.Close()
                    oFileStream.Close()

                    ' The count is checked before the list file's own name is added, so an empty
                    ' listing still aborts the run.
                    If uploadFileList.Count <= 0 Then
                        _myTools.LogIt(My.Resources.ERROR_RESTORE_NOTHING_UPLOAD, EventLogEntryType.Error)
                        Exit Sub
                    End If

                    ' The list file goes last, so it is uploaded only after every file it names.
                    uploadFileList.Add(My.Settings.UPLOAD_FILENAME)

                    ' The run ends before any upload unless this delete succeeds, and ErrorEvents
                    ' is set so the failure is flagged.
                    If Not RetryDeleteFile(My.Settings.UPLOAD_FILENAME) Then
                        _myTools.ErrorEvents = True
                        Exit Sub
                    End If

                    stopFtpTransfer = False
                    'Transfer the files down
                    For Each cBackupFile In uploadFileList
                        If Not stopFtpTransfer Then
                            If Not _myTools.Upload(_myTools.AppendPath(_mySettings.WorkingFolder, cBackupFile), cBackupFile, False) Then
                                'if the file exists, do not retry, queue it up for the next time
                                If Not File.Exists(_myTools.AppendPath(_mySettings.WorkingFolder, cBackupFile)) Then
                                    Exit Sub
                                End If
                                retryInt = 1
                                While Not stopFtpTransfer
                                    If _myTools.BinaryExponentialBackoff(retryInt) Then
                                        If _myTools.Upload(_myTools.AppendPath(_mySettings.WorkingFolder, cBackupFile), cBackupFile, False) = True Then
                                            Exit While
                                        End If
                                        retryInt += 1
                                        If _myTools.CancelButtonPressed() Then
                                            Exit Sub
                                        End If
                                    Else
                                        ' Once the backoff gives up, stopFtpTransfer makes every
                                        ' later file go straight into lstFailedFiles without an
                                        ' attempt. For example, with three files where the second
                                        ' gives up, the second and third are both reported.
                                        lstFailedFiles.Add(cBackupFile)
                                        stopFtpTransfer = True
                                    End If
                                End While
                            End If

                            If _myTools.CancelButtonPressed() Then
                                Exit Sub
                            End If
                        Else
                            lstFailedFiles.Add(cBackupFile)
                        End If
                    Next

                    ' Any failed file stops the run here, so the integrity check and archive
                    ' clean-up do not happen after a partial upload.
                    If lstFailedFiles.Count > 0 Then
                        _myTools.LogIt(My.Resources.ERROR_FTP_UPLOAD_FILES_FAILED, EventLogEntryType.Error)
                        For Each cFileName As String In lstFailedFiles
                            _myTools.LogIt("    " + cFileName, EventLogEntryType.Error)
                        Next
                        _myTools.LogIt(My.Resources.MSG_PROCESS_TERMINATED, EventLogEntryType.Information)
                        Exit Sub
                    End If

                End If
            Else
                ' With no sign-on, dbLoaded stays empty, so CheckDataIntegrity still treats every
                ' company as loaded.
                _myTools.LogIt(String.Format(My.Resources.ERROR_ACCPAC_SIGNON_FAILED, _mySettings.AccpacLoginDB), EventLogEntryType.Error)
            End If

            'check the integrity of the database(s)
            CheckDataIntegrity(dbLoaded)

            'remove all but the most recent backup from the archive folder
            RemoveArchiveDirectories()
            RemoveIntegrityCheckFiles()
            LogArchiveContents()

            stpw.Stop()

            _myTools.LogIt(String.Format(My.Resources.LOG_BANNER, _mySettings.Mode, My.Resources.COMPLETED, Environment.MachineName) + " " + String.Format(My.Resources.MSG_TOTAL_TIME, _myTools.ElapsedTime(stpw)), EventLogEntryType.Information)

        Catch ex As Exception
            ' The caught message is logged with the elapsed time. The completion banner is never
            ' written for a failed run.
            stpw.Stop()

            _myTools.LogIt(ex.Message + " " + String.Format(My.Resources.MSG_TOTAL_TIME, _myTools.ElapsedTime(stpw)), EventLogEntryType.Error)
        Finally
            If Not _meter Is Nothing Then
                _meter.Close()
                _meter = Nothing
            End If

            If Not signon Is Nothing Then
                signon.SignMeOff()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Counts lines whose trimmed text begins with "E:" as errors and "W:" as warnings. For
    ''' example, "  E: x", "W: y" and "E: z" log 1 warning and 2 errors. A zero count logs nothing,
    ''' and a missing or unreadable file is silently ignored.
    ''' </summary>
    Private Sub LogIntegrityErrors(ByVal sFile As String)
        Dim readErrorLog As StreamReader = Nothing
        Dim sLine As String
        Dim errorCount As Integer = 0
        Dim warningCount As Integer = 0

        Try

            readErrorLog = New StreamReader(sFile)

            While readErrorLog.Peek <> -1
                sLine = readErrorLog.ReadLine()
                If sLine.Trim Like "E:*" Then
                    errorCount += 1
                ElseIf sLine.Trim Like "W:*" Then
                    warningCount += 1
                End If
            End While

            If warningCount > 0 Then
                _myTools.LogIt("    " + String.Format(My.Resources.MSG_LOG_INTEGRITY_WARNINGS, warningCount), EventLogEntryType.Information)
            End If

            If errorCount > 0 Then
                _myTools.LogIt("    " + String.Format(My.Resources.MSG_LOG_INTEGRITY_ERRORS, errorCount), EventLogEntryType.Information)
            End If

        Catch ex As Exception
            'do nothing
        Finally
            If Not readErrorLog Is Nothing Then
                readErrorLog.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reports the totals the fast check placed in testResults, using the same messages as the
    ''' file-based overload. The ByRef argument is only read.
    ''' </summary>
    Private Sub LogIntegrityErrors(ByRef testResults As LansaTra.DBTestLib.TestResults)
        Dim totalErrorsAdded As Integer = testResults.totalErrors
        Dim totalWarningsAdded As Integer = testResults.totalWarnings

        If totalWarningsAdded > 0 Then
            _myTools.LogIt("    " + String.Format(My.Resources.MSG_LOG_INTEGRITY_WARNINGS, totalWarningsAdded), EventLogEntryType.Information)
        End If

        If totalErrorsAdded > 0 Then
            _myTools.LogIt("    " + String.Format(My.Resources.MSG_LOG_INTEGRITY_ERRORS, totalErrorsAdded), EventLogEntryType.Information)
        End If

    End Sub

    ''' <summary>
    ''' Companies come from CheckOrgIDs rather than OrgIDs. A company is skipped only when it has an
    ''' entry in dbLoaded and its dump failed. A company that was never dumped in this run is still
    ''' checked.
    ''' </summary>
    Private Sub CheckDataIntegrity(ByRef dbLoaded As Dictionary(Of String, Boolean))
        Dim bLoaded As Boolean
        Dim j As Integer
        Dim orgIDs() As String

        If Not _mySettings.IntegrityCheck Then
            Exit Sub
        End If

        If _myTools.CancelButtonPressed() Then
            Exit Sub
        End If

        'verify that the files exist on the destination, if not, create them
        If _mySettings.IntegrityLogPath <> "" Then
            If Not Directory.Exists(_mySettings.IntegrityLogPath) Then
                If Not _myTools.CreateFolder(_mySettings.IntegrityLogPath, True) Then
                    ' If the log folder cannot be created, no company is checked.
                    Exit Sub
                End If
            End If
        End If

        orgIDs = _mySettings.CheckOrgIDs

        For j = 0 To orgIDs.Length - 1
            If dbLoaded.ContainsKey(orgIDs(j)) Then
                bLoaded = dbLoaded(orgIDs(j))
            Else
                ' Companies missing from the dictionary, including every company when sign-on
                ' failed in Backup, default to being checked.
                bLoaded = True
            End If

            If bLoaded Then
                Dim signon As SignOn53 = Nothing
                Dim credentials As Credentials
                Dim CheckFile As String
                Dim stpwInteg As New Stopwatch
                Dim checkAll As Boolean
                Dim testResults As LansaTra.DBTestLib.TestResults

                ' Cancel stops the check for this company and for all the companies after it.
                If _myTools.CancelButtonPressed() Then
                    Exit For
                End If

                credentials = GetFastDbCheckCredentials(orgIDs(j))
                CheckFile = _myTools.IntegrityCheckFilePath(orgIDs(j))

                checkAll = True
                testResults = New LansaTra.DBTestLib.TestResults

                ' Any older check file is removed, so only a file written by this check gets
                ' copied or attached.
                If File.Exists(CheckFile) Then
                    File.Delete(CheckFile)
                End If

                'if we are doing a restore NOT backing up the shared folder
                If _mySettings.Mode.ToUpper = My.Settings.MODE_RESTORE.ToUpper Then
                    ' A restore that did not include the shared folder runs with checkAll False.
                    ' Mode is compared without regard to case.
                    If Not _mySettings.BackupSharedFolder Then
                        checkAll = False
                    End If
                End If

                ' One branch signs on to the company itself and checks through that session. The
                ' other uses the tools' fast check with the same credentials, callback and results
                ' object.
                If LoginToAccpacToCheckIntegrity Then
                    Dim retry As Integer

                    retry = 1
                    ' signon is declared inside the loop body, so each company gets its own
                    ' sign-on and its own retry count starting at 1.
                    While signon Is Nothing
                        signon = SignOnToAccpac(_mySettings.AccpacUser, _mySettings.AccpacClearPassword, orgIDs(j), _mySettings.AccpacVersion, False)

                        If signon Is Nothing Then
                            If _myTools.BinaryExponentialBackoff(retry) = False Then
                                Exit While
                            End If
                            retry += 1
                        End If
                    End While

                    If Not signon Is Nothing Then
                        'if the menu system db is loaded, check intergrity on everything
                        If signon.CompanyOrgIDs.ContainsKey(signon.Session.CompanyID) Then
                            stpwInteg.Start()

                            _myTools.LogIt(String.Format(My.Resources.MSG_DIC_STARTED, orgIDs(j)), EventLogEntryType.Information)

                            If signon.DataIntegrity(checkAll, credentials, AddressOf FastCheckCallback, testResults) Then
                                ' On this path the counts are read back from the check file rather
                                ' than from testResults.
                                LogIntegrityErrors(CheckFile)

                                'scheme (<dbname>_DIC_<date>.log)
                                Dim finalPath As String
                                ' For example, org "ABC" yields "ABC_DIC_" followed by TodaysDate
                                ' as yyyy_MM_dd and ".log".
                                Dim oneFile As String = orgIDs(j) + "_DIC_" + Format(_mySettings.TodaysDate, "yyyy_MM_dd") + ".log"

                                stpwInteg.Stop()

                                _myTools.LogIt(String.Format(My.Resources.MSG_DIC_COMPLETED, orgIDs(j), _myTools.ElapsedTime(stpwInteg)), EventLogEntryType.Information)

                                finalPath = _myTools.AppendPath(_mySettings.WorkingFolder, oneFile)

                                'move the results into the backup folder
                                If File.Exists(CheckFile) Then
                                    If File.Exists(finalPath) Then
                                        File.Delete(finalPath)
                                    End If

                                    ' A copy is kept in the working folder alongside the backup.
                                    ' The attachment is the copy in IntegrityLogPath when one is
                                    ' set, otherwise the original check file.
                                    File.Copy(CheckFile, finalPath, True)

                                    'move the results to the final destination
                                    If Not String.IsNullOrEmpty(_mySettings.IntegrityLogPath) Then
                                        finalPath = _myTools.AppendPath(_mySettings.IntegrityLogPath, oneFile)

                                        If File.Exists(finalPath) Then
                                            File.Delete(finalPath)
                                        End If
                                        File.Copy(CheckFile, finalPath, True)

                                        _attachments.Add(finalPath)
                                    Else
                                        _attachments.Add(CheckFile)
                                    End If
                                End If

                            Else
                                stpwInteg.Stop()

                                _myTools.LogIt(String.Format(My.Resources.ERROR_DIC_FAILED, orgIDs(j), _myTools.ElapsedTime(stpwInteg)), EventLogEntryType.Error)
                            End If

                            ' The session is ended per company, so the next company's sign-on
                            ' starts fresh.
                            signon.SignMeOff()
                        Else
                            _myTools.LogIt(String.Format(My.Resources.MSG_SYSTEMDB_ICHECK_SKIPPED, orgIDs(j)), EventLogEntryType.Warning)
                            signon.SignMeOff()
                        End If
                    Else
                        ' Sign-on failure only skips this company, and the loop moves on to the
                        ' next one.
                        _myTools.LogIt(String.Format(My.Resources.ERROR_ACCPAC_SIGNON_FAILED, orgIDs(j)), EventLogEntryType.Error)
                    End If
                Else
                    stpwInteg.Start()

                    _myTools.LogIt(String.Format(My.Resources.MSG_DIC_STARTED, orgIDs(j)), EventLogEntryType.Information)

                    ' The fast check needs no sign-on and fills testResults, which supplies the
                    ' counts that are logged.
                    If _myTools.FastDataIntegrity(checkAll, credentials, AddressOf FastCheckCallback, testResults) Then
                        LogIntegrityErrors(testResults)

                        'scheme (<dbname>_DIC_<date>.log)
                        Dim finalPath As String
                        Dim oneFile As String = orgIDs(j) + "_DIC_" + Format(_mySettings.TodaysDate, "yyyy_MM_dd") + ".log"

                        stpwInteg.Stop()

                        _myTools.LogIt(String.Format(My.Resources.MSG_DIC_COMPLETED, orgIDs(j), _myTools.ElapsedTime(stpwInteg)), EventLogEntryType.Information)

                        finalPath = _myTools.AppendPath(_mySettings.WorkingFolder, oneFile)

                        'move the results into the backup folder
                        If File.Exists(CheckFile) Then
                            If File.Exists(finalPath) Then
                                File.Delete(finalPath)
                            End If
                            File.Copy(CheckFile, finalPath, True)

                            'move the results to the final destination
                            If Not String.IsNullOrEmpty(_mySettings.IntegrityLogPath) Then
                                finalPath = _myTools.AppendPath(_mySettings.IntegrityLogPath, oneFile)
                                If File.Exists(finalPath) Then
                                    File.Delete(finalPath)
                                End If
                                File.Copy(CheckFile, finalPath, True)

                                _attachments.Add(finalPath)
                            Else
                                _attachments.Add(CheckFile)
                            End If
                        End If

                    Else
                        stpwInteg.Stop()

                        _myTools.LogIt(String.Format(My.Resources.ERROR_DIC_FAILED, orgIDs(j), _myTools.ElapsedTime(stpwInteg)), EventLogEntryType.Error)
                    End If
                End If
            End If 'bLoaded
        Next

    End Sub

#End Region

End Class
