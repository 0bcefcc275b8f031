Imports System.Globalization
Imports System.IO
Imports System.Xml.Serialization
Imports LansaTra.DBToolsLib

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

#Region "Controls"

    ' --- Days to keep integrity check logs

#End Region

#Region "Class variables"

    ''' <summary>
    ''' This default instance is what the settings readers log through before any settings exist. It
    ''' is replaced once settings are loaded.
    ''' </summary>
    Private _myTools As New Tools
    Private _nonNumberEntered As Boolean = False
    Private _bDisplayed As Boolean = False

#End Region

#Region "Form variables"

    Private _bAccpacApiLoaded As Boolean = False
    Private _dFastDbLoadCredentials As New Dictionary(Of String, Credentials)
    Private _dFastDbCheckCredentials As New Dictionary(Of String, Credentials)
    Private _dMssqlDatabases As New Dictionary(Of String, MSSQLDatabase)
    Private ReadOnly _orgInfo As New Dictionary(Of String, OrgInfo)

#End Region

#Region "Form event handling"

    Public Sub New()

        ' --- Initializes the components ----------------------------------------------------------------------

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' --- Sets the fixed options --------------------------------------------------------------------------

        ' --- Backup/Restore Mode
        cboMyMode.Items.Clear()
        ' Mode strings come from My.Settings. Comparisons elsewhere are done in upper case, so
        ' letter case here does not matter.
        cboMyMode.Items.Add(My.Settings.MODE_BACKUP)
        cboMyMode.Items.Add(My.Settings.MODE_RESTORE)

        ' --- Hide buttons if the OS is Windows XP/2003 which cannot run task scheduler
        btnCreateScheduledTask.Visible = Environment.OSVersion.Version.Major >= 6
        btnStartTaskScheduler.Visible = Environment.OSVersion.Version.Major >= 6

        ' --- The form appearance and action depends on how it has been called --------------------------------------------------------

        ' --- The form name for process owner
        Text = Application.ProductName

        ' GetCommandLineArgs includes the executable path at index 0, so a length of 2 means
        ' exactly one argument, the settings file. No arguments, or more than one, opens the form
        ' in interactive mode.
        Select Case Environment.GetCommandLineArgs.Length

            Case 2

                ' --- Read settings from an xml file passed as parameter by another program ---

                ' --- Read settings from the XML file passed as a command line parameter
                _mySettings = ReadStartupSettings()
                ' When the startup file is missing, unreadable or has an unknown mode, the process
                ' ends right here with End and the form is never shown. The first two cases are
                ' logged to the event log, but an unknown mode is not.
                If _mySettings IsNot Nothing Then
                    _myTools = New Tools(_mySettings, txtLog)
                Else
                    ' --- Exit the program
                    End
                End If

            Case Else

                ' --- The form is run in normal mode --------------

                ' --- Unless it was started with a command line argument of a file containing the settings to be executed,
                '     the application is meant to view and change the settings.

                ' --- Get the orgs list (required when creating a new settings file)
                LoadOrgs()

                ' --- Settings names
                If My.Settings.LAST_XML_FILE = String.Empty Then
                    ' With no remembered file, the default name is placed in the user's Documents
                    ' folder.
                    txtSettingsFile.Text = CStr(_myTools.AppendPath(Environment.GetFolderPath(Environment.SpecialFolder.Personal), My.Settings.DEFAULT_SETTINGS_XML_FILE))
                Else
                    txtSettingsFile.Text = My.Settings.LAST_XML_FILE
                End If

                ' --- Read the settings
                _mySettings = ReadSettings()
                ' Rebuilt here in interactive mode too, so logging goes to txtLog with the
                ' settings just read.
                _myTools = New Tools(_mySettings, txtLog)

        End Select

        ' --- Log level
        cboLogLevel.Items.Clear()
        cboLogLevel.Items.Add(My.Settings.LOG_LEVEL_DETAIL)
        cboLogLevel.Items.Add(My.Settings.LOG_LEVEL_SUMMARY)

        ' --- Mail server label
        lblSmtpServer.Text = My.Resources.MAIL_SERVER_LABEL

        ' --- Data format
        cboFormat.Items.Clear()
        ' The items are enum values, which the add handler parses back from the combo text.
        cboFormat.Items.Add(Dataset.DataFormat.CRLF)
        cboFormat.Items.Add(Dataset.DataFormat.Standard)

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' --- Close the form
        Close()
    End Sub

