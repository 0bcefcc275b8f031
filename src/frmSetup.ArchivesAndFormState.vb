' Partial form logic that loads and saves the XML settings file, re-checks the license, filters
' numeric text boxes, and locks the form while a job runs. It also prunes and reports the
' date-named archive folders, deletes old integrity-check logs, and saves and restores the window
' layout. A loaded file becomes _mySettings, and a new Tools built from it does the logging and
' folder removal. UpdateForm then shows the values, and ClearChanged resets the Changed flag that
' FormClosing checks before asking to save. Archive handling keys on subfolders of TargetFolder
' named as four, two and two digits joined by underscores. In restore mode, only folders that
' AnythingDownloaded accepts count toward the limit.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    Private Sub txtFileSize_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFileSize.KeyDown
        'Was a valid number or backspace was pressed
        IsKeyNonNumeric(e.KeyCode)
    End Sub

    ''' <summary>
    ''' Windows Forms raises KeyDown before KeyPress for the same keystroke, so IsKeyNonNumeric has
    ''' already run for this key when _nonNumberEntered is read here.
    ''' </summary>
    Private Sub txtFileSize_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFileSize.KeyPress
        'Check for a non-number.  If found, kill the keypress
        If _nonNumberEntered = True Then
            ' Marking the event handled stops the character from reaching the text box, so
            ' rejected keys never appear in the field.
            e.Handled = True
        End If
    End Sub

    Private Sub btnSettingsFile_Click(sender As Object, e As EventArgs) Handles btnSettingsFile.Click
        'Setting file location
        Me.OpenFileDialog1.FileName = Me.txtSettingsFile.Text
        Me.OpenFileDialog1.Filter = My.Resources.XML_FILE_FILTER
        Me.OpenFileDialog1.DefaultExt = "xml"
        ' The dialog already refuses names that do not exist, but the File.Exists check below
        ' still guards the read.
        Me.OpenFileDialog1.CheckFileExists = True

        If (Me.OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            Me.txtSettingsFile.Text = Me.OpenFileDialog1.FileName
            'Read file in
            If File.Exists(txtSettingsFile.Text) Then
                ' Create an instance of the XmlSerializer specifying type.
                Dim reader As StreamReader = New StreamReader(txtSettingsFile.Text)
                ' The serializer is built from the runtime type of the current settings object, so
                ' the chosen file must deserialize to that same type or the Catch reports it as
                ' invalid.
                Dim serializer As XmlSerializer = New XmlSerializer(_mySettings.GetType)
                ' Declared as Object, so the member accesses below are late bound; a missing
                ' member throws at run time and also lands in the Catch.
                Dim tempObj As Object
                Try
                    tempObj = serializer.Deserialize(reader)
                    ' These three assignments run before the Mode check, so they take the file's
                    ' values even when the file is then rejected for its mode.
                    FastDbLoadCredentials = tempObj.FastDBLoadSettings
                    FastDbCheckCredentials = tempObj.FastDBCheckSettings
                    MssqlServerDatabases = tempObj.MSSQLDatabaseSettings

                    'Add default product code
                    tempObj.ProductCode = _licenseInformation.ProductCode

                    'Assign values to form controls
                    If (tempObj.Mode.ToUpper = My.Settings.MODE_BACKUP.ToUpper) OrElse (tempObj.Mode.ToUpper = My.Settings.MODE_RESTORE.ToUpper) Then
                        ' The loaded object is adopted only when its Mode matches backup or
                        ' restore, compared case-insensitively. Tools is rebuilt so logging and
                        ' folder work use the new settings.
                        _mySettings = tempObj
                        _myTools = New Tools(_mySettings, txtLog)
                        UpdateForm()
                        ' ClearChanged runs after UpdateForm so the freshly loaded state counts as
                        ' unchanged when FormClosing checks Changed.
                        _mySettings.ClearChanged()
                        My.Settings.LAST_XML_FILE = txtSettingsFile.Text
                        My.Settings.Save()
                    Else
                        MsgBox(String.Format(My.Resources.ERROR_SETTINGS_FILE_INVALID, txtSettingsFile.Text, lblSettingsFile.Text), MsgBoxStyle.Exclamation, _mySettings.ProductName)
                    End If
                Catch ex As Exception
                    MsgBox(String.Format(My.Resources.ERROR_SETTINGS_FILE_INVALID, txtSettingsFile.Text, lblSettingsFile.Text), MsgBoxStyle.Exclamation, _mySettings.ProductName)
                Finally
                    ' Runs on success and failure alike, so the file is always released.
                    reader.Close()
                End Try
            Else
                MsgBox(String.Format(My.Resources.ERROR_SETTINGS_FILE_NOT_EXIST, lblSettingsFile.Text, txtSettingsFile.Text), MsgBoxStyle.Exclamation, _mySettings.ProductName)
            End If
        End If
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        ' Keeps the license value held before the dialog, so a Cancel puts _licenseInformation
        ' back to it.
        Dim myLicense As LicenseInformation = _licenseInformation
        Dim newLicense As New License(_licenseInformation, _mySettings.ProductName, _mySettings.ProductTitle, _mySettings.UrlLatestFeatures)

        If newLicense.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
            _licenseInformation = myLicense
        Else
            ' If the new license cannot be saved, End terminates the whole application at once.
            If SaveLicense() = False Then
                End
            End If
            Dim licDaysToExpire As Integer = 0
            ' Expired(0) means expired with no grace days. The user is prompted until a saved
            ' license is no longer expired. Declining, or a failed save, ends the application.
            If (_licenseInformation.Expired(0)) Then
                Do While _licenseInformation.Expired(0)
                    If (ExpiredLicensePrompt() = MsgBoxResult.Yes) Then
                        If SaveLicense() = False Then
                            End
                        End If
                    Else
                        End
                    End If
                Loop
            Else
                ' With the grace period the loop also catches licenses close to expiry.
                ' licDaysToExpire is passed in and then shown by ExpiringLicensePrompt.
                Do While _licenseInformation.Expired(LicenseGracePeriod, licDaysToExpire)
                    If (_licenseInformation.Expired(0)) Then
                        If (ExpiredLicensePrompt() = MsgBoxResult.Yes) Then
                            If SaveLicense() = False Then
                                End
                            End If
                        Else
                            End
                        End If
                    Else
                        ' A license that is only expiring can be kept. Declining the prompt leaves
                        ' the loop instead of ending the program.
                        If (ExpiringLicensePrompt(licDaysToExpire) = MsgBoxResult.Yes) Then
                            If SaveLicense() = False Then
                                End
                            End If
                        Else
                            Exit Do
                        End If
                    End If
                Loop
            End If
            ' Refreshes the form so it reflects whichever license survived the prompts.
            UpdateForm()
        End If
    End Sub

    Private Sub txtFtpPort_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFtpPort.KeyDown
        'Was a valid number or backspace was pressed
        IsKeyNonNumeric(e.KeyCode)
    End Sub

    Private Sub txtFtpPort_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFtpPort.KeyPress
        'Check for a non-number.  If found, kill the keypress
        If _nonNumberEntered = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Only raises the flag; nothing is stopped here. The running job must read it.
        _mySettings.Canceled = True
    End Sub

    Private Sub DisableControls()
        ' Errors are ignored so one control that fails to change state does not stop the rest of
        ' the layout change.
        On Error Resume Next
        ' Resets the cancel flag before each run, so a Cancel from an earlier run does not carry
        ' over.
        _mySettings.Canceled = False
        ' Cancel takes the Close button's place, so the user sees one button in the same spot.
        Me.btnCancel.Location = Me.btnClose.Location
        Dim ctrl As Control
        ' Only the form's top-level controls are touched; their child controls follow the parent's
        ' Enabled state.
        For Each ctrl In Me.Controls
            ctrl.Enabled = False
        Next
        Me.txtLog.Enabled = True
        Me.btnClose.Visible = False
        Me.btnCancel.Enabled = True
        Me.btnCancel.Visible = True
        ' Pumps pending messages so the disabled layout is painted before the long operation ties
        ' up the UI thread.
        Application.DoEvents()
    End Sub

    Private Sub EnableControls()
        On Error Resume Next
        Dim ctrl As Control
        For Each ctrl In Me.Controls
            ' This also enables btnCancel, but it is hidden on the next line.
            ctrl.Enabled = True
        Next
        Me.btnCancel.Visible = False
        Me.btnClose.Visible = True
        Application.DoEvents()
    End Sub

    Private Sub frmSetup_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user is checked; other close reasons, such as a Windows shutdown, go
        ' through without a prompt.
        If (e.CloseReason = CloseReason.UserClosing) Then
            ' A visible Cancel button means DisableControls is in effect, so closing is blocked
            ' while a job runs.
            If (Me.btnCancel.Visible) Then
                e.Cancel = True
            Else
                ' The save prompt appears only when GetSettings returns True and the settings
                ' report changes. Answering No closes without saving.
                If GetSettings() AndAlso _mySettings.Changed Then
                    Dim res As DialogResult = MessageBox.Show(String.Format(My.Resources.MSG_SAVE_XML, txtSettingsFile.Text), _mySettings.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)

                    If (res = DialogResult.Cancel) Then
                        e.Cancel = True
                    Else
                        If (res = DialogResult.Yes) Then
                            'Save file location
                            Try
                                ' Overwrites the file named in the text box with the current
                                ' settings.
                                Using writer As New StreamWriter(txtSettingsFile.Text)
                                    Dim serializer As XmlSerializer = New XmlSerializer(_mySettings.GetType)
                                    serializer.Serialize(writer, _mySettings)
                                End Using
                                _mySettings.ClearChanged()
                                My.Settings.LAST_XML_FILE = txtSettingsFile.Text
                                My.Settings.Save()
                            Catch ex As Exception
                                MessageBox.Show(ex.Message, _mySettings.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ' A failed save keeps the form open, so the changes are not lost
                                ' silently.
                                e.Cancel = True
                            End Try
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Function UserGuidePath() As String
        ' Resolved against the program's startup folder, not the current working directory.
        UserGuidePath = IO.Path.Combine(Application.StartupPath, "Documentation\Fast Database Management User Guide.pdf")
    End Function

    Private Sub UserGuideToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UserGuideToolStripMenuItem.Click
        Try
            ' Opens the PDF with whatever program the system associates with it. A missing file or
            ' missing viewer raises an error, which is shown in a message box.
            System.Diagnostics.Process.Start(UserGuidePath())
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Recursively sums file lengths. For example, files of 100 and 200 bytes plus a subfolder
    ''' holding 50 bytes give 350. An unreadable folder throws to the caller.
    ''' </summary>
    Private Function FolderSize(dInfo As DirectoryInfo, Optional includeSubDir As Boolean = True) As Long
        Dim FolderLen As Long = dInfo.EnumerateFiles().Sum(Function(file) file.Length)
        If (includeSubDir) Then
            FolderLen += dInfo.EnumerateDirectories().Sum(Function(dir) FolderSize(dir, True))
        End If
        FolderSize = FolderLen
    End Function

    ''' <summary>
    ''' Picks the largest unit the value reaches, using floating division. For example, 1572864
    ''' bytes is at least 1048576, so it shows as 1.50 Mb.
    ''' </summary>
    Private Function GetBytes(bytes As Long) As String
        Const GB As Integer = 1073741824
        Const MB As Integer = 1048576
        Const KB As Integer = 1024
        Try
            If bytes >= GB Then
                Return Format(bytes / GB, "#0.00") & " Gb"
            ElseIf bytes >= MB Then
                Return Format(bytes / MB, "#0.00") & " Mb"
            ElseIf bytes >= KB Then
                Return Format(bytes / KB, "#0.00") & " Kb"
            ElseIf bytes < KB Then
                Return bytes & " Bytes"
            End If
        Catch
            'Do nothing
        End Try
        GetBytes = "0 Bytes"
    End Function

    ''' <summary>
    ''' Returns False when the folder is missing. If a Download subfolder exists, either log file
    ''' must be in it. If there is no Download subfolder, an existing Dump subfolder is enough.
    ''' </summary>
    Private Function AnythingDownloaded(sArchiveFolder As String) As Boolean
        Dim sPath As String

        If Not Directory.Exists(sArchiveFolder) Then
            Return False
        End If

        sPath = _myTools.AppendPath({sArchiveFolder, "Download"})
        ' When Download exists without either log, the result is False even if a Dump folder is
        ' present.
        If Directory.Exists(sPath) Then
            If File.Exists(_myTools.AppendPath({sPath, "FastDatabaseManagement.log"})) Then
                Return True
            Else
                Return File.Exists(_myTools.AppendPath({sPath, "SOXBackup.log"}))
            End If
        Else
            sPath = _myTools.AppendPath({sArchiveFolder, "Dump"})
            Return Directory.Exists(sPath)
        End If
    End Function

    Private Sub RemoveArchiveDirectories()
        Dim singleDir As DirectoryInfo
        Dim dirs() As DirectoryInfo

        ' Skipped once the user has pressed Cancel, so no folders are deleted after a cancel.
        If Not (_myTools.CancelButtonPressed) Then
            If _mySettings.TargetFolder <> vbNullString Then
                Try
                    Dim TargetDir As DirectoryInfo = New DirectoryInfo(_mySettings.TargetFolder)
                    dirs = TargetDir.GetDirectories()
                    ' Only subfolders whose whole name is digits in the form dddd_dd_dd count as
                    ' archives; anything else in the target folder is left alone.
                    Dim Exp As Regex = New Regex("^\d{4}_\d{2}_\d{2}$")
                    Dim ArchiveList As List(Of String) = New List(Of String)

                    For Each singleDir In dirs
                        If Exp.IsMatch(singleDir.Name) Then
                            ArchiveList.Add(singleDir.FullName)
                        End If
                    Next

                    If _mySettings.Mode.ToUpper = My.Settings.MODE_RESTORE.ToUpper Then
                        If (ArchiveList.Count > _mySettings.NumberOfArchives) Then
                            Dim VldArchives As List(Of String)
                            Dim Count As Integer

                            ' Ordinal-style sorting of these fixed-width digit names puts the
                            ' lowest numbers first, so removal starts from the lowest-named
                            ' folders.
                            ArchiveList.Sort(StringComparer.InvariantCultureIgnoreCase)
                            VldArchives = New List(Of String)
                            For Each ArchivePath In ArchiveList
                                If AnythingDownloaded(ArchivePath) Then VldArchives.Add(ArchivePath)
                            Next

                            ' Only folders with downloaded content count toward the limit. For
                            ' example, with five archives, four of them valid, and a limit of 2,
                            ' Count starts at 2.
                            If (VldArchives.Count > _mySettings.NumberOfArchives) Then
                                Count = VldArchives.Count - _mySettings.NumberOfArchives
                                ' The loop walks every archive, not just the valid ones. Folders
                                ' without downloads that sort before the last one removed are
                                ' deleted too, but they do not reduce Count.
                                For Each ArchivePath In ArchiveList
                                    _myTools.LogIt(String.Format(My.Resources.MSG_REMOVING_ARCHIVE, ArchivePath), EventLogEntryType.Information)
                                    ' Checked before RemoveFolder, because the folder's contents
                                    ' are gone afterward.
                                    If AnythingDownloaded(ArchivePath) Then
                                        Count -= 1
                                    End If
                                    _myTools.RemoveFolder(ArchivePath, True)
                                    If Count < 1 Then Exit For
                                Next
                            End If
                        End If
                    Else
                        If (ArchiveList.Count > _mySettings.NumberOfArchives) Then
                            ' Every matching folder counts here. For example, seven archives with
                            ' a limit of 5 remove the two lowest-named. A limit of 0 removes them
                            ' all.
                            Dim Count = ArchiveList.Count - _mySettings.NumberOfArchives
                            ArchiveList.Sort(StringComparer.InvariantCultureIgnoreCase)
                            For Each ArchivePath In ArchiveList
                                _myTools.LogIt(String.Format(My.Resources.MSG_REMOVING_ARCHIVE, ArchivePath), EventLogEntryType.Information)
                                _myTools.RemoveFolder(ArchivePath, True)
                                Count -= 1
                                If (Count < 1) Then Exit For
                            Next
                        End If
                    End If
                Catch ex As Exception
                    ' Any exception stops the remaining removals; it is logged, indented, as an
                    ' error.
                    _myTools.LogIt("    " & String.Format(My.Resources.MSG_REMOVING_ARCHIVE_FAILED, ex.Message), EventLogEntryType.Error)
                End Try
            End If
        End If
    End Sub

    Private Sub LogArchiveContents()
        Dim singleDir As DirectoryInfo
        Dim dirs() As DirectoryInfo

        If Not (_myTools.CancelButtonPressed) Then
            If _mySettings.TargetFolder <> vbNullString Then
                Try
                    _myTools.LogIt(String.Format(My.Resources.MSG_SCANNING_ARCHIVE, _mySettings.TargetFolder), EventLogEntryType.Information)
                    Dim TargetDir As DirectoryInfo = New DirectoryInfo(_mySettings.TargetFolder)
                    dirs = TargetDir.GetDirectories()
                    ' Uses the same folder-name pattern as RemoveArchiveDirectories, so both
                    ' methods see the same set of archives.
                    Dim Exp As Regex = New Regex("^\d{4}_\d{2}_\d{2}$")
                    Dim ArchiveCount As Integer = 0
                    Dim TotalSize As Long = 0

                    For Each singleDir In dirs
                        If Exp.IsMatch(singleDir.Name) Then
                            ' In restore mode only archives with downloads are counted, but the
                            ' size total below still includes every matching folder.
                            If _mySettings.Mode.ToUpper = My.Settings.MODE_RESTORE.ToUpper Then
                                If AnythingDownloaded(singleDir.FullName) Then
                                    ArchiveCount += 1
                                End If
                            Else
                                ArchiveCount += 1
                            End If
                            TotalSize += FolderSize(New DirectoryInfo(singleDir.FullName))
                        End If
                    Next
                    ' One summary line gives the count and a readable total built by GetBytes.
                    _myTools.LogIt("    " & String.Format(My.Resources.MSG_ARCHIVE_SIZE, ArchiveCount, GetBytes(TotalSize)), EventLogEntryType.Information)
                Catch ex As Exception
                    _myTools.LogIt("    " & String.Format(My.Resources.MSG_SCANNING_ARCHIVE_FAILED, ex.Message), EventLogEntryType.Error)
                Finally
                    ' The completion message is logged even after a failure, so the scan always
                    ' has a closing log line.
                    _myTools.LogIt(String.Format(My.Resources.MSG_SCANNING_ARCHIVE_COMPLETE, _mySettings.TargetFolder), EventLogEntryType.Information)
                End Try
            End If
        End If
    End Sub

    Private Sub RemoveIntegrityCheckFiles()

        If Not (_myTools.CancelButtonPressed) Then
            ' A zero day count disables cleanup, as does turning off the integrity check.
            If (_mySettings.NumberOfDaysToKeepIntegrityCheckLogs <> 0) AndAlso (_mySettings.IntegrityCheck) Then
                If (_mySettings.IntegrityLogPath <> vbNullString) Then
                    _myTools.LogIt(String.Format(My.Resources.MSG_REMOVING_INTEGRITY_CHECK_FILES, _mySettings.NumberOfDaysToKeepIntegrityCheckLogs), EventLogEntryType.Information)
                    Try
                        Dim integrityLogDir As DirectoryInfo = New DirectoryInfo(_mySettings.IntegrityLogPath)
                        Dim fis() As FileInfo = integrityLogDir.GetFiles("*.log")
                        Dim filename As String

                        For Each singleFile As FileInfo In fis
                            filename = Path.GetFileNameWithoutExtension(singleFile.Name)
                            ' The name must be longer than ten characters. Its last ten characters
                            ' split on underscores must give three numeric parts, which become
                            ' year, month and day.
                            If filename.Length > 10 Then
                                Dim dtTime() As String = filename.Substring(filename.Length - 10).Split("_"c)
                                If dtTime.Length = 3 AndAlso (IsNumeric(dtTime(0)) And IsNumeric(dtTime(1)) And IsNumeric(dtTime(2))) Then
                                    Try
                                        ' An impossible date, such as month 13, throws here. The
                                        ' inner Catch skips that file silently and moves on to the
                                        ' next one.
                                        Dim TargetDate As Date = New Date(CInt(dtTime(0)), CInt(dtTime(1)), CInt(dtTime(2)))
                                        ' DateDiff counts calendar-day boundaries and only a
                                        ' larger value deletes. With a setting of 7, a file dated
                                        ' eight days back is removed and one dated seven days back
                                        ' stays.
                                        If DateDiff("d", TargetDate, Now) > _mySettings.NumberOfDaysToKeepIntegrityCheckLogs Then
                                            ' Read-only log files are never deleted.
                                            If (File.GetAttributes(singleFile.FullName) And FileAttributes.ReadOnly) <> FileAttributes.ReadOnly Then
                                                singleFile.Delete()
                                            End If
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        _myTools.LogIt("    " & String.Format(My.Resources.MSG_REMOVING_INTEGRITY_CHECK_FILES_FAILED, ex.Message), EventLogEntryType.Error)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Function Interactive() As Boolean
        'Checks to see if the SOXBackup program is being run interactively
        Dim myArguments() As String = Environment.GetCommandLineArgs

        ' GetCommandLineArgs includes the program path as the first element, so a length of two
        ' means exactly one argument was passed, which is treated as non-interactive.
        Interactive = myArguments.Length <> 2
    End Function

    Private Sub SaveFormState()
        ' RestoreBounds gives the normal-window bounds when the form is maximized or minimized, so
        ' the saved size is never the full screen.
        Dim myRect As Rectangle = If(Me.WindowState = FormWindowState.Normal, Me.DesktopBounds, Me.RestoreBounds)

        ' Copy window location to app settings
        If (Me.WindowState = FormWindowState.Maximized) Then
            My.Settings.WindowState = "Maximized"
        Else
            ' A minimized window is saved as Normal.
            My.Settings.WindowState = "Normal"
        End If
        My.Settings.Location = myRect.Location
        My.Settings.Size = myRect.Size
        My.Settings.Save()
    End Sub

    ' Restore the layout
    Private Sub RestoreFormState()
        ' With no saved size or state, as when the saved size is zero, the method returns and the
        ' designer layout is used. Any error is swallowed, leaving the same layout.
        Try
            Dim myLocation As Point = My.Settings.Location
            Dim mySize As Size = My.Settings.Size
            Dim state As String = My.Settings.WindowState

            If (mySize.Width = 0) OrElse (mySize.Height = 0) OrElse String.IsNullOrWhiteSpace(state) Then Return
            Dim windState As FormWindowState = If(state.Equals("Maximized"), FormWindowState.Maximized, FormWindowState.Normal)

            If windState = FormWindowState.Normal Then
                ' Make sure window is completely visible 
                Dim locationOkay As Boolean
                ' Visibility is judged only against the primary screen's working area. For
                ' example, with a width of 1920, X of 1500 plus width 600 gives 2100, so the
                ' window moves to 0,0.
                If (myLocation.X < 0) OrElse (myLocation.Y < 0) Then
                    locationOkay = False
                Else
                    If (myLocation.X + mySize.Width) > (Screen.PrimaryScreen.WorkingArea.Width) Then
                        locationOkay = False
                    Else
                        If (myLocation.Y + mySize.Height) > (Screen.PrimaryScreen.WorkingArea.Height) Then
                            locationOkay = False
                        Else
                            locationOkay = True
                        End If
                    End If
                End If

                ' A size larger than the working area, or not positive, is not applied, so the
                ' window keeps its designer size.
                Dim SizeOkay As Boolean = True
                If mySize.Height > Screen.PrimaryScreen.WorkingArea.Height Then SizeOkay = False
                If mySize.Height <= 0 Then SizeOkay = False
                If mySize.Width > Screen.PrimaryScreen.WorkingArea.Width Then SizeOkay = False
                If mySize.Width <= 0 Then SizeOkay = False

                Me.WindowState = FormWindowState.Normal

                ' Manual start position is needed, or Windows Forms ignores the Location set
                ' below.
                Me.StartPosition = FormStartPosition.Manual
                If SizeOkay Then Me.Size = mySize
                If (locationOkay) Then
                    Me.Location = myLocation
                Else
                    Me.Location = New Point(0, 0)
                End If
            ElseIf (windState = FormWindowState.Maximized) Then
                ' Location and size are set before maximizing so that restoring the window later
                ' returns it to the saved bounds.
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = myLocation
                Me.Size = mySize
                Me.WindowState = FormWindowState.Maximized
            End If
        Catch
            'ignore
        End Try
    End Sub
End Class
