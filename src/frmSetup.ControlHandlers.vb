' Event handlers and helpers for the setup form, which copies control values into _mySettings,
' saves them as XML, and runs connection tests. GetSettings gathers every control into
' _mySettings, and btnSave_Click serializes the result only after that succeeds. The FTP and mail
' tests share one pattern: disable the form, clear the log and run the test through _myTools, then
' report success or failure and offer the protocol log file if one exists. Several handlers call a
' parameterless overload of the same name, so the control state can also be refreshed without
' event arguments. List boxes hold comma-joined values built and split by SetListValues and
' GetListValues.
Imports System.IO
Imports LansaTra.AccpacAPI
Imports LansaTra.DBTestLib

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    Private Sub btnSharedFolder_Click(sender As Object, e As EventArgs) Handles btnSharedFolder.Click
        Dim sFolder As String
        Dim d As System.IO.DirectoryInfo
        ' An empty result leaves the text box unchanged.
        sFolder = BrowseDirectorysOnly.BrowseForFolder(Me, lblSharedFolderSelect.Text, txtSharedFolderSelect_Add.Text)
        If sFolder.Length <> 0 Then
            d = New System.IO.DirectoryInfo(sFolder)
            ' Only the last path segment is stored, unlike the full paths kept for the target and
            ' working folders; for example "C:\Data\Shared" becomes "Shared".
            txtSharedFolderSelect_Add.Text = d.Name
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim sa As New AboutBox(_mySettings.ProductName, _mySettings.ProductTitle, _mySettings.UrlLatestFeatures)
        sa.ShowDialog()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The form's controls are copied into _mySettings first; if any copy fails, nothing is
        ' shown or written.
        If GetSettings() = False Then Exit Sub
        SaveFileDialog1.FileName = txtSettingsFile.Text
        Dim srFile As StreamWriter = Nothing

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try

                'Work-around for the SaveFileDialog control saving long xyz.gne.xml file names
                'as xyz~1.gne.xml file names.
                txtSettingsFile.Text = SaveFileDialog1.FileName
                txtSettingsFile.Refresh()

                Dim serializer As System.Xml.Serialization.XmlSerializer

                ' The serializer is built from the runtime type of _mySettings, so any properties
                ' of a derived settings type are written too.
                serializer = New System.Xml.Serialization.XmlSerializer(_mySettings.GetType())

                srFile = New System.IO.StreamWriter(txtSettingsFile.Text)
                serializer.Serialize(srFile, _mySettings)
                srFile.Close()
                ' The changed flag is cleared only after Serialize and Close have both completed,
                ' so a failed write leaves the settings marked as changed.
                _mySettings.ClearChanged()

                ' Remembers the saved path in user settings so it can be offered as the last XML
                ' file.
                My.Settings.LAST_XML_FILE = txtSettingsFile.Text
                My.Settings.Save()

            Catch ex As Exception
                ' The error message includes the file path that failed, which is the path the
                ' dialog returned.
                MsgBox(String.Format(My.Resources.ERROR_SAVE_SETTINGS, _mySettings.ProductName, txtSettingsFile.Text, ex.Message), MsgBoxStyle.Exclamation, _mySettings.ProductName)
            Finally
                If srFile IsNot Nothing Then srFile.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Relabels the tabs, check boxes and process button with the selected mode's text. It then
    ''' swaps the controls shown for restore and for other modes.
    ''' </summary>
    Private Sub cboMyMode_SelectedIndexChanged()
        TabBackupRestore.Text = cboMyMode.Text
        TabSQLDatabases.Text = String.Format(My.Resources.BACKUP_RESTORE_MSSQL_DATABASES, cboMyMode.Text)
        chkUseFastDbTools.Text = String.Format(My.Resources.USING_FAST_DBTOOLS, cboMyMode.Text)
        chkUseFastDbCheck.Text = My.Resources.USING_FAST_DATA_INTEGRITY
        btnProcess.Text = cboMyMode.Text
        chkBackupSharedFolder.Text = String.Format("{0} {1}", cboMyMode.Text, My.Resources.SHARED_FOLDER)
        ' The match against the restore mode ignores case. Restore shows the download and
        ' restore-as options and hides the format picker; any other mode does the reverse.
        If cboMyMode.Text.ToUpper = My.Settings.MODE_RESTORE.ToUpper Then
            chkFtpUpload.Text = My.Resources.FTP_DOWNLOAD
            chkFtpLeaveFiles.Visible = True
            chkKeepDownloadFiles.Visible = True
            chkRestoreOrgsTable.Visible = True
            lblAccpacRestoreAsDB.Visible = True
            cboAccpacDBRestoreAs.Visible = True
            lbFormat.Visible = False
            cboFormat.Visible = False
        Else
            chkFtpUpload.Text = My.Resources.FTP_UPLOAD
            chkFtpLeaveFiles.Visible = False
            chkKeepDownloadFiles.Visible = False
            chkRestoreOrgsTable.Visible = False
            lblAccpacRestoreAsDB.Visible = False
            cboAccpacDBRestoreAs.Visible = False
            lbFormat.Visible = True
            cboFormat.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The event handler only forwards to the parameterless overload.
    ''' </summary>
    Private Sub cboMyMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMyMode.SelectedIndexChanged
        cboMyMode_SelectedIndexChanged()
    End Sub

    Private Sub btnFtpTest_Click(sender As Object, e As EventArgs) Handles btnFtpTest.Click
        ' The whole form is disabled while the test runs, so the user cannot start a second test
        ' or edit fields mid-test.
        Enabled = False
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            _myTools.LogClear()
            _myTools.LogIt(String.Format(My.Resources.MSG_STARTED, btnFtpTest.Text), EventLogEntryType.Information)

            Dim sMsg As String
            ' The test passes the form's current FTP fields directly rather than values from
            ' _mySettings, so unsaved edits are tested.
            If _myTools.List(txtFtpServer.Text, cboFtpProtocol.SelectedIndex, txtFtpID.Text, txtFtpPass.Text, txtFtpPort.Text, chkFtpEnableSSL.Checked, txtFtpRemotePath.Text, True, EventLogEntryType.Error) = True Then
                sMsg = String.Format(My.Resources.MSG_SUCCEEDED, btnFtpTest.Text)
                _myTools.LogIt(sMsg, EventLogEntryType.Information)
                MsgBox(sMsg, MsgBoxStyle.Information, _mySettings.ProductName)
            Else
                sMsg = String.Format(My.Resources.MSG_FAILED, btnFtpTest.Text)
                _myTools.LogIt(sMsg, EventLogEntryType.Information)
                sMsg = String.Format("{0} failed. See Log tab for a failure summary.", btnFtpTest.Text)
                ' The offer to open the protocol log appears only when Tools.FtpLogFile exists;
                ' otherwise a plain failure message is shown.
                If System.IO.File.Exists(Tools.FtpLogFile) = False Then
                    MsgBox(sMsg, MsgBoxStyle.Critical, _mySettings.ProductName)
                Else
                    sMsg &= vbNewLine & vbNewLine & "There is also a communication protocol log that provides technical details of the failure. Do you want to see this log now?"
                    ' DefaultButton2 makes No the default, so pressing Enter does not open the
                    ' log.
                    If MsgBox(sMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _mySettings.ProductName) = MsgBoxResult.Yes Then
                        ' Process.Start on a file path opens it with the application registered
                        ' for its file type.
                        System.Diagnostics.Process.Start(Tools.FtpLogFile)
                    End If
                End If
            End If
        Catch ex As Exception
            _myTools.LogIt("    " & ex.Message, EventLogEntryType.Information)
            _myTools.LogIt(String.Format(My.Resources.MSG_FAILED, btnFtpTest.Text), EventLogEntryType.Information)
            MsgBox(String.Format(My.Resources.MSG_FAILED, btnFtpTest.Text) & " " & My.Resources.MSG_SEE_LOG_TAB, MsgBoxStyle.Critical, _mySettings.ProductName)
        End Try
        ' The cursor and Enabled state are restored after the Try block, which is reached on both
        ' the normal path and the caught-exception path.
        Cursor = System.Windows.Forms.Cursors.Default
        Enabled = True
    End Sub

    ''' <summary>
    ''' Returns True when YourCompanyEmail appears anywhere in the text, ignoring case, so a list
    ''' holding that address among others also matches.
    ''' </summary>
    Private Function EmailToYourCompanyDotCom(sEmail As String)
        Return sEmail.IndexOf(YourCompanyEmail, 0, StringComparison.InvariantCultureIgnoreCase) <> -1
    End Function

    Private Sub btnMailTest_Click(sender As Object, e As EventArgs) Handles btnMailTest.Click
        Enabled = False
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim sMsg, sBody As String
        Dim bSucceededInsecure As Boolean
        Try
            _myTools.LogClear()
            _myTools.LogIt(String.Format(My.Resources.MSG_STARTED, btnMailTest.Text), EventLogEntryType.Information)

            ' Throwing here sends validation failures into the same Catch block as send errors, so
            ' they are logged and reported identically.
            If String.IsNullOrWhiteSpace(txtSmtpServer.Text) = True Then Throw New Exception(String.Format(My.Resources.ERROR_BLANK, My.Resources.MAIL_SERVER_LABEL))

            'to prevent users accidentally sending email to our support!
            If EmailToYourCompanyDotCom(txtMailTo.Text) Then Throw New Exception(String.Format("{0} is not a valid email address.", YourCompanyEmail))

            ' The test body contains the job name, licensee and formatted license key, so the
            ' received mail identifies the installation that sent it.
            sBody = String.Format(My.Resources.TEST_EMAIL_BODY, _mySettings.ProductName) & Environment.NewLine & Environment.NewLine & _
              _mySettings.JobName & Environment.NewLine & Environment.NewLine & _
              _licenseInformation.Licensee & Environment.NewLine & _
              _licenseInformation.FormattedLicenseKey & Environment.NewLine

            ' bSucceededInsecure is read after the call. When it comes back True, the send only
            ' succeeded with SSL unchecked, and the message says so instead of plain success.
            If _myTools.SendTestMail(txtMailTo.Text, txtMailFrom.Text, txtSmtpServer.Text, txtSmtpPort.Text, _mySettings.ProductName, sBody, chkSmtpEnableSSL.Checked, txtSMTPAccountName.Text, txtSMTPPassword.Text, bSucceededInsecure) Then
                ' The insecure flag comes back set only when the send succeeded with SSL turned
                ' off; the message then tells the user to uncheck the SSL box.
                If bSucceededInsecure = False Then
                    sMsg = String.Format(My.Resources.MSG_SUCCEEDED, btnMailTest.Text)
                Else
                    sMsg = String.Format("{0} failed with '{1}' checked. However, {0} succeeded with '{1}' unchecked. {2} {3} does not support '{1}' so it should be unchecked.", btnMailTest.Text, chkSmtpEnableSSL.Text, lblSmtpServer.Text, txtSmtpServer.Text)
                End If
                _myTools.LogIt(sMsg, EventLogEntryType.Information)
                MsgBox(sMsg, MsgBoxStyle.Information, _mySettings.ProductName)
            Else
                sMsg = String.Format(My.Resources.MSG_FAILED, btnMailTest.Text)
                _myTools.LogIt("    " & sMsg, EventLogEntryType.Information)
                sMsg = String.Format("{0} failed. See Log tab for a failure summary.", btnMailTest.Text)
                ' This mirrors the FTP test but checks Tools.EmailLogFile.
                If File.Exists(Tools.EmailLogFile) = False Then
                    MsgBox(sMsg, MsgBoxStyle.Critical, _mySettings.ProductName)
                Else
                    sMsg &= vbNewLine & vbNewLine & "There is also a communication protocol log that provides technical details of the failure. Do you want to see this log now?"
                    If MsgBox(sMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _mySettings.ProductName) = MsgBoxResult.Yes Then
                        System.Diagnostics.Process.Start(Tools.EmailLogFile)
                    End If
                End If
            End If
        Catch ex As Exception
            _myTools.LogIt(ex.Message, EventLogEntryType.Information)
            _myTools.LogIt(String.Format(My.Resources.MSG_FAILED, btnMailTest.Text), EventLogEntryType.Information)
            MsgBox(String.Format(My.Resources.MSG_FAILED, btnMailTest.Text) & " " & My.Resources.MSG_SEE_LOG_TAB, MsgBoxStyle.Critical, _mySettings.ProductName)
        End Try
        Cursor = System.Windows.Forms.Cursors.Default
        Enabled = True
    End Sub

    Private Sub btnTargetFolder_Click(sender As Object, e As EventArgs) Handles btnTargetFolder.Click
        Dim sFolder As String
        sFolder = BrowseDirectorysOnly.BrowseForFolder(Me, lblTargetFolder.Text, txtTargetFolder.Text)
        ' Stores the full selected path, not just the folder name.
        If sFolder.Length <> 0 Then txtTargetFolder.Text = sFolder
    End Sub

    ''' <summary>
    ''' Enables or disables the integrity group box and the days-to-keep box together with the check
    ''' box.
    ''' </summary>
    Private Sub chkDataIntegrity_CheckedChanged()
        gpbIntegrity.Enabled = chkDataIntegrity.Checked
        txtDaysToKeepIntegirtyLogs.Enabled = chkDataIntegrity.Checked
    End Sub

    Private Sub chkDataIntegrity_CheckedChanged(sender As Object, e As EventArgs) Handles chkDataIntegrity.CheckedChanged
        ' The order matters: the integrity controls are updated first, then
        ' chkUseFastDBCheck_CheckedChanged runs, so both follow this check box.
        chkDataIntegrity_CheckedChanged()
        chkUseFastDBCheck_CheckedChanged()
    End Sub

    ''' <summary>
    ''' The same pattern as the other check boxes: the group box is enabled exactly when the check
    ''' box is checked.
    ''' </summary>
    Private Sub chkBackupSharedFolder_CheckedChanged()
        gpbSharedFolder.Enabled = chkBackupSharedFolder.Checked
    End Sub

    Private Sub chkBackupSharedFolder_CheckedChanged(sender As Object, e As EventArgs) Handles chkBackupSharedFolder.CheckedChanged
        chkBackupSharedFolder_CheckedChanged()
    End Sub

    Private Sub chkFtpUpload_CheckedChanged()
        gpbFtp.Enabled = chkFtpUpload.Checked
    End Sub

    Private Sub chkFtpUpload_CheckedChanged(sender As Object, e As EventArgs) Handles chkFtpUpload.CheckedChanged
        chkFtpUpload_CheckedChanged()
    End Sub

    Private Sub chkSendMailTo_CheckedChanged()
        gpbEmail.Enabled = chkSendMailTo.Checked
    End Sub

    Private Sub chkSendMailTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkSendMailTo.CheckedChanged
        chkSendMailTo_CheckedChanged()
    End Sub

    ''' <summary>
    ''' Clears the list and fills it from a comma-separated string, then selects the last item; for
    ''' "a,b,c" the list gets three items and SelectedIndex 2. An empty string leaves the list empty
    ''' with no selection.
    ''' </summary>
    Private Shared Sub SetListValues(ByRef list As ListBox, sList As String)
        list.Items.Clear()
        If sList <> "" Then
            ' Items are split on every comma and not trimmed, so "a, b" yields "a" and " b".
            Dim sValues() As String = sList.Split(","c)
            For i As Integer = 0 To sValues.Length - 1
                list.Items.Insert(i, sValues(i))
            Next i
            list.SelectedIndex = list.Items.Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected item and keeps a neighbour selected. Nothing happens when no item text
    ''' is selected.
    ''' </summary>
    Private Sub RemoveListItem(ByRef list As ListBox)
        If list.Text <> "" Then
            Dim i As Integer = list.SelectedIndex
            list.Items.RemoveAt(i)
            ' Removing the last of three items (index 2) leaves two items, so the selection moves
            ' back to index 1. Removing the only item gives -1, and no selection is set.
            If i > list.Items.Count - 1 Then i -= 1
            If i >= 0 Then
                list.SelectedIndex = i
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the trimmed text just after the current selection and selects it. It returns False for
    ''' blank text or for an exact, case-sensitive duplicate.
    ''' </summary>
    Private Function AddListItem(ByRef list As ListBox, sText As String) As Boolean
        If Trim(sText) <> "" Then
            Dim sAdd As String = Trim(sText)
            For Each sTest As String In list.Items
                If sTest = sAdd Then
                    'it already exists
                    Return False
                End If
            Next
            ' With [a,b,c] and b selected (index 1), the new item goes in at index 2, giving
            ' [a,b,new,c], and becomes selected. With nothing selected (-1), it goes in at index
            ' 0.
            list.Items.Insert(list.SelectedIndex + 1, Trim(sText))
            list.SelectedIndex += 1
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Joins all items with commas, the inverse of SetListValues; an item that itself contains a
    ''' comma will come back as two items when reloaded.
    ''' </summary>
    Private Function GetListValues(list As ListBox) As String
        Dim sList = String.Empty
        For i As Integer = 0 To list.Items.Count - 1
            If sList <> "" Then sList += ","
            sList &= list.Items.Item(i)
        Next i
        Return sList
    End Function

    ''' <summary>
    ''' Sets the shared _nonNumberEntered flag for a key-down code. The flag is cleared for top-row
    ''' digits, keypad digits and Backspace, and set for every other key.
    ''' </summary>
    Private Sub IsKeyNonNumeric(keyCode As Keys)
        _nonNumberEntered = False
        If keyCode < Keys.D0 OrElse keyCode > Keys.D9 Then
            If keyCode < Keys.NumPad0 OrElse keyCode > Keys.NumPad9 Then
                'Determine whether the keystroke is Backspace.
                If keyCode <> Keys.Back Then
                    'A non-numerical keystroke was pressed.

                    'Set the flag to True and evaluate in KeyPress event.
                    _nonNumberEntered = True
                End If
            End If
        End If

    End Sub

    Private Sub txtSmtpPort_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSmtpPort.KeyDown
        ' KeyDown fires before KeyPress for the same keystroke, so the flag set here is the one
        ' the KeyPress handler reads.
        IsKeyNonNumeric(e.KeyCode)
    End Sub

    Private Sub txtSmtpPort_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSmtpPort.KeyPress
        If _nonNumberEntered = True Then
            ' Marking the KeyPress as handled stops the character from reaching the text box.
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The same digit-only filter as the SMTP port box, using the same shared flag.
    ''' </summary>
    Private Sub txtFtpMaxDelay_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFtpMaxDelay.KeyDown
        IsKeyNonNumeric(e.KeyCode)
    End Sub

    Private Sub txtFtpMaxDelay_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFtpMaxDelay.KeyPress
        If _nonNumberEntered = True Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The same digit-only filter, applied to the FTP delay box.
    ''' </summary>
    Private Sub txtFtpDelay_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFtpDelay.KeyDown
        IsKeyNonNumeric(e.KeyCode)
    End Sub

    Private Sub txtFtpDelay_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFtpDelay.KeyPress
        If _nonNumberEntered = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnWorkingFolder_Click(sender As Object, e As EventArgs) Handles btnWorkingFolder.Click
        Dim sFolder As String
        sFolder = BrowseDirectorysOnly.BrowseForFolder(Me, lblWorkingFolder.Text, txtWorkingFolder.Text)
        If sFolder.Length <> 0 Then txtWorkingFolder.Text = sFolder
    End Sub

    ''' <summary>
    ''' Proceeds only on an explicit Yes; the default button is No.
    ''' </summary>
    Private Sub btnProcess_Click(sender As Object, e As EventArgs) Handles btnProcess.Click
        If MessageBox.Show(My.Resources.MSG_PROCEED, _mySettings.ProductName, MessageBoxButtons.YesNo, _
           MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            DisableControls()
            ' This calls the form's own Process method, not System.Diagnostics.Process. Controls
            ' are disabled before the run and re-enabled after it returns.
            Process()
            EnableControls()
        End If
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        ' The menu item reuses the close button's handler, so both share one close path.
        btnClose_Click(sender, e)
    End Sub

    Private Sub LansaTraSoftwareIncHomePageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LansaTraSoftwareIncHomePageToolStripMenuItem.Click
        Try
            ' Process.Start with a URL opens it in the default browser; failure to launch raises
            ' Win32Exception, which gets its own message below.
            System.Diagnostics.Process.Start(My.Settings.URLLansaTra)
        Catch ex As System.ComponentModel.Win32Exception
            MsgBox(String.Format(My.Resources.MSG_CANNOT_LAUNCH_WEB_PAGE, LansaTraSoftwareIncHomePageToolStripMenuItem.Text), MsgBoxStyle.Critical, Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the lowercase first letter of the selected unit to the size text; for example "50"
    ''' with a unit item starting with "M" gives "50m".
    ''' </summary>
    Private Function GetCompressionFileSize() As String
        Return txtFileSize.Text & Mid(cboFileSizeUOM.SelectedItem, 1, 1).ToLower
    End Function

    ''' <summary>
    ''' Copies every setup control into _mySettings. If any assignment throws, for example when
    ''' converting text to a property's type, the error is logged and the function returns False,
    ''' and callers such as btnSave_Click stop.
    ''' </summary>
    Private Function GetSettings() As Boolean
        Try
            _mySettings.Mode = cboMyMode.Text
            _mySettings.AccpacVersion = cboAccpacVersion.Text
            _mySettings.JobName = txtTaskName.Text
            _mySettings.AccpacUser = txtAccpacUser.Text
            _mySettings.AccpacClearPassword = txtAccpacPass.Text
            _mySettings.AccpacLoginDB = cboAccpacLoginDB.Text
            _mySettings.AccpacDatabases = GetListValues(LstAccpacDB)
            _mySettings.WorkingFolder = txtWorkingFolder.Text
            _mySettings.BackupSharedFolder = chkBackupSharedFolder.Checked
            _mySettings.SharedFolderSelect = GetListValues(lstSharedFolderSelect)
            _mySettings.TargetFolder = txtTargetFolder.Text
            _mySettings.NumberOfArchives = txtNumberOfArchives.Text
            ' In Visual Basic, CInt of a Boolean gives -1 for True and 0 for False, so a checked
            ' box stores -1.
            _mySettings.RestoreOrgsTable = CInt(chkRestoreOrgsTable.Checked)

            _mySettings.IntegrityCheck = chkDataIntegrity.Checked
            _mySettings.IntegrityCompany = GetListValues(lstIntegrityCompany)
            _mySettings.IntegrityLogPath = txtIntegrityLogPath.Text
            _mySettings.NumberOfDaysToKeepIntegrityCheckLogs = txtDaysToKeepIntegirtyLogs.Text

            _mySettings.FtpFiles = chkFtpUpload.Checked
            _mySettings.FtpServer = txtFtpServer.Text
            _mySettings.FtpUser = txtFtpID.Text
            _mySettings.FtpClearPassword = txtFtpPass.Text
            _mySettings.FtpRemotePath = txtFtpRemotePath.Text
            _mySettings.FtpMaxDelay = txtFtpMaxDelay.Text
            _mySettings.FtpDelay = txtFtpDelay.Text
            _mySettings.FtpFileSize = txtFileSize.Text
            _mySettings.FtpFileSizeUnit = cboFileSizeUOM.Text
            _mySettings.FtpPort = txtFtpPort.Text
            _mySettings.FtpLeaveFiles = chkFtpLeaveFiles.Checked
            _mySettings.KeepDownloadFiles = chkKeepDownloadFiles.Checked
            _mySettings.FtpEnableSSL = chkFtpEnableSSL.Checked
            _mySettings.FtpProtocol = cboFtpProtocol.SelectedIndex

            _mySettings.MailSendLog = chkSendMailTo.Checked
            _mySettings.MailTo = txtMailTo.Text
            _mySettings.MailFrom = txtMailFrom.Text
            _mySettings.MailServer = txtSmtpServer.Text
            _mySettings.MailPort = txtSmtpPort.Text
            _mySettings.SMTPEnableSSL = chkSmtpEnableSSL.Checked
            _mySettings.SMTPAccountName = txtSMTPAccountName.Text
            _mySettings.SMTPClearPassword = txtSMTPPassword.Text

            _mySettings.MailSubject = txtMailSubject.Text
            _mySettings.MailZipAttachments = chkMailZipAttachedFiles.Checked
            _mySettings.LogLevel = cboLogLevel.Text

            ' These three values are taken from the form's own members rather than from controls
            ' on this page.
            _mySettings.FastDBLoadSettings = FastDbLoadCredentials
            _mySettings.FastDBCheckSettings = FastDbCheckCredentials
            _mySettings.MSSQLDatabaseSettings = MssqlServerDatabases

            Return True
        Catch ex As Exception
            _myTools.LogIt(ex.Message, EventLogEntryType.Information)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the license is inactive or already expired. A license within
    ''' LicenseGracePeriod of expiry only logs a warning and still returns True.
    ''' </summary>
    Private Function LicenseValid()
        Dim iNumberOfDaysLeft As Integer
        Dim sMsg As String
        If _licenseInformation.Active = False Then
            sMsg = String.Format(My.Resources.ERROR_LICENSE_INVALID, _mySettings.ProductName)
            _myTools.LogIt(sMsg, EventLogEntryType.Error)
            ' The Windows event log entry is written only when not running in setup mode; the
            ' in-app log entry is always written.
            If _mySettings.Setup = False Then _myTools.WriteToEventLog(sMsg, Application.ProductName, EventLogEntryType.Error, "Application")
            Return False         'the license is no longer any good...we have to quit
        ElseIf _licenseInformation.Expired(0) Then
            sMsg = String.Format(My.Resources.ERROR_LICENSE_EXPIRED, _mySettings.ProductName)
            _myTools.LogIt(sMsg, EventLogEntryType.Error)
            If _mySettings.Setup = False Then _myTools.WriteToEventLog(sMsg, Application.ProductName, EventLogEntryType.Error, "Application")
            Return False         'the license has expired.
        ElseIf _licenseInformation.Expired(LicenseGracePeriod, iNumberOfDaysLeft) = True Then
            Select Case iNumberOfDaysLeft
                Case 0
                    _myTools.LogIt(String.Format(My.Resources.ERROR_LICENSE_EXPIRES_TODAY, _mySettings.ProductName), EventLogEntryType.Information)
                Case 1
                    _myTools.LogIt(String.Format(My.Resources.ERROR_LICENSE_EXPIRES_IN_ONE_DAY, _mySettings.ProductName, iNumberOfDaysLeft), EventLogEntryType.Information)
                Case Else
                    _myTools.LogIt(String.Format(My.Resources.ERROR_LICENSE_ABOUT_TO_EXPIRE, _mySettings.ProductName, iNumberOfDaysLeft), EventLogEntryType.Information)
            End Select
        End If
        Return True

    End Function

End Class