#End Region

#Region "Misc"

    Private Function ReadStartupSettings() As FastDatabaseManagementSettings

        Dim returnSettings As New FastDatabaseManagementSettings

        ' --- The form was passed the name of an XML file to read the settings ---

        ' --- Get the settings file name
        Dim settingsFileName As String = CStr(Environment.GetCommandLineArgs.GetValue(1))

        ' File.Exists also returns False for an empty path or one the process cannot access, and
        ' that case is logged as a missing file.
        If File.Exists(settingsFileName) Then

            ' --- The file exists

            ' --- Parse the XML file to get the data
            Try

                Using reader As StreamReader = New StreamReader(settingsFileName)
                    ' The serializer is built from the runtime type of the fresh instance,
                    ' FastDatabaseManagementSettings.
                    Dim x As XmlSerializer = New XmlSerializer(returnSettings.GetType)
                    returnSettings = CType(x.Deserialize(reader), FastDatabaseManagementSettings)
                    ' These three lists are assigned before the mode is checked, so they hold the
                    ' file's values even when the mode is rejected.
                    FastDbLoadCredentials = returnSettings.FastDBLoadSettings
                    FastDbCheckCredentials = returnSettings.FastDBCheckSettings
                    MssqlServerDatabases = returnSettings.MSSQLDatabaseSettings

                    ' --- Not needed here
                    returnSettings.Setup = False

                    ' --- Clear the changed flags
                    returnSettings.ClearChanged()

                    ' --- Backup or restore
                    Select Case returnSettings.Mode.ToUpper
                        ' The mode is compared in upper case, so a file can store it in any letter
                        ' case. A missing Mode makes ToUpper throw, and the Catch below logs that
                        ' as an invalid settings file.
                        Case My.Settings.MODE_BACKUP.ToUpper, My.Settings.MODE_RESTORE.ToUpper

                            ' --- Set the correct value for the settings file name
                            txtSettingsFile.Text = settingsFileName

                            ' Returning from inside the Using still disposes the reader.
                            Return returnSettings

                        Case Else
                            Return Nothing

                    End Select

                End Using

            Catch ex As Exception
                ' --- An error occurred, log the error in the event log
                _myTools.WriteToEventLog(String.Format(My.Resources.ERROR_SETTINGS_FILE_INVALID, settingsFileName, lblSettingsFile.Text), Application.ProductName, EventLogEntryType.Error, "Application")
            End Try

        Else
            ' --- File does not exist
            _myTools.WriteToEventLog(String.Format(My.Resources.ERROR_SETTINGS_FILE_NOT_EXIST, settingsFileName, txtSettingsFile.Text), Application.ProductName, EventLogEntryType.Error, "Application")
        End If

        ' Reached after a logged exception or a missing file.
        Return Nothing

    End Function

    ''' <summary>
    ''' Never returns Nothing: a missing or unparsable file gives a fresh default object. An unknown
    ''' mode also gives a fresh object, dropping everything read except the lists already assigned.
    ''' </summary>
    Private Function ReadSettings() As FastDatabaseManagementSettings

        ' --- Read the settings from an existing file ---

        Dim returnSettings As New FastDatabaseManagementSettings

        If File.Exists(txtSettingsFile.Text) Then

            Try

                Using reader As StreamReader = New StreamReader(txtSettingsFile.Text)
                    Dim x As XmlSerializer = New XmlSerializer(returnSettings.GetType)
                    returnSettings = CType(x.Deserialize(reader), FastDatabaseManagementSettings)
                    FastDbLoadCredentials = returnSettings.FastDBLoadSettings
                    FastDbCheckCredentials = returnSettings.FastDBCheckSettings
                    MssqlServerDatabases = returnSettings.MSSQLDatabaseSettings

                    ' --- Clear the changed flags
                    returnSettings.ClearChanged()

                    ' --- Backup or restore
                    Select Case returnSettings.Mode.ToUpper
                        Case My.Settings.MODE_BACKUP.ToUpper, My.Settings.MODE_RESTORE.ToUpper
                            ' Only a recognized mode returns the values read from the file.
                            Return returnSettings
                        Case Else
                            ' --- Invalid option
                            Return New FastDatabaseManagementSettings
                    End Select

                End Using

            Catch ex As Exception
                ' --- An error occurred
                _myTools.WriteToEventLog(String.Format(My.Resources.ERROR_READ_SETTINGS, Application.ProductName, txtSettingsFile.Text), CStr(1), EventLogEntryType.Information, "Application")
            End Try

        End If

        ' Reached for a missing file or after a logged read error, returning the default object
        ' created above.
        Return returnSettings

    End Function

    Private Sub UpdateForm()

        ' --- Backup/Restore Mode
        _mySettings.ProductCode = _licenseInformation.ProductCode
        _myTools = New Tools(_mySettings, txtLog)

        ' --- Set the Tab names:
        '     This tab will either be Backup or Restore depending on what is configured, but cannot be both
        Text = _mySettings.ProductName
        ' The mode text is set first because both tab captions below are derived from it.
        cboMyMode.Text = _mySettings.Mode
        TabBackupRestore.Text = cboMyMode.Text
        TabSQLDatabases.Text = String.Format(My.Resources.BACKUP_RESTORE_MSSQL_DATABASES, cboMyMode.Text)

        ' --- Accpac properties
        cboAccpacVersion.SelectedItem = _mySettings.AccpacVersion

        ' --- Task properties
        txtTaskName.Text = _mySettings.JobName

        ' --- Accpac user and password
        txtAccpacUser.Text = _mySettings.AccpacUser
        txtAccpacPass.Text = _mySettings.AccpacClearPassword
        cboAccpacLoginDB.Text = _mySettings.AccpacLoginDB

        ' --- Working folder
        txtWorkingFolder.Text = _mySettings.WorkingFolder

        ' --- Clear commobox and credentials
        cboAccpacDB_add.Text = String.Empty
        ' The previous company's credential fields are cleared before the list is refilled.
        ClearFastDbToolsSettings()
        SetListValues(LstAccpacDB, _mySettings.AccpacDatabases)

        ' ==================================================================================
        '                         MSSQL DATABASES
        ' ==================================================================================

        ClearSqldbSettings()

        ' --- Note: The databases list in the DB tools library table will reference the credentials used to
        '     connect for retrieving the data

        ' --- Transfer the values into the listbox with the last one selected
        LstSqlDB.Items.Clear()

        ' Nothing is selected when the list is empty.
        If _mySettings.MSSQLDatabaseSettings.Count > 0 Then

            ' --- The last item will be the one selected by default
            For Each myBackup As MSSQLDatabase In _mySettings.MSSQLDatabaseSettings
                ' Inserting at Count appends, keeping the order of the settings file.
                LstSqlDB.Items.Insert(LstSqlDB.Items.Count, myBackup.Key)
            Next

            ' The last database is selected, as the comment above says.
            LstSqlDB.SelectedIndex = LstSqlDB.Items.Count - 1

        End If

        ' --- User choice
        chkBackupSharedFolder.Checked = _mySettings.BackupSharedFolder

        ' --- Backup folder details
        ' --- List of shared folders
        SetListValues(lstSharedFolderSelect, _mySettings.SharedFolderSelect)
        txtTargetFolder.Text = _mySettings.TargetFolder

        ' --- Number of archives
        txtNumberOfArchives.Text = CStr(_mySettings.NumberOfArchives)
        ' Tag keeps the text as loaded, separate from later edits.
        txtNumberOfArchives.Tag = txtNumberOfArchives.Text

        ' --- Restore Accpac orgs table
        chkRestoreOrgsTable.Checked = CBool(_mySettings.RestoreOrgsTable)

        ' --- Data integrity
        chkDataIntegrity.Checked = _mySettings.IntegrityCheck

        ' --- Number of days to keep the integrity check logs
        txtDaysToKeepIntegirtyLogs.Text = CStr(_mySettings.NumberOfDaysToKeepIntegrityCheckLogs)
        ' Tag keeps the text as loaded, separate from later edits.
        txtDaysToKeepIntegirtyLogs.Tag = txtDaysToKeepIntegirtyLogs.Text

        ' --- Clear commobox and credentials
        cboIntegrityCompany_Add.Text = String.Empty
        ' The previous company's credential fields are cleared before the list is refilled.
        ClearFastDbCheckSettings()
        SetListValues(lstIntegrityCompany, _mySettings.IntegrityCompany)

        ' --- The Output path
        txtIntegrityLogPath.Text = _mySettings.IntegrityLogPath

        ' ======================================================================================
        '                           FTP CREDENTIALS
        ' ======================================================================================

        ' --- Upload the file
        chkFtpUpload.Checked = _mySettings.FtpFiles
        ' --- FTP server
        txtFtpServer.Text = _mySettings.FtpServer
        ' --- User name
        txtFtpID.Text = _mySettings.FtpUser
        ' --- Password
        txtFtpPass.Text = _mySettings.FtpClearPassword
        ' --- Remote path
        txtFtpRemotePath.Text = _mySettings.FtpRemotePath
        ' --- FTP upload max delay
        txtFtpMaxDelay.Text = CStr(_mySettings.FtpMaxDelay)
        ' --- FTP upload delay
        txtFtpDelay.Text = CStr(_mySettings.FtpDelay)
        ' --- Maximum file size
        txtFileSize.Text = CStr(_mySettings.FtpFileSize)
        ' --- Maximum file size unit
        cboFileSizeUOM.Text = _mySettings.FtpFileSizeUnit
        ' --- Leave the files
        chkFtpLeaveFiles.Checked = _mySettings.FtpLeaveFiles
        ' --- Keep the downloaded files
        chkKeepDownloadFiles.Checked = _mySettings.KeepDownloadFiles
        ' --- Enable SSL
        chkFtpEnableSSL.Checked = _mySettings.FtpEnableSSL
        ' --- FTP protocol
        cboFtpProtocol.SelectedIndex = _mySettings.FtpProtocol
        ' --- FTP Port
        txtFtpPort.Text = CStr(_mySettings.FtpPort)

        ' ====================================================================================
        '                             EMAIL PROPERTIES
        ' ====================================================================================

        ' --- Send email to
        chkSendMailTo.Checked = _mySettings.MailSendLog
        ' --- From
        txtMailFrom.Text = _mySettings.MailFrom
        ' --- To
        txtMailTo.Text = _mySettings.MailTo
        ' --- Server name
        txtSmtpServer.Text = _mySettings.MailServer
        ' --- Mail port
        txtSmtpPort.Text = CStr(_mySettings.MailPort)
        ' --- Enable SSL
        chkSmtpEnableSSL.Checked = _mySettings.SMTPEnableSSL
        ' --- SMTP account name
        txtSMTPAccountName.Text = _mySettings.SMTPAccountName
        ' --- SMTP password
        txtSMTPPassword.Text = _mySettings.SMTPClearPassword
        ' --- Mail subject
        txtMailSubject.Text = _mySettings.MailSubject
        ' --- Zip the files
        chkMailZipAttachedFiles.Checked = _mySettings.MailZipAttachments

        ' --- Log level
        cboLogLevel.Text = _mySettings.LogLevel

        grpFastDBLoadCredentials.Enabled = False

        ' --- Enable/Disables objects
        cboMyMode_SelectedIndexChanged()
        chkUseFastDBTools_CheckedChanged()
        chkDataIntegrity_CheckedChanged()
        chkBackupSharedFolder_CheckedChanged()
        chkFtpUpload_CheckedChanged()
        chkSendMailTo_CheckedChanged()

    End Sub

