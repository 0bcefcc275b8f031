' Loading of the setup form: it checks the accounting installation, shared data access, client
' license data and the component unlock, and then either waits for the user or runs one unattended
' pass and ends the process. Three keyed stores hold the per-organisation sign-ons for database
' loading, the per-organisation sign-ons for database checking, and the list of SQL Server
' databases. Each store has a list-valued property, a get, a set and a remove. The list boxes show
' the store keys, so the selection handlers look items up by the selected text. The server and
' database dropdowns share one cached server list and one live database query.
#Region " Imports "

Imports System
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports LansaTra.AccpacAPI
Imports LansaTra.DBToolsLib
Imports LansaTra.DBTestLib
Imports Microsoft.Win32

#End Region

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

#Region " Load and field handlers "

    ' ReSharper disable FunctionNeverReturns
    ' ReSharper disable AssignNullToNotNullAttribute

    Private Sub frmSetup_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load

        ' The Accpac configuration is read once and reused by the three start-up checks below.
        Dim oAccpacConfig As AccpacConfig = AccpacConfig.GetInstance()
        ' Taking the size the form opens with as its minimum means the user can make it larger but
        ' never smaller than its starting layout.
        MinimumSize = Size

        'Handle application upgrade setting
        If My.MySettings.Default.UpgradeRequired Then
            ' Upgrade copies the user settings saved by the previous installed version. The flag
            ' is cleared and saved at once so the copy happens only on the first run after an
            ' upgrade.
            My.MySettings.Default.Upgrade()
            My.MySettings.Default.UpgradeRequired = False
            My.MySettings.Default.Save()
        End If

        'restore form state
        RestoreFormState()

        'allow expired web-server certificates
        Ssl.EnableTrustedHosts()

        ' Each start-up check shows a message box when a user is present and loading then carries
        ' on. In unattended mode it writes the message to the event log and ends the process with
        ' exit code 2.
        If Not oAccpacConfig.IsInstalled Then
            Dim sAccpacNotInstalled As String = My.Resources.MSG_ACCPAC_NOT_INSTALLED
            If Interactive() Then
                MessageBox.Show(sAccpacNotInstalled, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                _myTools.WriteToEventLog(sAccpacNotInstalled, CStr(1), EventLogEntryType.Information, "Application")
                Environment.Exit(2)
            End If
        End If

        If Not oAccpacConfig.CanAccessSharedDataDirectory Then
            Const sAccpacDataFolderAccess = "You Do Not have access To the Sage 300 Shared data folder."
            If Interactive() Then
                MessageBox.Show(sAccpacDataFolderAccess, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                _myTools.WriteToEventLog(sAccpacDataFolderAccess, CStr(1), EventLogEntryType.Information, "Application")
                Environment.Exit(2)
            End If
        End If

        If String.IsNullOrWhiteSpace(oAccpacConfig.ClientID) Then
            Const sAccpacNoClientData As String = "Error reading Sage 300 client license data."
            If Interactive() Then
                MessageBox.Show(sAccpacNoClientData, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                _myTools.WriteToEventLog(sAccpacNoClientData, CStr(1), EventLogEntryType.Information, "Application")
                Environment.Exit(2)
            End If
        End If

        ' A false result from the unlock ends the process with exit code 2 in both modes, with no
        ' message from this method.
        If Not UnlockChilkat() Then Environment.Exit(2)

        ' With a user present, the Activated handler is run directly so the form fills itself in
        ' on first load. Otherwise the form runs one full pass and exits without waiting for
        ' input.
        If Interactive() Then
            ' ReSharper disable AssignNullToNotNullAttribute
            frmSetup_Activated(sender, e)
            ' ReSharper restore AssignNullToNotNullAttribute
        Else
            'ITPS-1634 Allow silent mode only with valid key
            _bDisplayed = True
            ' The license is read only on the unattended path here, and the result is kept in the
            ' field for the processing that follows.
            _licenseInformation = ReadLicense()

            ' Unattended runs require a license that is both active and not expired. Environment.Exit
            ' stops the process at once with ExitCode 2, which is what the scheduler sees.
            If Not _licenseInformation.Active() Then
                _myTools.WriteToEventLog(String.Format(My.Resources.ERROR_INVALID_LICENSE_KEY, Application.ProductName), Application.ProductName, EventLogEntryType.Error, "Application")
                Environment.ExitCode = 2
                Environment.Exit(Environment.ExitCode)
            End If

            If _licenseInformation.Expired(0) Then
                _myTools.WriteToEventLog(String.Format(My.Resources.ERROR_LICENSE_EXPIRED, _mySettings.ProductName), Application.ProductName, EventLogEntryType.Error, "Application")
                Environment.ExitCode = 2
                Environment.Exit(Environment.ExitCode)
            End If

            'Process data synchronously and exit
            UpdateForm()
            ' The form is disabled while Process runs synchronously, so no handler can change
            ' settings in the middle of the pass.
            Enabled = False
            Process()
            Enabled = True

            ' The process exit code is whatever the processing tools recorded during the run.
            Environment.ExitCode = _myTools.ExitCode
            Environment.Exit(Environment.ExitCode)

        End If

    End Sub

    ''' <summary>
    ''' IsKeyNonNumeric is run for each key before KeyPress fires. The KeyPress handler below then
    ''' acts on _nonNumberEntered.
    ''' </summary>
    Private Sub txtNumberOfArchives_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles txtNumberOfArchives.KeyDown
        IsKeyNonNumeric(e.KeyCode)
    End Sub

    Private Sub txtNumberOfArchives_KeyPress(ByVal sender As System.Object, ByVal e As KeyPressEventArgs) Handles txtNumberOfArchives.KeyPress
        ' Marking the event handled stops the character from reaching the text box, so a rejected
        ' key never appears.
        If _nonNumberEntered Then e.Handled = True
    End Sub

    Private Sub txtNumberOfArchives_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtNumberOfArchives.Leave
        ' Any text that does not parse as a number, or parses below 1, is replaced with the value
        ' kept in Tag. For example, "0" or "abc" is rejected, while "2.5" passes because CDbl
        ' gives 2.5. Focus is then returned to the box so the user must correct it.
        If Not IsNumeric(txtNumberOfArchives.Text) OrElse CDbl(txtNumberOfArchives.Text) < 1 Then
            txtNumberOfArchives.Text = txtNumberOfArchives.Tag
            MessageBox.Show(String.Format(My.Resources.ERROR_NUMBER_OF_X, lblNumberOfArchives.Text, lblArchives.Text), _mySettings.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtNumberOfArchives.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Fills every mail field with the defaults from application settings, overwriting whatever the
    ''' user had typed.
    ''' </summary>
    Private Sub btnDefaultEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultEmail.Click

        Dim objTripleDES As New TripleDES

        txtSmtpServer.Text = My.Settings.DEFAULT_SMTP_SERVER
        txtSmtpPort.Text = CStr(My.Settings.DEFAULT_SMTP_PORT)
        chkSmtpEnableSSL.Checked = My.Settings.DEFAULT_SMTP_ENABLE_SSL
        txtSMTPAccountName.Text = My.Settings.DEFAULT_SMTP_ACCOUNT_NAME
        ' The stored default password is turned back into bytes by StrToPassword and then
        ' decrypted, so the box shows the clear password.
        txtSMTPPassword.Text = objTripleDES.Decrypt(_mySettings.StrToPassword(My.Settings.DEFAULT_SMTP_ENCODED_PASSWORD))
        txtMailTo.Text = My.Settings.DEFAULT_MAIL_TO
        txtMailFrom.Text = My.Settings.DEFAULT_MAIL_FROM
        txtMailSubject.Text = _mySettings.DefaultMailSubject

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Backing field for the flag that records whether the accounting API has been loaded.
    ''' </summary>
    Private Property AccpacIsLoaded As Boolean
        Get
            Return _bAccpacApiLoaded
        End Get
        Set(ByVal value As Boolean)
            _bAccpacApiLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' Enumerating SQL Servers on the network is slow, so the list is built on first use and then
    ''' cached for the life of the form. Servers that appear later are not shown until the form is
    ''' opened again.
    ''' </summary>
    Private ReadOnly Property ServerNames As List(Of String)
        Get
            If _serverNames IsNot Nothing Then Return _serverNames
            _serverNames = New List(Of String)
            Cursor.Current = Cursors.WaitCursor
            ' The wait cursor only covers the network enumeration, which is the slow step.
            Dim dataTable = SqlDataSourceEnumerator.Instance.GetDataSources()
            Cursor.Current = Cursors.Default
            For Each row As DataRow In dataTable.Rows
                Dim serverName = row("ServerName").ToString()
                ' A default instance has a DBNull instance name and is listed by server name
                ' alone. A named instance is joined with a backslash: server SRV01 with instance
                ' SQLEXPRESS becomes "SRV01\SQLEXPRESS".
                If Not IsDBNull(row("InstanceName")) Then
                    serverName = String.Format("{0}\{1}", serverName, row("InstanceName").ToString())
                End If
                _serverNames.Add(serverName)
            Next
            Return _serverNames
        End Get
    End Property

    ''' <summary>
    ''' The list is not cached: each call signs on to the master database of the given server with
    ''' the given login. A bad server or login makes Open throw, and the exception goes back to the
    ''' dropdown handler's Catch.
    ''' </summary>
    Private ReadOnly Property DatabaseNames(ByVal server As String, ByVal login As String, ByVal password As String) As List(Of String)
        Get
            Dim databaseNameList = New List(Of String)
            Dim connectionString = _myTools.BuildConnectionString(server, login, password, "master")
            Using cn = New SqlConnection(connectionString)
                cn.Open()
                Cursor.Current = Cursors.WaitCursor
                Dim dataTable As DataTable = cn.GetSchema(SqlClientMetaDataCollectionNames.Databases)
                For Each row As DataRow In dataTable.Rows
                    ' The first column of the Databases schema row is the database name. The four
                    ' system databases are skipped whatever their case, so only user databases are
                    ' offered.
                    Select Case row.Item(0).ToString.ToLower
                        Case "master", "model", "msdb", "tempdb"
                        Case Else
                            databaseNameList.Add(row.Item(0).ToString())
                    End Select
                Next
                cn.Close()
                ' After the list is read, pooled connections are cleared so the sign-on used for
                ' browsing is not kept open.
                SqlConnection.ClearAllPools()
            End Using
            Return databaseNameList
        End Get
    End Property

#End Region

#Region " Fast DB Tools Properties "

    ''' <summary>
    ''' DoEvents lets the dropdown finish painting before the first, possibly slow, server
    ''' enumeration blocks the UI thread. Items are cleared first so repeated drops do not duplicate
    ''' entries.
    ''' </summary>
    Private Sub cboServerName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServerName.DropDown
        Application.DoEvents()
        cboServerName.Items.Clear()
        For Each server As String In ServerNames
            cboServerName.Items.Add(server)
        Next
    End Sub

    ''' <summary>
    ''' The database list reflects the server, login and password in the boxes at the moment of the
    ''' drop, and it is rebuilt on every drop.
    ''' </summary>
    Private Sub cboDatabaseName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDatabaseName.DropDown

        Dim sDatabaseName As String

        Try

            cboDatabaseName.Items.Clear()

            For Each sDatabaseName In DatabaseNames(cboServerName.Text, txtServerLoginID.Text, txtServerPassword.Text)
                cboDatabaseName.Items.Add(sDatabaseName)
            Next

        Catch ex As Exception

            ' Setting IntegralHeight twice leaves the setting as it was, but each change makes the
            ' control recreate itself, which closes the open dropdown list. BeginInvoke then shows
            ' the error after the DropDown event has returned, so it does not appear behind the
            ' list.
            cboDatabaseName.IntegralHeight = Not cboDatabaseName.IntegralHeight
            cboDatabaseName.IntegralHeight = Not cboDatabaseName.IntegralHeight
            BeginInvoke(New Func(Of DialogResult)(Function() MessageBox.Show(ex.Message, _mySettings.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)))

        End Try

    End Sub

    ''' <summary>
    ''' The whole form is disabled during the test so the fields cannot change mid sign-on. The
    ''' Finally block re-enables the form on every path.
    ''' </summary>
    Private Sub btnSignOnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSignOnTest.Click

        Enabled = False
        Cursor = Cursors.WaitCursor

        Try

            _myTools.LogClear()
            _myTools.LogIt(String.Format(My.Resources.MSG_STARTED, btnSignOnTest.Text), EventLogEntryType.Information)
            Dim sMessage As String
            ' SignOnToAccpac returns Nothing when the sign-on fails. The final False is passed
            ' through as given to that call.
            Dim oSignOn = SignOnToAccpac(txtAccpacUser.Text, txtAccpacPass.Text, cboAccpacLoginDB.Text, cboAccpacVersion.Text, False)

            If oSignOn IsNot Nothing Then
                ' A successful test session is signed off at once, because the test only needs to
                ' prove the sign-on works.
                oSignOn.SignMeOff()
                sMessage = String.Format(My.Resources.MSG_SUCCEEDED, btnSignOnTest.Text)
                _myTools.LogIt(sMessage, EventLogEntryType.Information)
                MsgBox(sMessage, MsgBoxStyle.Information, _mySettings.ProductName)
            Else
                sMessage = String.Format(My.Resources.MSG_FAILED, btnSignOnTest.Text)
                _myTools.LogIt(sMessage, EventLogEntryType.Information)
                MsgBox(sMessage & " " & My.Resources.MSG_SEE_LOG_TAB, MsgBoxStyle.Critical, _mySettings.ProductName)
            End If

        Catch ex As Exception

            _myTools.LogIt(ex.Message, EventLogEntryType.Information)
            _myTools.LogIt(String.Format(My.Resources.MSG_FAILED, btnSignOnTest.Text), EventLogEntryType.Information)
            ' A thrown error is logged before the failure line, so the log tab shows the cause
            ' above the result.
            MsgBox(String.Format(My.Resources.MSG_FAILED, btnSignOnTest.Text) & " " & My.Resources.MSG_SEE_LOG_TAB, MsgBoxStyle.Critical, _mySettings.ProductName)

        Finally

            Cursor = Cursors.Default
            Enabled = True

        End Try

    End Sub

#Region " FastDB Load"

    ''' <summary>
    ''' The load sign-ons are kept in a dictionary keyed by OrgID. The getter copies the values into
    ''' a new list in dictionary order.
    ''' </summary>
    Private Property FastDbLoadCredentials As List(Of Credentials)
        Get
            Dim credentialList As New List(Of Credentials)
            For Each credential In _dFastDbLoadCredentials
                credentialList.Add(credential.Value)
            Next
            Return credentialList
        End Get
        Set(ByVal value As List(Of Credentials))
            ' Assigning a list replaces the whole store. When two entries share an OrgID the first
            ' one is kept and later ones are skipped, so the setter never throws on duplicates.
            _dFastDbLoadCredentials = New Dictionary(Of String, Credentials)
            For Each credential In value
                If _dFastDbLoadCredentials.ContainsKey(credential.OrgID) Then Continue For
                _dFastDbLoadCredentials.Add(credential.OrgID, credential)
            Next
        End Set
    End Property

    ''' <summary>
    ''' An unknown OrgID gives a fresh Credentials object instead of Nothing, so callers can read
    ''' its fields without a null check.
    ''' </summary>
    Private Function GetFastDbLoadCredentials(ByVal sOrgId As String) As Credentials
        If _dFastDbLoadCredentials.ContainsKey(sOrgId) Then Return _dFastDbLoadCredentials(sOrgId)
        Return New Credentials
    End Function

    ''' <summary>
    ''' A blank ServerName means "no sign-on for this organisation". An existing entry with a blank
    ''' server is removed, a new one is not added, and any other entry is added or replaced.
    ''' </summary>
    Private Sub SetFastDbLoadCredentials(ByVal credential As Credentials)
        If _dFastDbLoadCredentials.ContainsKey(credential.OrgID) Then
            If credential.ServerName <> String.Empty Then
                _dFastDbLoadCredentials(credential.OrgID) = credential
            Else
                RemoveFastDbLoadCredentials(credential.OrgID)
            End If
        Else
            If credential.ServerName <> String.Empty Then
                _dFastDbLoadCredentials.Add(credential.OrgID, credential)
            End If
        End If
    End Sub

    Private Sub RemoveFastDbLoadCredentials(ByVal sOrgId As String)
        If _dFastDbLoadCredentials.ContainsKey(sOrgId) Then
            _dFastDbLoadCredentials.Remove(sOrgId)
        End If
    End Sub

#End Region

#Region " FastDB Check"

    ''' <summary>
    ''' Check sign-ons follow the same rules as the load sign-ons: keyed by OrgID, first entry kept
    ''' on duplicates, values copied out in dictionary order.
    ''' </summary>
    Private Property FastDbCheckCredentials As List(Of Credentials)
        Get
            Dim credentialList As New List(Of Credentials)
            For Each credential In _dFastDbCheckCredentials
                credentialList.Add(credential.Value)
            Next
            Return credentialList
        End Get
        Set(ByVal value As List(Of Credentials))
            _dFastDbCheckCredentials = New Dictionary(Of String, Credentials)
            For Each credential In value
                If _dFastDbCheckCredentials.ContainsKey(credential.OrgID) Then Continue For
                _dFastDbCheckCredentials.Add(credential.OrgID, credential)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Returns a blank Credentials object for an OrgID that has no check sign-on.
    ''' </summary>
    Private Function GetFastDbCheckCredentials(ByVal sOrgId As String) As Credentials
        If _dFastDbCheckCredentials.ContainsKey(sOrgId) Then Return _dFastDbCheckCredentials(sOrgId)
        Return New Credentials
    End Function

    ''' <summary>
    ''' As with the load store, a blank ServerName removes or declines the entry for that OrgID, and
    ''' a filled one adds or replaces it.
    ''' </summary>
    Private Sub SetFastDbCheckCredentials(ByVal credential As Credentials)
        If _dFastDbCheckCredentials.ContainsKey(credential.OrgID) Then
            If credential.ServerName <> String.Empty Then
                _dFastDbCheckCredentials(credential.OrgID) = credential
            Else
                RemoveFastDbCheckCredentials(credential.OrgID)
            End If
        Else
            If credential.ServerName <> String.Empty Then
                _dFastDbCheckCredentials.Add(credential.OrgID, credential)
            End If
        End If
    End Sub

    Private Sub RemoveFastDbCheckCredentials(ByVal sOrgId As String)
        If _dFastDbCheckCredentials.ContainsKey(sOrgId) Then
            _dFastDbCheckCredentials.Remove(sOrgId)
        End If
    End Sub

#End Region

#End Region

#Region " SQL Database Properties "

    ''' <summary>
    ''' SQL Server databases are keyed by their Key, which is also the text shown in LstSqlDB.
    ''' Assigning a list keeps the first database for each key.
    ''' </summary>
    Private Property MssqlServerDatabases As List(Of MSSQLDatabase)
        Get
            Dim databases As New List(Of MSSQLDatabase)
            For Each database In _dMssqlDatabases
                databases.Add(database.Value)
            Next
            Return databases
        End Get
        Set(ByVal value As List(Of MSSQLDatabase))
            _dMssqlDatabases = New Dictionary(Of String, MSSQLDatabase)
            For Each database In value
                If _dMssqlDatabases.ContainsKey(database.Key) Then Continue For
                _dMssqlDatabases.Add(database.Key, database)
            Next
        End Set
    End Property

    ''' <summary>
    ''' A description that is not stored gives a new MSSQLDatabase, so the selection handler can
    ''' copy its fields into the boxes without a null check.
    ''' </summary>
    Private Function GetMssqlServerDatabase(ByVal sDescription As String) As MSSQLDatabase
        If _dMssqlDatabases.ContainsKey(sDescription) Then Return _dMssqlDatabases(sDescription)
        Return New MSSQLDatabase
    End Function

    ''' <summary>
    ''' Unlike the credential stores, this set always adds or replaces, with no field that triggers
    ''' removal.
    ''' </summary>
    Private Sub SetMssqlServerDatabase(ByVal database As MSSQLDatabase)
        If _dMssqlDatabases.ContainsKey(database.Key) Then
            _dMssqlDatabases(database.Key) = database
        Else
            _dMssqlDatabases.Add(database.Key, database)
        End If
    End Sub

    Private Sub RemoveMssqlServerDatabase(ByVal sDescription As String)
        If _dMssqlDatabases.ContainsKey(sDescription) Then
            _dMssqlDatabases.Remove(sDescription)
        End If
    End Sub

#End Region

#Region " Fast DB Tools "

    ''' <summary>
    ''' An empty list text, for example when nothing is selected, is passed on as an empty string so
    ''' the dependent fields are set up for no database.
    ''' </summary>
    Private Sub LstAccpacDB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstAccpacDB.SelectedIndexChanged
        Dim sAccpacDB As String
        If LstAccpacDB.Text <> String.Empty Then
            sAccpacDB = LstAccpacDB.Items(LstAccpacDB.SelectedIndex).ToString()
        Else
            sAccpacDB = String.Empty
        End If
        cboAccpacDB_add.Text = sAccpacDB
        SetUseFastDbToolsFields(sAccpacDB)
    End Sub

    Private Sub btnServerSignonTest_Click(sender As Object, e As EventArgs) Handles btnServerSignonTest.Click

        ' The field check runs before the form is disabled, so a rejected entry leaves the form
        ' usable.
        If Not FastDbToolsCredentialsValid() Then Return
        Enabled = False
        Cursor = Cursors.WaitCursor
        Dim connectionString = _myTools.BuildConnectionString(cboServerName.Text, txtServerLoginID.Text, txtServerPassword.Text, cboDatabaseName.Text)
        Dim cn = New SqlConnection(connectionString)

        Try
            _myTools.LogIt(String.Format(My.Resources.MSG_STARTED, btnServerSignonTest.Text), EventLogEntryType.Information)
            cn.Open()
            Dim sMessage As String
            ' A connection can open yet point to a database without the accounting data
            ' dictionary. That case is reported as a failed test even though no exception was
            ' thrown.
            If Not Datadict.IsAccpacDatabase(cn) Then
                sMessage = String.Format(My.Resources.ERROR_NOT_ACCPAC_DB, cboDatabaseName.Text)
                _myTools.LogIt(sMessage, EventLogEntryType.Error)
                sMessage += " " & String.Format(My.Resources.MSG_FAILED, btnServerSignonTest.Text)
            Else
                sMessage = String.Format(My.Resources.MSG_SUCCEEDED, btnServerSignonTest.Text)
            End If
            _myTools.LogIt(sMessage, EventLogEntryType.Information)
            MsgBox(sMessage, MsgBoxStyle.Information, _mySettings.ProductName)
        Catch ex As Exception
            _myTools.LogIt(ex.Message, EventLogEntryType.Information)
            MsgBox(String.Format(My.Resources.MSG_FAILED, btnServerSignonTest.Text), MsgBoxStyle.Information, _mySettings.ProductName)
        Finally
            ' Closing the connection and clearing this connection string's pool in Finally
            ' means the tested sign-on is not kept open, whether the test passed or failed.
            cn.Close()
            SqlConnection.ClearPool(cn)
            Cursor = Cursors.Default
            Enabled = True
        End Try
    End Sub

#End Region

#Region " SQL Database "

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first blank field, naming it through its label.
    ''' When bTestSignon is True, the backup device and file are not required, because only the
    ''' connection is being tested.
    ''' </summary>
    Private Function SqlDbCredentialsValid(ByVal bTestSignon As Boolean)
        If cboSQLServerName.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblSQLServer.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        ElseIf txtSQLServerLoginID.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lbSQLLoginID.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        ElseIf cboSQLDatabaseName.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblSQLDatabase.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        ElseIf Not bTestSignon Then
            If txtSQLDevice.Text = String.Empty Then
                MsgBox(String.Format(My.Resources.ERROR_BLANK, lblSQLDevice.Text), MsgBoxStyle.Exclamation, Text)
                Return False
            ElseIf txtSQLFile.Text = String.Empty Then
                MsgBox(String.Format(My.Resources.ERROR_BLANK, lblSQLFile.Text), MsgBoxStyle.Exclamation, Text)
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub btnSqlDB_Add_Click(sender As Object, e As EventArgs) Handles btnSqlDB_Add.Click

        Dim sqlServerDatabase As New MSSQLDatabase

        If lblSQLDatabase.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblSQLDatabase.Text), MsgBoxStyle.Exclamation, Text)
            Return
        End If
        ' Device and file are required here, since the stored entry is used for more than a
        ' sign-on.
        If Not SqlDbCredentialsValid(False) Then Return

        ' The entry's Name and Database are both taken from the database box.
        sqlServerDatabase.Name = cboSQLDatabaseName.Text
        sqlServerDatabase.ServerName = cboSQLServerName.Text
        sqlServerDatabase.UserID = txtSQLServerLoginID.Text
        sqlServerDatabase.ClearPassword = txtSQLServerPassword.Text
        sqlServerDatabase.Database = cboSQLDatabaseName.Text
        sqlServerDatabase.FileDevice = txtSQLDevice.Text
        sqlServerDatabase.FilePath = txtSQLFile.Text

        ' The store is updated before the list, so an entry whose key is already listed still has
        ' its settings replaced. The fields are cleared only when AddListItem reports that it
        ' added the item.
        SetMssqlServerDatabase(sqlServerDatabase)
        If AddListItem(LstSqlDB, sqlServerDatabase.Key) Then
            ClearSqldbSettings()
        End If
    End Sub

    Private Sub btnSQLDB_Remove_Click(sender As Object, e As EventArgs) Handles btnSQLDB_Remove.Click
        Dim sDescription As String
        ' The key is read before RemoveListItem runs, because removing the item changes the
        ' selection that the key comes from.
        If LstSqlDB.Text <> String.Empty Then
            sDescription = CStr(LstSqlDB.Items(LstSqlDB.SelectedIndex))
        Else
            sDescription = String.Empty
        End If
        RemoveListItem(LstSqlDB)
        RemoveMssqlServerDatabase(sDescription)
    End Sub

    Private Sub cboSQLServerName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSQLServerName.DropDown
        Application.DoEvents()
        cboSQLServerName.Items.Clear()
        For Each server As String In ServerNames
            cboSQLServerName.Items.Add(server)
        Next
    End Sub

    Private Sub cboSQLDatabaseName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSQLDatabaseName.DropDown
        Dim sDatabaseName As String
        Try
            cboSQLDatabaseName.Items.Clear()
            For Each sDatabaseName In DatabaseNames(cboSQLServerName.Text, txtSQLServerLoginID.Text, txtSQLServerPassword.Text)
                cboSQLDatabaseName.Items.Add(sDatabaseName)
            Next
        Catch ex As Exception
            cboSQLDatabaseName.IntegralHeight = Not cboSQLDatabaseName.IntegralHeight
            cboSQLDatabaseName.IntegralHeight = Not cboSQLDatabaseName.IntegralHeight
            BeginInvoke(New Func(Of DialogResult)(Function() MessageBox.Show(ex.Message, _mySettings.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)))
        End Try
    End Sub

    ''' <summary>
    ''' The database box is first set to the list text, then overwritten by the stored Database
    ''' value. An unknown key fills every box from a new MSSQLDatabase.
    ''' </summary>
    Private Sub LstSqlDB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstSqlDB.SelectedIndexChanged
        Dim sqlServerDatabase As MSSQLDatabase
        Dim sDescription As String
        If LstSqlDB.Text <> String.Empty Then
            sDescription = LstSqlDB.Items(LstSqlDB.SelectedIndex).ToString()
        Else
            sDescription = String.Empty
        End If
        cboSQLDatabaseName.Text = sDescription
        sqlServerDatabase = GetMssqlServerDatabase(sDescription)
        cboSQLServerName.Text = sqlServerDatabase.ServerName
        txtSQLServerLoginID.Text = sqlServerDatabase.UserID
        txtSQLServerPassword.Text = sqlServerDatabase.ClearPassword
        cboSQLDatabaseName.Text = sqlServerDatabase.Database
        txtSQLDevice.Text = sqlServerDatabase.FileDevice
        txtSQLFile.Text = sqlServerDatabase.FilePath
    End Sub

    Private Sub btnBrowseSQLDevice_Click(sender As Object, e As EventArgs) Handles btnBrowseSQLDevice.Click
        ' The dialog is given a master-database connection built from the boxes and the current
        ' device text as its starting point. Its connection or browse errors are shown in a plain
        ' message box, and the device box is left unchanged.
        Dim fileDialog = New SQLServerFileDialog(_myTools.BuildConnectionString(cboSQLServerName.Text, txtSQLServerLoginID.Text, txtSQLServerPassword.Text, "master"), txtSQLDevice.Text)
        Try
            If fileDialog.ShowDialog = DialogResult.OK Then
                txtSQLDevice.Text = fileDialog.FileName
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

    ' ReSharper restore AssignNullToNotNullAttribute
    ' ReSharper restore FunctionNeverReturns

End Class
