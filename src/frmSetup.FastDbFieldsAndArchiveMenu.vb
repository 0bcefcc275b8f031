' Manages the setup form's per-company connection settings for fast loading and fast checking, a
' SQL backup target, the company list and the archive menu. LoadOrgs fills the _orgInfo dictionary
' and the company combo boxes, and later lookups by company ID read from that dictionary. When a
' company is picked or typed, the combo's Tag holds the last ID loaded, so a Leave event reloads
' only when the text differs from it. SetUseFastDb*Fields then fills the fields from saved
' credentials, or the checkbox workers fill them from the company's own server details. Both
' sign-on tests validate the fields, open a SqlConnection, log the outcome and clear the pool. The
' Archive menu is rebuilt from date-named folders each time it opens, and each decompress item
' carries its folder name in its Name so one click handler can run 7-Zip on it.
Imports System.IO
Imports LansaTra.AccpacAPI
Imports LansaTra.DBToolsLib
Imports LansaTra.DBTestLib

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    Private Sub btnBrowseSQLFile_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseSQLFile.Click
        OpenFileDialog1.FileName = txtSQLFile.Text
        OpenFileDialog1.Filter = My.Resources.BACKUP_FILE_FILTER
        OpenFileDialog1.DefaultExt = "bak"
        ' Not requiring an existing file lets the user type the name of a backup file that has not
        ' been created yet.
        OpenFileDialog1.CheckFileExists = False
        If OpenFileDialog1.ShowDialog() = vbOK Then txtSQLFile.Text = OpenFileDialog1.FileName
    End Sub

    ''' <summary>
    ''' Unchecking the box raises CheckedChanged when it was checked, and that runs this method once
    ''' more. On the second pass the box is already unchecked, so no further event fires and the
    ''' nesting stops after one level. Clearing the Tag means the next Leave of the company combo
    ''' sees any nonblank text as a change and reloads it.
    ''' </summary>
    Private Sub ClearFastDbToolsSettings()
        chkUseFastDbTools.Checked = False
        cboServerName.Text = String.Empty
        txtServerLoginID.Text = String.Empty
        txtServerPassword.Text = String.Empty
        cboDatabaseName.Text = String.Empty
        cboAccpacDB_add.Tag = String.Empty
        cboAccpacDBRestoreAs.Text = String.Empty
        cboFormat.Text = Dataset.DataFormat.CRLF
        lbFormat.Visible = False
        cboFormat.Visible = False
    End Sub

    ''' <summary>
    ''' Does the work for the checkbox event. SetUseFastDbToolsFields also calls it directly, so the
    ''' fields still get cleared when the box was already unchecked and no event fires. When the box
    ''' is checked but the combo text is not a known company ID, the fields keep whatever they held.
    ''' </summary>
    Private Sub chkUseFastDBTools_CheckedChanged()
        If Not chkUseFastDbTools.Checked Then
            ' Set to default values.
            ClearFastDbToolsSettings()
        Else
            If _orgInfo.ContainsKey(cboAccpacDB_add.Text) Then
                Dim info As OrgInfo = _orgInfo(cboAccpacDB_add.Text)
                ' If credentials exist, load those. Use existing server info if no credentials.
                Dim creds As Credentials = GetFastDbLoadCredentials(cboAccpacDB_add.Text)

                ' A blank ServerName is how the code tells that no saved credentials exist for the
                ' company.
                If creds.ServerName <> String.Empty Then
                    cboServerName.Text = creds.ServerName
                    txtServerLoginID.Text = creds.UserID
                    txtServerPassword.Text = creds.ClearPassword
                    cboDatabaseName.Text = creds.Database
                    cboAccpacDBRestoreAs.Text = creds.OrgIDRestoreAs
                    cboFormat.Text = creds.DataFormat.ToString
                Else
                    ' The fallback takes the company's own server, login and database, but not a
                    ' password. Restore-as defaults to the same company and the format defaults to
                    ' csv.
                    cboServerName.Text = info.Server
                    txtServerLoginID.Text = info.User
                    cboDatabaseName.Text = info.Database
                    cboAccpacDBRestoreAs.Text = cboAccpacDB_add.Text
                    cboFormat.Text = LansaTra.DBToolsLib.Dataset.DataFormat.csv.ToString
                End If
            End If
        End If
        ' These run in both branches, so the group and the format controls follow the checkbox
        ' state whichever path was taken.
        grpFastDBLoadCredentials.Enabled = chkUseFastDbTools.Checked
        lbFormat.Visible = chkUseFastDbTools.Checked
        cboFormat.Visible = chkUseFastDbTools.Checked
    End Sub

    Private Sub chkUseFastDBTools_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUseFastDbTools.CheckedChanged
        chkUseFastDBTools_CheckedChanged()
    End Sub

    Private Sub btnAccpacDB_New_Click(sender As System.Object, e As System.EventArgs) Handles btnAccpacDB_New.Click
        ' ClearFastDbToolsSettings also blanks the Tag, so Text and Tag end up equal and leaving
        ' the combo does not trigger a reload.
        cboAccpacDB_add.Text = String.Empty
        ClearFastDbToolsSettings()
    End Sub

    Private Sub ClearSqldbSettings()
        cboSQLDatabaseName.Text = String.Empty
        cboSQLServerName.Text = String.Empty
        txtSQLServerLoginID.Text = String.Empty
        txtSQLServerPassword.Text = String.Empty
        txtSQLDevice.Text = String.Empty
        txtSQLFile.Text = String.Empty
    End Sub

    Private Sub btnSqlDB_New_Click(sender As System.Object, e As System.EventArgs) Handles btnSqlDB_New.Click
        ClearSqldbSettings()
    End Sub

    Private Sub btnSQLServerSignonTest_Click(sender As System.Object, e As System.EventArgs) Handles btnSQLServerSignonTest.Click
        ' Returns without changing the form when validation fails.
        If Not SqlDbCredentialsValid(True) Then Exit Sub
        ' The connection attempt runs on the UI thread. Disabling the form blocks further clicks
        ' until the Finally block enables it again, including after a failure.
        Enabled = False
        Cursor = Cursors.WaitCursor
        Dim connectionString As String = _myTools.BuildConnectionString(cboSQLServerName.Text,
                                                                        txtSQLServerLoginID.Text, txtSQLServerPassword.Text,
                                                                        cboSQLDatabaseName.Text)
        Dim sqlConn As New SqlClient.SqlConnection(connectionString)
        Try
            _myTools.LogClear()
            _myTools.LogIt(String.Format(My.Resources.MSG_STARTED, btnSQLServerSignonTest.Text), EventLogEntryType.Information)
            ' Any failure to open, such as a bad login or an unreachable server, goes to the
            ' Catch. Its message is logged before the summary failure line.
            sqlConn.Open()
            Dim msg As String = String.Format(My.Resources.MSG_SUCCEEDED, btnSQLServerSignonTest.Text)
            _myTools.LogIt(msg, EventLogEntryType.Information)
            MsgBox(msg, MsgBoxStyle.Information, _mySettings.ProductName)
        Catch ex As Exception
            _myTools.LogIt(ex.Message, EventLogEntryType.Information)
            _myTools.LogIt(String.Format(My.Resources.MSG_FAILED, btnSQLServerSignonTest.Text), EventLogEntryType.Information)
            MsgBox(String.Format(My.Resources.MSG_FAILED, btnSQLServerSignonTest.Text) & " " & My.Resources.MSG_SEE_LOG_TAB,
                MsgBoxStyle.Critical, _mySettings.ProductName)
        Finally
            ' Closing the connection and clearing the pool for this connection string makes the
            ' next test with the same settings open a new connection instead of reusing one from
            ' this test.
            sqlConn.Close()
            SqlClient.SqlConnection.ClearPool(sqlConn)
            Cursor = Cursors.Default
            Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Each call creates and opens a new AccpacOrgs. _orgInfo is never cleared here: IDs found
    ''' again are replaced, and entries from earlier calls that are not returned this time stay in
    ''' the dictionary.
    ''' </summary>
    Private Sub LoadOrgs()
        _orgs = New AccpacOrgs
        _orgs.Open(IntPtr.Zero)

        Dim accpacOrg As AccpacOrg = Nothing
        ' An empty key starts the scan at the first company.
        Dim retval As Integer = _orgs.GetGE(String.Empty, accpacOrg)
        Try
            While True
                Select Case retval
                    ' Return code 0 records the company. Code 8 skips it but keeps scanning with
                    ' GetNext. Any other code ends the loop.
                    Case 0
                        Dim info As New OrgInfo
                        info.Id = accpacOrg.OrgID
                        info.SystemId = accpacOrg.SystemOrgID
                        info.Description = accpacOrg.Description
                        info.Server = accpacOrg.ServerName
                        info.Database = accpacOrg.DatabaseName
                        info.User = accpacOrg.SignonID
                        ' Removing before adding keeps one entry per ID, so a repeated load does
                        ' not throw on a duplicate key.
                        If _orgInfo.ContainsKey(info.Id) Then _orgInfo.Remove(info.Id)
                        _orgInfo.Add(info.Id, info)
                    Case 8
                    Case Else
                        Exit While
                End Select

                retval = _orgs.GetNext(accpacOrg)
            End While
        Catch
            ' Do nothing
        Finally
            cboAccpacLoginDB.Items.Clear()
            cboIntegrityCompany_Add.Items.Clear()
            cboAccpacDB_add.Items.Clear()
            cboAccpacDBRestoreAs.Items.Clear()
            For Each entry As KeyValuePair(Of String, OrgInfo) In _orgInfo
                ' System companies are left out of the login and integrity lists but still offered
                ' for fast loading and restore-as.
                If Not entry.Value.IsSystem Then
                    cboAccpacLoginDB.Items.Add(entry.Value.Id)
                    cboIntegrityCompany_Add.Items.Add(entry.Value.Id)
                End If
                cboAccpacDB_add.Items.Add(entry.Value.Id)
                cboAccpacDBRestoreAs.Items.Add(entry.Value.Id)
            Next
            ' Open is called outside the Try, so an exception from Open skips this Close.
            _orgs.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Only typed letters are uppercased, because KeyPress does not see pasted text. Shared
    ''' handlers are possible because they touch only the event arguments.
    ''' </summary>
    Private Shared Sub cboAccpacLoginDB_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboAccpacLoginDB.KeyPress
        If Char.IsLetter(e.KeyChar) Then e.KeyChar = Char.ToUpper(e.KeyChar)
    End Sub

    Private Shared Sub cboAccpacDB_add_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboAccpacDB_add.KeyPress
        If Char.IsLetter(e.KeyChar) Then e.KeyChar = Char.ToUpper(e.KeyChar)
    End Sub

    Private Shared Sub cboIntegrityCompany_Add_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboIntegrityCompany_Add.KeyPress
        If Char.IsLetter(e.KeyChar) Then e.KeyChar = Char.ToUpper(e.KeyChar)
    End Sub

    Private Sub cboAccpacDB_add_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboAccpacDB_add.SelectedIndexChanged
        ' The credentials are loaded first and the ID is then stored in Tag, so the Leave that
        ' follows finds no change and does not load them again.
        SetUseFastDbToolsFields(cboAccpacDB_add.Text)
        cboAccpacDB_add.Tag = cboAccpacDB_add.Text
    End Sub

    Private Sub cboIntegrityServerName_DropDown(sender As System.Object, e As System.EventArgs) Handles cboIntegrityServerName.DropDown
        ' DoEvents lets pending window messages run before the list is rebuilt from ServerNames.
        Application.DoEvents()
        cboIntegrityServerName.Items.Clear()
        For Each serverName As String In ServerNames
            cboIntegrityServerName.Items.Add(serverName)
        Next
    End Sub

    Private Sub cboIntegrityDatabaseName_DropDown(sender As System.Object, e As System.EventArgs) Handles cboIntegrityDatabaseName.DropDown
        Try
            cboIntegrityDatabaseName.Items.Clear()
            ' The current server and login text are used as typed, even when blank.
            For Each databaseName As String In DatabaseNames(cboIntegrityServerName.Text, txtIntegrityServerLoginID.Text, txtIntegrityServerPassword.Text)
                cboIntegrityDatabaseName.Items.Add(databaseName)
            Next
        Catch ex As Exception
            ' Setting the flag twice leaves its value as it was, so only the control's reaction to
            ' the two assignments has any effect.
            cboIntegrityDatabaseName.IntegralHeight = Not cboIntegrityDatabaseName.IntegralHeight
            cboIntegrityDatabaseName.IntegralHeight = Not cboIntegrityDatabaseName.IntegralHeight
            ' BeginInvoke queues the message box to run after the DropDown event returns, rather
            ' than inside it.
            BeginInvoke(Function() MsgBox(String.Format(My.Resources.MSG_GET_DATABASES_FAILED, ex.Message), MsgBoxStyle.Exclamation, Text))
            Exit Sub
        End Try
    End Sub

    Private Sub cboIntegrityCompany_Add_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIntegrityCompany_Add.SelectedIndexChanged
        SetUseFastDbCheckFields(cboIntegrityCompany_Add.Text)
        cboIntegrityCompany_Add.Tag = cboIntegrityCompany_Add.Text
    End Sub

    ''' <summary>
    ''' Does not clear the company combo's text. The blank Tag makes the next Leave with a nonblank
    ''' company reload its settings.
    ''' </summary>
    Private Sub ClearFastDbCheckSettings()
        chkUseFastDbCheck.Checked = False
        cboIntegrityServerName.Text = String.Empty
        txtIntegrityServerLoginID.Text = String.Empty
        txtIntegrityServerPassword.Text = String.Empty
        cboIntegrityDatabaseName.Text = String.Empty
        cboIntegrityCompany_Add.Tag = String.Empty
    End Sub

    ''' <summary>
    ''' Unlike the fast-load worker, the checked branch does not read saved credentials. It copies
    ''' only the company's server, login and database and leaves the password field unchanged.
    ''' </summary>
    Private Sub chkUseFastDBCheck_CheckedChanged()
        If Not chkUseFastDbCheck.Checked Then
            ' Set to default values.
            ClearFastDbCheckSettings()
        Else
            If _orgInfo.ContainsKey(cboIntegrityCompany_Add.Text) Then
                Dim info As OrgInfo = _orgInfo(cboIntegrityCompany_Add.Text)
                cboIntegrityServerName.Text = info.Server
                txtIntegrityServerLoginID.Text = info.User
                cboIntegrityDatabaseName.Text = info.Database
            End If
        End If
        grpFastDBCheckCredentials.Enabled = chkUseFastDbCheck.Checked
    End Sub

    Private Sub chkUseFastDBCheck_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUseFastDbCheck.CheckedChanged
        chkUseFastDBCheck_CheckedChanged()
    End Sub

    Private Sub lstIntegrityCompany_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstIntegrityCompany.SelectedIndexChanged
        Dim sOrgId As String
        Dim creds As Credentials

        ' A blank Text is treated as no selection, which avoids reading Items with an index of -1.
        If lstIntegrityCompany.Text <> String.Empty Then
            sOrgId = lstIntegrityCompany.Items(lstIntegrityCompany.SelectedIndex).ToString
        Else
            sOrgId = String.Empty
        End If

        cboIntegrityCompany_Add.Text = sOrgId

        creds = GetFastDbCheckCredentials(sOrgId)
        ' Setting Checked may already have run the worker through CheckedChanged. The explicit
        ' call below makes sure it runs even when Checked did not change.
        chkUseFastDbCheck.Checked = (creds.ServerName <> String.Empty)

        chkUseFastDBCheck_CheckedChanged()

        ' The worker has already filled the company's own server details, and these lines then
        ' overwrite them with the saved ones. For example, a company whose own server is A but
        ' whose saved server is B ends up showing B.
        If chkUseFastDbCheck.Checked Then
            cboIntegrityServerName.Text = creds.ServerName
            txtIntegrityServerLoginID.Text = creds.UserID
            txtIntegrityServerPassword.Text = creds.ClearPassword
            cboIntegrityDatabaseName.Text = creds.Database
        End If
    End Sub

    ''' <summary>
    ''' Fields are checked in order and only the first blank one is reported. The password may be
    ''' blank.
    ''' </summary>
    Private Function FastDbCheckCredentialsValid() As Boolean
        If cboIntegrityServerName.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblTargetIntegrityServer.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        ElseIf txtIntegrityServerLoginID.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblTargetlIntegrityLoginID.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        ElseIf cboIntegrityDatabaseName.Text = String.Empty Then
            MsgBox(String.Format(My.Resources.ERROR_BLANK, lblIntegrityDatabase.Text), MsgBoxStyle.Exclamation, Text)
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub btnIntegrityServerSignonTest_Click(sender As System.Object, e As System.EventArgs) Handles btnIntegrityServerSignonTest.Click
        If FastDbCheckCredentialsValid() Then
            Enabled = False
            Cursor = Cursors.WaitCursor
            Dim connectionString As String = _myTools.BuildConnectionString(cboIntegrityServerName.Text,
                                                                            txtIntegrityServerLoginID.Text,
                                                                            txtIntegrityServerPassword.Text,
                                                                            cboIntegrityDatabaseName.Text)
            Dim sqlConn As New SqlClient.SqlConnection(connectionString)
            Try
                _myTools.LogClear()
                _myTools.LogIt(String.Format(My.Resources.MSG_STARTED, btnIntegrityServerSignonTest.Text), EventLogEntryType.Information)
                sqlConn.Open()
                Dim msg As String
                ' An open connection is not enough to pass. A database that Datadict does not
                ' recognise is logged as an error and reported as a failure.
                If Not Datadict.IsAccpacDatabase(sqlConn) Then
                    msg = String.Format(My.Resources.MSG_FAILED, btnIntegrityServerSignonTest.Text)
                    _myTools.LogIt(String.Format(My.Resources.ERROR_NOT_ACCPAC_DB, cboIntegrityDatabaseName.Text), EventLogEntryType.Error)
                    _myTools.LogIt(msg, EventLogEntryType.Information)
                    MsgBox(msg & " " & My.Resources.MSG_SEE_LOG_TAB, MsgBoxStyle.Critical, _mySettings.ProductName)
                Else
                    msg = String.Format(My.Resources.MSG_SUCCEEDED, btnIntegrityServerSignonTest.Text)
                    _myTools.LogIt(msg, EventLogEntryType.Information)
                    MsgBox(msg, MsgBoxStyle.Information, _mySettings.ProductName)
                End If
            Catch ex As Exception
                _myTools.LogIt(ex.Message, EventLogEntryType.Information)
                _myTools.LogIt(String.Format(My.Resources.MSG_FAILED, btnIntegrityServerSignonTest.Text), EventLogEntryType.Information)
                MsgBox(String.Format(My.Resources.MSG_FAILED, btnIntegrityServerSignonTest.Text) & " " & My.Resources.MSG_SEE_LOG_TAB,
                    MsgBoxStyle.Critical, _mySettings.ProductName)
            Finally
                sqlConn.Close()
                SqlClient.SqlConnection.ClearPool(sqlConn)
                Cursor = Cursors.Default
                Enabled = True
            End Try
        End If
    End Sub

    Private Sub btnIntegrityAccpacDB_New_Click(sender As System.Object, e As System.EventArgs) Handles btnIntegrityAccpacDB_New.Click
        cboIntegrityCompany_Add.Text = String.Empty
        ' Text and Tag are made equal (both blank), so leaving the combo does not trigger a
        ' reload.
        cboIntegrityCompany_Add.Tag = cboIntegrityCompany_Add.Text
        ClearFastDbCheckSettings()
    End Sub

    ''' <summary>
    ''' Progress callback for the fast check. A Started event creates and shows the meter only when
    ''' none is open. Finished closes it and sets it to Nothing, so the next Started creates a new
    ''' one. While a meter is open the result is False once the user has cancelled. With no meter
    ''' open, including right after Finished, the result is True.
    ''' </summary>
    Public Function FastCheckCallback(testEvent As TestEvent) As Boolean
        Select Case testEvent.eventId
            Case TestEventID.Started
                If _meter Is Nothing Then
                    _meter = New Meter
                    _meter.SetTitle($"{_mySettings.ProductName} - Checking {testEvent.databaseName}")
                    _meter.SetMessage(testEvent.msg)
                    _meter.Show()
                    _meter.BringToFront()
                    ' DoEvents lets the new meter paint before control returns to the caller.
                    Application.DoEvents()
                End If
            Case TestEventID.Progress
                If _meter IsNot Nothing Then _meter.SetMessage(testEvent.msg)
            Case TestEventID.Query
                If _meter IsNot Nothing Then _meter.SetMessage(testEvent.msg)
            Case TestEventID.Schema
                If _meter IsNot Nothing Then _meter.SetMessage(testEvent.msg)
            Case TestEventID.Validating
                If _meter IsNot Nothing Then _meter.SetMessage("")
            Case TestEventID.Finished
                If _meter IsNot Nothing Then
                    _meter.SetMessage(testEvent.msg)
                    _meter.Close()
                    _meter = Nothing
                End If
        End Select
        If _meter IsNot Nothing Then
            Return Not _meter.IsCancelled
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' When saved credentials exist, checking the box may first run the worker, which fills in the
    ''' company's own details. The saved values are set afterwards and take precedence.
    ''' </summary>
    Private Sub SetUseFastDbCheckFields(sOrgId As String)
        Dim creds As Credentials = GetFastDbCheckCredentials(sOrgId)

        If creds.ServerName <> String.Empty Then
            chkUseFastDbCheck.Checked = True
            cboIntegrityServerName.Text = creds.ServerName
            txtIntegrityServerLoginID.Text = creds.UserID
            txtIntegrityServerPassword.Text = creds.ClearPassword
            cboIntegrityDatabaseName.Text = creds.Database
        Else
            chkUseFastDbCheck.Checked = False
            ' The explicit call is needed because setting Checked to False when it is already
            ' False raises no event, and the old fields would otherwise remain.
            chkUseFastDBCheck_CheckedChanged()
        End If
    End Sub

    Private Sub cboIntegrityCompany_Add_Leave(sender As Object, e As EventArgs) Handles cboIntegrityCompany_Add.Leave
        ' Tag holds the last company ID loaded. Credentials are reloaded only when the typed text
        ' differs from it, so tabbing through without editing keeps any unsaved edits.
        If cboIntegrityCompany_Add.Text <> cboIntegrityCompany_Add.Tag Then
            SetUseFastDbCheckFields(cboIntegrityCompany_Add.Text)
            cboIntegrityCompany_Add.Tag = cboIntegrityCompany_Add.Text
        End If
    End Sub

    ''' <summary>
    ''' Mirrors SetUseFastDbCheckFields for fast loading, and also restores the restore-as company
    ''' and data format from the saved credentials.
    ''' </summary>
    Private Sub SetUseFastDbToolsFields(sOrgId As String)
        Dim creds As Credentials = GetFastDbLoadCredentials(sOrgId)
        If creds.ServerName <> String.Empty Then
            chkUseFastDbTools.Checked = True
            cboServerName.Text = creds.ServerName
            txtServerLoginID.Text = creds.UserID
            txtServerPassword.Text = creds.ClearPassword
            cboDatabaseName.Text = creds.Database
            cboAccpacDBRestoreAs.Text = creds.OrgIDRestoreAs
            cboFormat.Text = creds.DataFormat.ToString
        Else
            chkUseFastDbTools.Checked = False
            chkUseFastDBTools_CheckedChanged()
        End If
    End Sub

    Private Sub cboAccpacDB_add_Leave(sender As Object, e As EventArgs) Handles cboAccpacDB_add.Leave
        If cboAccpacDB_add.Text <> cboAccpacDB_add.Tag Then
            SetUseFastDbToolsFields(cboAccpacDB_add.Text)
            cboAccpacDB_add.Tag = cboAccpacDB_add.Text
        End If
    End Sub

    Private Sub BuildArchiveMenu()
        ArchiveToolStripMenuItem.DropDownItems.Clear()

        ' In VB, comparing a String with Nothing is true for both Nothing and an empty string, so
        ' an unset or blank folder adds no items and shows no message.
        If _mySettings.TargetFolder = Nothing Then
            'Do nothing.
        ElseIf Not Directory.Exists(_mySettings.TargetFolder) Then
            MsgBox(String.Format(My.Resources.ERROR_ARCHIVE_FOLDER_DOES_NOT_EXIST, _mySettings.TargetFolder), MsgBoxStyle.Exclamation, _mySettings.ProductName)
        Else
            Dim dirInfo As DirectoryInfo = New DirectoryInfo(_mySettings.TargetFolder)
            Dim archiveDirs As DirectoryInfo() = dirInfo.GetDirectories()
            ' The anchored pattern accepts only names made of exactly four digits, an underscore,
            ' two digits, an underscore and two digits. Any other subfolder is ignored.
            Dim r As New System.Text.RegularExpressions.Regex("^\d{4}_\d{2}_\d{2}$")
            ' Items appear in the order GetDirectories returns the folders. No sorting is applied.
            For Each d As DirectoryInfo In archiveDirs
                If r.IsMatch(d.Name) Then
                    Dim folderToolStripMenuItem As New ToolStripMenuItem
                    folderToolStripMenuItem.Text = d.Name
                    folderToolStripMenuItem.Name = d.Name
                    ArchiveToolStripMenuItem.DropDownItems.Add(folderToolStripMenuItem)
                    Dim sArchivePath As String = _myTools.AppendPath(_mySettings.TargetFolder, d.Name, "Download")
                    If Directory.Exists(sArchivePath) Then
                        ' A decompress item is added only when the Download subfolder holds the
                        ' first volume (".001") of the compressed file. Otherwise the date folder
                        ' shows as an item with no children.
                        If File.Exists(_myTools.AppendPath(sArchivePath, My.Settings.COMPRESSION_FILENAME & ".001")) Then
                            Dim decompressToolStripMenuItem As New ToolStripMenuItem
                            decompressToolStripMenuItem.Text = My.Resources.DECOMPRESS_ARCHIVE
                            ' The prefix plus the folder name is the only link between the menu
                            ' item and its folder. DecompressArchiveToolStripMenuItem_Click strips
                            ' the prefix to get the folder name back.
                            decompressToolStripMenuItem.Name = DecompressMenuItemPrefix & d.Name
                            ' The items are new on every rebuild, so each item gets exactly one
                            ' handler.
                            AddHandler decompressToolStripMenuItem.Click, AddressOf DecompressArchiveToolStripMenuItem_Click
                            folderToolStripMenuItem.DropDownItems.Add(decompressToolStripMenuItem)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Extracts the archive into its own date folder. For a folder named D, this clears D\Dump,
    ''' then runs 7z on D\Download\&lt;COMPRESSION_FILENAME&gt;.001 with D as the output folder.
    ''' </summary>
    Private Sub DecompressArchiveToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If menuItem Is Nothing Then Exit Sub
        ' Ignores any sender that is not a menu item named with the decompress prefix.
        If Not menuItem.Name.StartsWith(DecompressMenuItemPrefix) Then Exit Sub
        Dim archiveName As String = menuItem.Name.Substring(DecompressMenuItemPrefix.Length)
        If MsgBox(String.Format(My.Resources.MSG_DECOMPRESS_ARCHIVE, archiveName), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _mySettings.ProductName) = MsgBoxResult.No Then Exit Sub
        Dim archiveDir As String = _myTools.AppendPath(_mySettings.TargetFolder, archiveName)
        Dim sDumpDir As String = _myTools.AppendPath(archiveDir, "Dump")
        Dim sArchiveDir As String = _myTools.AppendPath(archiveDir, "Download")
        If Directory.Exists(sDumpDir) Then _myTools.ClearFolder(sDumpDir, False)
        Dim sArchivePath As String = _myTools.AppendPath(sArchiveDir, My.Settings.COMPRESSION_FILENAME & ".001")

        Try
            If _myTools.SevenZipExists Then
                Using myProcess As New Process
                    myProcess.StartInfo.FileName = Path.Combine(_myTools.SevenZipPath, "7z.exe")
                    ' "x" extracts with folder paths, "-y" answers yes to 7-Zip's prompts, and
                    ' "-o" sets the output folder. The paths are quoted so that spaces do not
                    ' split them.
                    myProcess.StartInfo.Arguments = "x -y -o""" & archiveDir & """ """ & sArchivePath & """"
                    If Debugger.IsAttached Then _myTools.LogAppend(myProcess.StartInfo.FileName & " " & myProcess.StartInfo.Arguments)
                    myProcess.Start()
                    ' WaitForExit blocks the UI thread until 7-Zip ends. The process exit code is
                    ' not read.
                    myProcess.WaitForExit()
                End Using
            Else
                ' Throwing here routes a missing 7-Zip to the same message and cleanup as a failed
                ' run.
                Throw New Exception("System error. Missing files required to decompress archive.")
            End If
        Catch ex As Exception
            MsgBox($"An error occurred while decompressing the archive. Error={ex.Message}. Re-install {_mySettings.ProductName}.", MsgBoxStyle.Information, _mySettings.ProductName)
            ' Dump is cleared again after a failure so no partial extraction is left in it.
            _myTools.ClearFolder(sDumpDir, False)
            Exit Sub
        End Try
    End Sub

    Private Sub ArchiveToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles ArchiveToolStripMenuItem.DropDownOpening
        ' Rebuilding on every opening makes the menu reflect the folders on disk at that moment.
        BuildArchiveMenu()
    End Sub

    Private Sub DeleteDirectory(sDirectory As String)
        If Directory.Exists(sDirectory) Then
            ' The True argument deletes the folder and everything in it. A missing folder is
            ' skipped without error.
            Directory.Delete(sDirectory, True)
        End If
    End Sub

    ''' <summary>
    ''' True only when the current Windows identity is in the built-in Administrators role. Any
    ''' exception while checking gives False.
    ''' </summary>
    Private ReadOnly Property IsAdministrator() As Boolean
        Get
            Try
                Using id As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()

                    Dim principal As New System.Security.Principal.WindowsPrincipal(id)
                    Return principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
                End Using
            Catch
                Return False
            End Try
        End Get
    End Property

End Class