#End Region

#Region "Accpac databases for loading"

    Private Sub btnAccpacDB_Remove_Click(sender As Object, e As EventArgs) Handles btnAccpacDB_Remove.Click

        Dim selectedItem As String
        ' The key is read before RemoveListItem, because removal changes the selection. With
        ' nothing selected, an empty key is passed on.
        If LstAccpacDB.Text <> String.Empty Then
            selectedItem = CStr(LstAccpacDB.Items(LstAccpacDB.SelectedIndex))
        Else
            selectedItem = String.Empty
        End If

        ' --- Remove from the combobox and remove the credentials
        RemoveListItem(LstAccpacDB)
        RemoveFastDbLoadCredentials(selectedItem)

    End Sub

    Private Function FastDbToolsCredentialsValid() As Boolean

        ' --- Server name
        If cboServerName.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblTargetServer.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        End If

        ' --- Server Login ID
        If txtServerLoginID.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblTargetlLoginID.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        End If

        ' --- Accpac Database Name
        If cboDatabaseName.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblDatabase.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        End If

        ' --- Restore as DB
        If cboMyMode.Text.ToUpper = My.Settings.MODE_RESTORE.ToUpper AndAlso
                cboAccpacDBRestoreAs.Text = String.Empty Then
            ' The restore-as database is required only in restore mode, and the mode is compared
            ' in upper case.
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblAccpacRestoreAsDB.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        End If

        Return True

    End Function

    Private Sub btnAccpacDB_Add_Click(sender As Object, e As EventArgs) Handles btnAccpacDB_Add.Click

        Dim myCredentials As New Credentials

        ' --- Verify that all information is provided
        If cboAccpacDB_add.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblAccpacDB.Text), MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If

        ' --- Verify the credentials for the FastDBTools connection
        If chkUseFastDbTools.Checked AndAlso Not FastDbToolsCredentialsValid() Then
            Exit Sub
        End If

        ' --- Add the new entry
        myCredentials.OrgID = cboAccpacDB_add.Text

        ' Without FastDB tools only OrgID is stored, and the server, login, database, restore-as
        ' and format fields keep their defaults.
        If chkUseFastDbTools.Checked Then

            myCredentials.ServerName = cboServerName.Text
            myCredentials.UserID = txtServerLoginID.Text
            myCredentials.ClearPassword = txtServerPassword.Text
            myCredentials.Database = cboDatabaseName.Text
            myCredentials.OrgIDRestoreAs = cboAccpacDBRestoreAs.Text
            Dim myFormat As Dataset.DataFormat
            ' The combo holds enum values, so its text is an enum name. Empty or unrecognized text
            ' falls back to CRLF.
            If [Enum].TryParse(cboFormat.Text, myFormat) Then
                myCredentials.DataFormat = myFormat
            Else
                ' --- Default format
                myCredentials.DataFormat = Dataset.DataFormat.CRLF
            End If

        End If

        ' --- Now add them
        SetFastDbLoadCredentials(myCredentials)

        ' The credentials are already stored even when AddListItem returns False. The input fields
        ' are cleared only when the item was added.
        If AddListItem(LstAccpacDB, cboAccpacDB_add.Text) Then
            ' --- Reset the credentials
            cboAccpacDB_add.Text = String.Empty
            ClearFastDbToolsSettings()
        End If

    End Sub

    Private Function SignOnToAccpac(user As String, password As String, db As String, version As String, Optional bDoNotLog As Boolean = False) As SignOn53

        Dim signOn As New SignOn53(_myTools)

        ' --- Set the Accpac loaded to true
        AccpacIsLoaded = True

        ' Callers get Nothing when sign-on fails and must check for it.
        If signOn.SignMeOn(user, password, db, version, bDoNotLog) Then
            Return signOn
        End If

        Return Nothing

    End Function

