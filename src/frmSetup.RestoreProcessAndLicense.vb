' Restores a backup and runs the licensed backup or restore job. Restore either downloads a
' control file and the files it lists, or reads a local upload control file; it then unpacks the
' first listed file into the archive folder. From the dump folder it loads each configured
' organization through a SignOn53 session, copies shared folders and restores SQL Server
' databases, then cleans up and checks integrity. Process is the entry point: it resets per-run
' state, checks the license, dispatches on Mode and optionally mails the log with backoff retries.
' The Activated handler gates the form on the license, which SaveLicense and ReadLicense keep as
' XML at LicenseFilePath.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net.Mail
Imports System.Security
Imports System.Windows.Forms
Imports System.Xml.Serialization

Partial Public Class frmSetup
	Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Methods"

	'---------------------------------------------------------------------------
	Private Sub Restore()
		' Maps each org ID to whether its LoadCompany call succeeded. It stays empty when no org
		' IDs are configured, and it is passed to CheckDataIntegrity near the end.
		Dim refData As New Dictionary(Of String, Boolean)()
		Dim oStopWatch As New Stopwatch
		oStopWatch.Start()
		' Declared outside the Try so the Finally block can sign off a session left open by an
		' early Exit Sub or an exception.
		Dim oSignon53 As SignOn53 = Nothing

		Try
			If Not _mySettings.JobName.Length = 0 Then
				_myTools.LogIt(lblTaskName.Text & ": " & _mySettings.JobName, EventLogEntryType.Information)
				_myTools.LogIt(String.Empty, EventLogEntryType.Information)
			End If

			_myTools.LogIt(String.Format("{0} {1}", _mySettings.ProductName, Tools.BuildNumber), EventLogEntryType.Information)
			LogLicense()

			_myTools.LogIt(String.Format(My.Resources.LOG_BANNER, _mySettings.Mode, My.Resources.STARTED, Environment.MachineName), EventLogEntryType.Information)

			_myTools.LogIt("    " & String.Format("Restoring archive folder {0}", _mySettings.ArchiveFolder), EventLogEntryType.Information)

			' Read before the branching because the org load and shared folder steps below use
			' them whichever source branch runs.
			Dim sOrgs As String() = _mySettings.OrgIDs
			Dim sSharedFolders As String() = _mySettings.SharedFolders
			If _mySettings.FtpFiles Then
				Dim bFound As Boolean
				Dim errorFiles As List(Of String)
				' When the archive folder is the same path as the working folder it is not cleared
				' here. Any failed clear ends the restore.
				If _mySettings.WorkingFolder <> _mySettings.ArchiveFolder Then
					If Not _myTools.ClearFolder(_mySettings.ArchiveFolder, False) Then
						Exit Sub
					End If
				End If

				If Not _myTools.ClearFolder(_mySettings.DownloadFolder, True) Then
					Exit Sub
				End If

				If Not _myTools.ClearFolder(_mySettings.DumpFolder, True) Then
					Exit Sub
				End If

				Dim sControlFilename As String = String.Empty
				' DownloadControlFile fills sControlFilename by reference. A failure sets
				' ErrorEvents only when it was not a user cancel, so a cancel ends the restore
				' without flagging an error.
				If Not _myTools.DownloadControlFile(_mySettings.DownloadFolder, sControlFilename) Then
					If Not _myTools.CancelButtonPressed() Then
						_myTools.ErrorEvents = True
					End If

					Exit Sub
				End If

				Dim sControlFileSpec As String = CStr(_myTools.AppendPath(_mySettings.DownloadFolder, sControlFilename))
				' Each non-blank line of the control file is a file name to fetch. The first entry
				' is the archive that is unpacked below.
				Dim FilesToDownload As List(Of String) = GetFileNamesFromControlFile(sControlFileSpec)
				If FilesToDownload Is Nothing Then
					_myTools.LogIt(My.Resources.ERROR_PARSING_CONTROL_FILE, EventLogEntryType.Error)
					Exit Sub
				End If

				If FilesToDownload.Count <= 0 Then
					_myTools.LogIt(My.Resources.ERROR_RESTORE_NOTHING_DOWNLOADED, EventLogEntryType.Error)
					Exit Sub
				End If

				bFound = False
				errorFiles = New List(Of String)
				' After the first failed download, bFound stays True and every remaining name is
				' added to errorFiles without being tried. For example, with A, B, C where B
				' fails, errorFiles is B, C and C is never downloaded.
				For Each control_file As String In FilesToDownload
					If Not bFound Then
						If Not _myTools.DownloadWithRetry(_mySettings.DownloadFolder, control_file) Then
							If _myTools.CancelButtonPressed() Then Exit Sub
							errorFiles.Add(control_file)
							bFound = True
						End If
					Else
						errorFiles.Add(control_file)
					End If
				Next

				If errorFiles.Count > 0 Then
					_myTools.LogIt(My.Resources.ERROR_FTP_DOWNLOAD_FILES_FAILED, EventLogEntryType.Error)
					For Each control_file As String In errorFiles
						_myTools.LogIt("    " & control_file, EventLogEntryType.Information)
					Next
					_myTools.LogIt(My.Resources.MSG_PROCESS_TERMINATED, EventLogEntryType.Information)
					Exit Sub
				End If

				' Only FilesToDownload(0) is uncompressed into the archive folder. Any other
				' listed files are downloaded but not unpacked here.
				Dim sBackupFilePath As String = CStr(_myTools.AppendPath(_mySettings.DownloadFolder, FilesToDownload(0)))
				If File.Exists(sBackupFilePath) Then
					' Decompress the archive
					If Not _myTools.UncompressArchive(sBackupFilePath, _mySettings.ArchiveFolder) Then Exit Sub
				Else
					_myTools.LogIt(String.Format(My.Resources.ERROR_RESTORE_FILE_UNCOMPRESS_NOT_EXIST, sBackupFilePath), EventLogEntryType.Error)
					Exit Sub
				End If

				' Delete the downloaded files from the server, including the control file so it won't look like it was 
				' successful.
				FilesToDownload.Add(sControlFilename)
				If FilesToDownload.Count > 0 Then
					' If FtpLeaveFiles is false then delete all of the files from the FTP server.
					If Not _mySettings.FtpLeaveFiles Then
						' Uses the same stop-at-first-failure pattern as the download loop: after
						' one delete fails, the remaining names are only logged as not deleted. A
						' failed delete does not stop the restore.
						bFound = False
						errorFiles = New List(Of String)
						For Each download_file As String In FilesToDownload
							If Not bFound Then
								' Delete files
								If Not RetryDeleteFile(download_file) Then
									errorFiles.Add(download_file)
									bFound = True
								End If
							Else
								errorFiles.Add(download_file)
							End If
						Next

						If errorFiles.Count > 0 Then
							For Each file As String In errorFiles
								_myTools.LogIt(String.Format(My.Resources.MSG_FILE_NOT_DELETED_DUE_TO_FAILURE, file), EventLogEntryType.Information)
							Next
						End If
					Else
						_myTools.LogIt(My.Resources.MSG_DOWNLOADED_FILES_LEFT_ON_FTP_SERVER, EventLogEntryType.Information)
					End If
				End If
			Else
				' The local source is used only when the download folder exists and the dump
				' folder does not. Otherwise nothing is unpacked, and the existing dump folder
				' contents are restored as they are.
				If Directory.Exists(_mySettings.DownloadFolder) And Not Directory.Exists(_mySettings.DumpFolder) Then
					Dim uploadFilename As String
					' Two control file names are tried in order: first UPLOAD_FILENAME, then
					' SOXBACKUP_UPLOAD_FILENAME.
					uploadFilename = CStr(_myTools.AppendPath(_mySettings.DownloadFolder, My.Settings.UPLOAD_FILENAME))
					If Not File.Exists(uploadFilename) Then
						uploadFilename = CStr(_myTools.AppendPath(_mySettings.DownloadFolder, My.Settings.SOXBACKUP_UPLOAD_FILENAME))
						If Not File.Exists(uploadFilename) Then
							_myTools.LogIt(String.Format(My.Resources.ERROR_RESTORE_FILE_UNCOMPRESS_NOT_EXIST, My.Settings.UPLOAD_FILENAME), EventLogEntryType.Error)
							Exit Sub
						End If
					End If

					' GetFileNamesFromControlFile returns an empty list for a file with only blank
					' lines, so that case is caught by the Count check below.
					Dim FilesToDownload As List(Of String) = GetFileNamesFromControlFile(uploadFilename)
					If FilesToDownload Is Nothing Then
						_myTools.LogIt(String.Format(My.Resources.ERROR_RESTORE_FILE_UNCOMPRESS_NOT_EXIST, My.Settings.UPLOAD_FILENAME), EventLogEntryType.Error)
						Exit Sub
					End If

					If FilesToDownload.Count < 1 Then
						_myTools.LogIt(String.Format(My.Resources.ERROR_RESTORE_FILE_UNCOMPRESS_NOT_EXIST, My.Settings.UPLOAD_FILENAME), EventLogEntryType.Error)
						Exit Sub
					End If

					Dim sBackupFilePath As String = CStr(_myTools.AppendPath(_mySettings.DownloadFolder, FilesToDownload(0)))
					If File.Exists(sBackupFilePath) Then
						' Decompress the archive.
						If Not _myTools.ClearFolder(_mySettings.DumpFolder, True) Then Exit Sub
						If Not _myTools.UncompressArchive(sBackupFilePath, _mySettings.ArchiveFolder) Then Exit Sub
					Else
						_myTools.LogIt(String.Format(My.Resources.ERROR_RESTORE_FILE_UNCOMPRESS_NOT_EXIST, sBackupFilePath), EventLogEntryType.Error)
						Exit Sub
					End If
				End If
			End If

			' Checked between fetching and loading, so a cancel during download or unpacking loads
			' nothing.
			If _myTools.CancelButtonPressed() Then Exit Sub

			Dim i As Integer
			' Restore Accpac databases
			If sOrgs.Length > 0 Then
				If Directory.Exists(_mySettings.DumpFolder) Then
					' Sign-on is retried while BinaryExponentialBackoff returns True for the
					' counter 1, 2, 3 and so on. When it returns False the loop ends with
					' oSignon53 still Nothing, which is logged as an error and ends the restore.
					Dim iRetryCounter As Integer = 1

					' Sign on to Accpac.
					While oSignon53 Is Nothing
						oSignon53 = SignOnToAccpac(_mySettings.AccpacUser, _mySettings.AccpacClearPassword, _mySettings.AccpacLoginDB, _mySettings.AccpacVersion, False)

						If oSignon53 Is Nothing Then
							If Not _myTools.BinaryExponentialBackoff(iRetryCounter) Then
								' Abandon sign-on retries.
								Exit While
							End If
							iRetryCounter += 1
						End If
					End While

					If oSignon53 Is Nothing Then
						_myTools.LogIt(String.Format(My.Resources.ERROR_ACCPAC_SIGNON_FAILED, _mySettings.AccpacLoginDB), EventLogEntryType.Error)
						Exit Sub
					End If

					Dim sSharedFolderPath As String = _myTools.SharedDataPath()

					For i = 0 To sOrgs.Length - 1
						' All orgs are first marked False. A duplicate org ID makes Dictionary.Add
						' throw, and the outer Catch logs it and ends the restore.
						refData.Add(sOrgs(i), False)
					Next

					For i = 0 To sOrgs.Length - 1
						' Each org is loaded with its own credentials from
						' GetFastDbLoadCredentials. A failed load leaves its entry False, and the
						' loop moves on to the next org.
						If oSignon53.LoadCompany(_mySettings.DumpFolder, sOrgs(i), GetFastDbLoadCredentials(sOrgs(i))) Then refData(sOrgs(i)) = True
						If _myTools.CancelButtonPressed() Then Exit Sub
					Next

					oSignon53.SignMeOff()

					If _mySettings.BackupSharedFolder Then
						' This step sits inside the org branch, so with no org IDs configured the
						' shared folders are not restored even when BackupSharedFolder is set.
						Dim sSharedFolder As String = CStr(_myTools.AppendPath(_mySettings.DumpFolder, My.Settings.SHARED_FOLDER))
						If Directory.Exists(sSharedFolder) Then
							_myTools.LogIt(My.Resources.MSG_RESTORE_SHARED_FOLDER_STARTED, EventLogEntryType.Information)
							' The shared root is copied first. Then each configured subfolder is
							' copied from DumpFolder\SHARED_FOLDER\name to the same name under the
							' shared data path.
							_myTools.CopySharedFolderRoot(sSharedFolder, sSharedFolderPath, False)

							If _myTools.CancelButtonPressed() Then Exit Sub
							For i = 0 To sSharedFolders.Length - 1
								sSharedFolder = CStr(_myTools.AppendPath(_mySettings.DumpFolder, My.Settings.SHARED_FOLDER, sSharedFolders(i)))
								' The SITE folder, matched case-insensitively, is copied file by
								' file so that some files can be excluded. The ORGS_TABLE_NAME
								' file is copied only when RestoreOrgsTable is set, every .BIN
								' file is skipped, and subfolders are copied whole.
								If sSharedFolders(i).ToUpper() = "SITE" Then
									Dim sDestinationPath As String = CStr(_myTools.AppendPath(sSharedFolderPath, sSharedFolders(i)))
									_myTools.LogIt("    " & String.Format(My.Resources.MSG_COPY_FILES_STARTED, sSharedFolder, sDestinationPath), EventLogEntryType.Information)

									Dim di As New DirectoryInfo(sSharedFolder)
									For Each file As FileInfo In di.GetFiles("*.*")
										' The file name is upper-cased before the comparison, so
										' it matches only if ORGS_TABLE_NAME is stored in upper
										' case.
										If file.Name.ToUpper() = My.Settings.ORGS_TABLE_NAME Then
											If _mySettings.RestoreOrgsTable Then
												_myTools.CopyFile(file.FullName, sDestinationPath, file.Name)
											Else
												_myTools.LogIt("        " & String.Format(My.Resources.MSG_COPY_FILE_EXCLUDED, file.Name), EventLogEntryType.Information)
											End If
										ElseIf file.Extension.ToUpper() = ".BIN" Then
											_myTools.LogIt("        " & String.Format(My.Resources.MSG_COPY_FILE_EXCLUDED, file.Name), EventLogEntryType.Information)
										Else
											_myTools.CopyFile(file.FullName, sDestinationPath, file.Name)
										End If

										If _myTools.CancelButtonPressed() Then Exit Sub
									Next file

									Dim directories As DirectoryInfo() = di.GetDirectories()
									If directories.Length > 0 Then
										For Each directory As DirectoryInfo In directories
											Dim end_destinationFolder As String = CStr(_myTools.AppendPath(sDestinationPath, directory.Name))
											_myTools.CopyFiles(directory.FullName, end_destinationFolder, True, True)
											If _myTools.CancelButtonPressed() Then Exit Sub
										Next
									End If

									_myTools.LogIt("    " & String.Format(My.Resources.MSG_COPY_FILES_COMPLETED, sSharedFolder, sDestinationPath), EventLogEntryType.Information)
								Else
									_myTools.CopyFiles(sSharedFolder, CStr(_myTools.AppendPath(sSharedFolderPath, sSharedFolders(i))), True, True)
								End If
							Next i
							_myTools.LogIt(My.Resources.MSG_RESTORE_SHARED_FOLDER_COMPLETED, EventLogEntryType.Information)
						End If
					End If
				Else
					_myTools.LogIt(String.Format(My.Resources.ERROR_FOLDER_NOT_EXIST, _mySettings.Mode, _mySettings.DumpFolder), EventLogEntryType.Error)
					Exit Sub
				End If
			End If

			' Restore SQL Server databases
			For Each sql As MSSQLDatabase In _mySettings.MSSQLDatabaseSettings
				' Every configured SQL Server database is restored from the same dump folder,
				' whether or not any org load ran.
				_myTools.RestoreSQLDatabase(_mySettings.DumpFolder, sql)
			Next

			' With KeepDownloadFiles False the whole download folder is removed. Otherwise only
			' the dump folder is removed and the downloaded files are kept.
			If _mySettings.KeepDownloadFiles = False Then
				' Remove the download directory.
				Me.DeleteDirectory(_mySettings.DownloadFolder)
			Else
				' Only remove the dump directory.
				Me.DeleteDirectory(_mySettings.DumpFolder)
			End If

			' Receives the per-org load results. When no orgs were loaded it gets an empty
			' dictionary.
			CheckDataIntegrity(refData)

			RemoveArchiveDirectories()
			RemoveIntegrityCheckFiles()

			LogArchiveContents()

			oStopWatch.Stop()
			_myTools.LogIt(String.Format(My.Resources.LOG_BANNER, _mySettings.Mode, My.Resources.COMPLETED, Environment.MachineName) & " " & String.Format(My.Resources.MSG_TOTAL_TIME, _myTools.ElapsedTime(oStopWatch)), EventLogEntryType.Information)

		Catch ex As Exception
			' Any exception ends the restore, logging its message and the elapsed time as an
			' error. The cleanup and integrity steps after the failing step do not run.
			oStopWatch.Stop()
			_myTools.LogIt(ex.Message & " " & String.Format(My.Resources.MSG_TOTAL_TIME, _myTools.ElapsedTime(oStopWatch)), EventLogEntryType.Error)
		Finally
			' Runs on every exit path, including each early Exit Sub, so the meter form is closed
			' and released.
			If _meter IsNot Nothing Then
				_meter.Close()
				_meter = Nothing
			End If

			If oSignon53 IsNot Nothing Then oSignon53.SignMeOff()
		End Try
	End Sub

	'---------------------------------------------------------------------------
	Private Function GetFileNamesFromControlFile(ByVal sControlFile As String) As List(Of String)
		' Reads the file line by line, trims each line and keeps the non-empty ones in file order.
		' It never returns Nothing; a missing or unreadable file throws to the caller.
		Dim controlFilenames As New List(Of String)

		Using sr As New StreamReader(sControlFile)
			Dim controlFileEntry As String = sr.ReadLine
			Do While Not (controlFileEntry Is Nothing)
				controlFileEntry = controlFileEntry.Trim()

				If controlFileEntry.Length > 0 Then controlFilenames.Add(controlFileEntry)
				controlFileEntry = sr.ReadLine
			Loop
			sr.Close()
		End Using

		Return controlFilenames
	End Function

	'---------------------------------------------------------------------------
	Private Function RetryDeleteFile(myFile As String)
		' Makes one immediate attempt, then retries while BinaryExponentialBackoff allows it for
		' counters 1, 2, 3 and so on. It returns True on the first success, and False when backoff
		' gives up or the user cancels.
		If _myTools.DeleteFile(myFile, EventLogEntryType.Information) Then Return True

		Dim iRetryCounter As Integer = 1

		While _myTools.BinaryExponentialBackoff(iRetryCounter)
			If _myTools.DeleteFile(myFile, EventLogEntryType.Information) Then
				' Success deleting file.
				Return True
			End If

			iRetryCounter += 1
			If _myTools.CancelButtonPressed() Then Return False
		End While

		' No more delete retries.
		Return False
	End Function

	''' <summary>
	''' Begin the backup or restore process.
	''' </summary>
	Private Sub Process()
		' Per-run state is reset before settings are read: the cancel flag, the log, and the
		' attachment list that SendMailLog receives later.
		_mySettings.Canceled = False
		_myTools.LogClear()
		_attachments = New List(Of String)
		If Not GetSettings() Then Exit Sub

		' With an invalid license no backup or restore runs. When a mail server is set and
		' EmailToYourCompanyDotCom returns False, the log is mailed with no session and no
		' attachments; when it returns True, only a log line naming YourCompanyEmail is written.
		If Not LicenseValid() Then
			If Not String.IsNullOrWhiteSpace(_mySettings.MailServer) Then
				If Not EmailToYourCompanyDotCom(_mySettings.MailTo) Then
					_myTools.SendMailLog(Nothing, Nothing)
				Else
					_myTools.LogIt($"{YourCompanyEmail} is not a valid email address.", EventLogEntryType.Information)
				End If
			Else
				_myTools.LogIt(String.Format(My.Resources.ERROR_BLANK, My.Resources.MAIL_SERVER_LABEL), EventLogEntryType.Information)
			End If
			Exit Sub
		End If

		TabConfig.SelectTab(TabLog)
		TabConfig.Refresh()

		' Cleared here so that both flags reflect only this run.
		_myTools.NoteEvents = False
		_myTools.ErrorEvents = False
		Try
			' Mode is matched case-insensitively against the two configured mode names. An unknown
			' mode is logged and nothing runs.
			Select Case _mySettings.Mode.ToUpper()
				Case My.Settings.MODE_BACKUP.ToUpper()
					Backup()
				Case My.Settings.MODE_RESTORE.ToUpper()
					Restore()
				Case Else
					_myTools.LogIt(String.Format(My.Resources.ERROR_MODE_INVALID, _mySettings.ProductName, _mySettings.Mode), EventLogEntryType.Error)
			End Select
		Catch ex As Exception
			_myTools.LogIt(ex.Message, EventLogEntryType.Error)
		End Try

		If _mySettings.Canceled Then
			_myTools.LogIt(String.Format(My.Resources.MSG_CANCELED_BY_USER, _mySettings.ProductName, _mySettings.Mode), EventLogEntryType.Error)
		End If

		' The working folder is cleared after every dispatch, whether it succeeded, failed or was
		' canceled.
		_myTools.ClearFolder(_mySettings.WorkingFolder, True)

		If _mySettings.MailSendLog Then
			If Not String.IsNullOrWhiteSpace(_mySettings.MailServer) Then
				If Not EmailToYourCompanyDotCom(_mySettings.MailTo) Then
					' A SignOn53 session is opened for the mail step, with True as the last
					' argument, and passed to SendMailLog. It may be Nothing, so it is signed off
					' only when it is not.
					Dim oSignon53 As SignOn53 = SignOnToAccpac(_mySettings.AccpacUser, _mySettings.AccpacClearPassword, _mySettings.AccpacLoginDB, _mySettings.AccpacVersion, True)

					If Not _myTools.SendMailLog(oSignon53, _attachments) Then
						Dim iCounter = 1

						' The send is retried while BinaryExponentialBackoff allows it, with the
						' counter starting at 1. A user cancel leaves the Sub at once.
						While _myTools.BinaryExponentialBackoff(iCounter)
							If _myTools.SendMailLog(oSignon53, _attachments) Then Exit While

							iCounter += 1
							If _myTools.CancelButtonPressed() Then Exit Sub
						End While
					End If
					If Not oSignon53 Is Nothing Then oSignon53.SignMeOff()
				Else
					_myTools.LogIt($"{YourCompanyEmail} is not a valid email address.", EventLogEntryType.Information)
				End If
			Else
				_myTools.LogIt(String.Format(My.Resources.ERROR_BLANK, My.Resources.MAIL_SERVER_LABEL), EventLogEntryType.Information)
			End If
		End If
	End Sub

	'---------------------------------------------------------------------------
	Private Sub frmSetup_Activated(sender As Object, e As EventArgs) Handles Me.Activated
		' _bDisplayed makes the license checks and UpdateForm run only on the first activation.
		' Later activations only bring the meter form forward.
		If Not _bDisplayed Then
			_bDisplayed = True

			_licenseInformation = ReadLicense()
			' License prompts appear only when Interactive() is True. Otherwise the license that
			' was read is used as it is.
			If Interactive() Then
				' Shows the License dialog until the license is active. Cancel ends the
				' application; after OK the license is saved and the loop ends, and a failed save
				' also ends the application.
				While Not _licenseInformation.Active()
					Dim frm As New License(_licenseInformation, _mySettings.ProductName, _mySettings.ProductTitle, _mySettings.UrlLatestFeatures)
					If frm.ShowDialog(Owner) = DialogResult.Cancel Then End

					If SaveLicense() Then Exit While
					End
				End While

				Dim daysToExpire = 0
				' If the license has already expired, the user must renew through
				' ExpiredLicensePrompt until Expired(0) is False. Answering No, cancelling or a
				' failed save ends the application.
				If _licenseInformation.Expired(0) Then
					While _licenseInformation.Expired(0)
						If ExpiredLicensePrompt() = MsgBoxResult.Yes Then
							If Not SaveLicense() Then End
						Else
							End
						End If
					End While
				Else
					' Expired is checked against LicenseGracePeriod and also fills daysToExpire.
					' If Expired(0) has become True, the expired prompt is used. Otherwise the
					' user may renew, or answer No to leave the loop and keep the current license.
					While _licenseInformation.Expired(LicenseGracePeriod, daysToExpire)
						' The license has expired.
						If _licenseInformation.Expired(0) Then
							If ExpiredLicensePrompt() = MsgBoxResult.Yes Then
								If Not SaveLicense() Then End
							Else
								End
							End If
						Else
							If ExpiringLicensePrompt(daysToExpire) = MsgBoxResult.Yes Then
								If Not SaveLicense() Then End
							Else
								Exit While
							End If
						End If
					End While
				End If
			End If

			UpdateForm()
		Else
			' If we got re-activated, and we have not completed processing, bring the meter into focus.
			If Not Application.OpenForms.Item("Meter") Is Nothing Then
				Application.OpenForms.Item("Meter").BringToFront()
				Application.OpenForms.Item("Meter").Focus() ' Set focus to the form
			End If
		End If
	End Sub

	'---------------------------------------------------------------------------
	Private Function LicenseFilePath() As String
		' The path is LICENSE_FILE inside the CommonApplicationData folder built from
		' Application.CompanyName and Application.ProductName.
		Dim osItems As New CommonApplicationData(Application.CompanyName, Application.ProductName)

		Return CStr(_myTools.AppendPath(osItems.ApplicationFolderPath, My.Settings.LICENSE_FILE))
	End Function

	'---------------------------------------------------------------------------
	Private Function SaveLicense() As Boolean
		' Serializes a LicenseFile as XML to LicenseFilePath. Any error is shown in a message box
		' and reported as False, and the writer is closed in Finally in both cases.
		Dim tw As StreamWriter = Nothing
		Try
			tw = New StreamWriter(LicenseFilePath())
			Dim myLicense As New LicenseFile
			Dim mySerializer As New XmlSerializer(myLicense.GetType)

			' When ActiveNewMethod is True, only the key is written and Licensee is left Nothing.
			If _licenseInformation.ActiveNewMethod() Then
				myLicense.Licensee = Nothing
			Else
				myLicense.Licensee = _licenseInformation.Licensee
			End If
			myLicense.LicenseKey = _licenseInformation.LicenseKey

			mySerializer.Serialize(tw, myLicense)
		Catch ex As Exception
			MsgBox(String.Format(My.Resources.ERROR_SAVE_LICENSE, _mySettings.ProductName, ex.Message), MsgBoxStyle.Exclamation)
			Return False
		Finally
			If Not tw Is Nothing Then tw.Close()
		End Try

		Return True
	End Function

	'---------------------------------------------------------------------------
	Private Function ReadLicense() As LicenseInformation
		' A missing file and a file that fails to deserialize both give a fresh
		' LicenseInformation. The Activated handler then judges it through Active().
		Dim info As New LicenseInformation
		If File.Exists(LicenseFilePath) Then
			Dim license As New LicenseFile
			' The reader is opened before the Try, so an error while opening escapes ReadLicense.
			' Once it is open, it is closed in Finally.
			Dim xrdFIFO As New StreamReader(LicenseFilePath)
			Dim x As New XmlSerializer(license.GetType)

			Try
				license = CType(x.Deserialize(xrdFIFO), LicenseFile)
				info.Licensee = license.Licensee
				info.LicenseKey = license.LicenseKey
			Catch ex As Exception
				info = New LicenseInformation
			Finally
				xrdFIFO.Close()
			End Try
		End If

		Return info
	End Function

	'---------------------------------------------------------------------------
	Private Function ExpiredLicensePrompt() As MsgBoxResult
		' Yes opens the License dialog, and the result stays Yes only if that dialog is not
		' cancelled. The caller then saves the license and checks expiry again.
		Dim rtn As MsgBoxResult = MsgBox(String.Format(My.Resources.MSG_LICENSE_EXPIRED, _mySettings.ProductName), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _mySettings.ProductName)

		If rtn = MsgBoxResult.No Then
			Return rtn
		Else
			Dim frm As New License(_licenseInformation, _mySettings.ProductName, _mySettings.ProductTitle, _mySettings.UrlLatestFeatures)
			If frm.ShowDialog(Owner) = DialogResult.Cancel Then Return MsgBoxResult.No
		End If

		Return MsgBoxResult.Yes
	End Function

	'---------------------------------------------------------------------------
	Private Function ExpiringLicensePrompt(iDaysToExpire As Integer) As MsgBoxResult
		Dim sMessage As String
		' Chooses the message by days left: 0 gives the expires-today text, 1 the one-day text,
		' and any other value, such as 7, the about-to-expire text with 7 filled in.
		Select Case iDaysToExpire
			Case 0
				sMessage = String.Format(My.Resources.MSG_LICENSE_EXPIRES_TODAY, _mySettings.ProductName)
			Case 1
				sMessage = String.Format(My.Resources.MSG_LICENSE_EXPIRES_IN_ONE_DAY, _mySettings.ProductName, iDaysToExpire)
			Case Else
				sMessage = String.Format(My.Resources.MSG_LICENSE_ABOUT_TO_EXPIRE, _mySettings.ProductName, iDaysToExpire)
		End Select

		Dim rtnValue As MsgBoxResult = MsgBox(sMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _mySettings.ProductName)
		If rtnValue = MsgBoxResult.No Then
			Return rtnValue
		Else
			Dim frm As New License(_licenseInformation, _mySettings.ProductName, _mySettings.ProductTitle, _mySettings.UrlLatestFeatures)
			If frm.ShowDialog(Owner) = DialogResult.Cancel Then Return MsgBoxResult.No
		End If

		Return MsgBoxResult.Yes
	End Function

#End Region

End Class