#End Region

#Region "Integrity Check"

    Private Sub btnIntegrityCompany_Remove_Click(sender As Object, e As EventArgs) Handles btnIntegrityCompany_Remove.Click

        Dim selectedItem As String
        ' The key is read before RemoveListItem, because removal changes the selection. With
        ' nothing selected, an empty key is passed on.
        If lstIntegrityCompany.Text <> String.Empty Then
            selectedItem = CStr(lstIntegrityCompany.Items(lstIntegrityCompany.SelectedIndex))
        Else
            selectedItem = String.Empty
        End If

        ' --- Remove from the combobox and remove the credentials
        RemoveListItem(lstIntegrityCompany)
        RemoveFastDbCheckCredentials(selectedItem)

    End Sub

    Private Sub btnIntegrityCompany_Add_Click(sender As Object, e As EventArgs) Handles btnIntegrityCompany_Add.Click

        Dim myCredentials As New Credentials

        ' --- Verify that all information is provided
        If cboIntegrityCompany_Add.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblIntegrityDB.Text), MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If

        ' --- Verify the credentials for the FastDB check connection
        If chkUseFastDbCheck.Checked AndAlso Not FastDbCheckCredentialsValid() Then
            Exit Sub
        End If

        ' --- Add the new entry
        myCredentials.OrgID = cboIntegrityCompany_Add.Text

        ' The server, login and database are stored only when FastDB check is enabled. Otherwise
        ' only OrgID is kept.
        If chkUseFastDbCheck.Checked Then
            myCredentials.ServerName = cboIntegrityServerName.Text
            myCredentials.UserID = txtIntegrityServerLoginID.Text
            myCredentials.ClearPassword = txtIntegrityServerPassword.Text
            myCredentials.Database = cboIntegrityDatabaseName.Text
        End If

        ' --- Now add them
        SetFastDbCheckCredentials(myCredentials)

        ' The credentials are already stored even when AddListItem returns False. The input fields
        ' are cleared only when the item was added.
        If AddListItem(lstIntegrityCompany, cboIntegrityCompany_Add.Text) Then
            ' --- Reset the credentials
            cboIntegrityCompany_Add.Text = String.Empty
            ClearFastDbCheckSettings()
        End If

    End Sub

    Private Sub btnIntegrityLogPath_Click(sender As Object, e As EventArgs) Handles btnIntegrityLogPath.Click

        Dim myPath As String = BrowseDirectorysOnly.BrowseForFolder(Me, lblIntegrityLogPath.Text, txtIntegrityLogPath.Text)
        ' An empty result, as from a cancelled browse, keeps the current path.
        If myPath.Length <> 0 Then txtIntegrityLogPath.Text = myPath

    End Sub

#End Region

#Region "Shared folders"

    Private Sub btnSharedFolderSelect_Remove_Click(sender As Object, e As EventArgs) Handles btnSharedFolderSelect_Remove.Click

        RemoveListItem(lstSharedFolderSelect)

    End Sub

    Private Sub btnSharedFolder_Add_Click(sender As Object, e As EventArgs) Handles btnSharedFolder_Add.Click

        ' The input text is cleared only when the folder was actually added.
        If AddListItem(lstSharedFolderSelect, txtSharedFolderSelect_Add.Text) Then
            txtSharedFolderSelect_Add.Text = String.Empty
        End If

    End Sub

#End Region

End Class
