#Region "Option Statements"

Option Strict On
Option Explicit On

#End Region

#Region "Imports Statements"

Imports System.IO
Imports System.Windows.Forms
Imports System.Threading
Imports System.Diagnostics
Imports Microsoft.Win32.TaskScheduler
Imports System.Data.SqlClient
Imports System.Xml
Imports Chilkat
Imports System.Security.Cryptography
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Collections.Generic
Imports LansaTra.AccpacAPI
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports FastDatabaseManagement.Tools

#End Region

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

#Region "Private Data Members"

#End Region

#Region "Controls"

#End Region

#Region "Scheduled Task Creator"

    Private Sub CreateTask()

        ' https://github.com/dahall/taskscheduler/wiki/Deploying-from-Visual-Studio#taskscheduler

        ' http://stackoverflow.com/questions/24914015/how-to-get-the-application-directory-context-drive-and-path

        ' http://stackoverflow.com/questions/37106067/create-scheduled-task-for-another-user-console-arguments-run-as-if

        ' http://www.codeproject.com/Articles/212856/Head-First-into-the-Windows-Task-Scheduler-API-in

        ' http://www.codeproject.com/Articles/21898/Task-Scheduling-with-Visual-Basic-and-the-MS-Sched?fid=962615&df=90&mpp=25&sort=Position&spc=Relaxed&tid=2774504

        ' http://stackoverflow.com/questions/3862676/windows-task-scheduler-with-xml-source

        If Not IsAdministrator Then
            MessageBox.Show(String.Format("You must have Administrative privileges in order to create Scheduled Task '{0}'", txtTaskName.Text), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Exit Sub
        End If

        ' check TextBoxes for information ...
        If String.IsNullOrEmpty(txtSettingsFile.Text) Then
            MessageBox.Show(String.Format("In order to create a Scheduled Task the '{0}' cannot be blank.", lblSettingsFile.Text), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Not File.Exists(txtSettingsFile.Text ) Then
            MessageBox.Show(String.Format("In order to create a Scheduled Task the '{0}' must exist.", lblSettingsFile.Text), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If String.IsNullOrEmpty(txtTaskName.Text) Then
            MessageBox.Show(String.Format("In order to create a Scheduled Task the '{0}' cannot be blank.", lblTaskName.Text), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' ... check TextBoxes for information

        ' check that a Scheduled task with this name does not already exist ...
        Try

            ' Only the root folder is searched and used for registration. A task with the same
            ' name in a subfolder is neither found nor replaced.
            Dim objTaskFolder As TaskFolder = _
                TaskService.Instance.GetFolder("\")

            For Each task In objTaskFolder.GetTasks()
                ' The name match ignores case, and the loop leaves after the first match is
                ' deleted.
                If task.Name.Equals(txtTaskName.Text, StringComparison.InvariantCultureIgnoreCase) Then
                    ' No is the default button, so pressing Enter keeps the existing task and
                    ' creates nothing.
                    If MessageBox.Show(String.Format("Scheduled Task '{0}' already exists. Do you want to replace it?", txtTaskName.Text), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                        Exit Sub
                    End If

                    Try
                        objTaskFolder.DeleteTask(txtTaskName.Text, True)
                        Exit For
                    Catch ex As Exception
                        ' If the old task cannot be deleted, the failure is only logged and no new
                        ' task is registered.
                        _myTools.LogIt(String.Format("Cannot delete Scheduled Task '{0}' in order to replace it. You may need to run {1} as 'Run as administrator in order to create a Scheduled Task.", txtTaskName.Text, Application.ProductName), EventLogEntryType.Information)
                        Exit Sub
                    End Try
                End If
            Next
            ' ... check that a Scheduled task with this name does not already exist

            ' create a new task defination for the new task ...
            Dim objTaskDefinition As TaskDefinition = TaskService.Instance.NewTask()

            ' set the allowed task options
            objTaskDefinition.RegistrationInfo.Description = Application.ProductName
            ' Records the domain and user who created the task, as DOMAIN/user.
            objTaskDefinition.RegistrationInfo.Author = String.Format("{0}/{1}", Environment.UserDomainName, Environment.UserName)

            objTaskDefinition.Settings.Enabled = True               ' 'Enabled' ==> Allow task to be run on demand
            objTaskDefinition.Settings.Hidden = False               ' not displayed when View, Options, 'show hidden tasks' is turned off in Task Scheduler
            ' A 23-hour limit ends a run started at 22:00 by 21:00 the next day, before that day's
            ' 22:00 trigger.
            objTaskDefinition.Settings.ExecutionTimeLimit = New TimeSpan(23, 0, 0)  ' maximum amount of time task can run is 23 hours

            ' If a run is still going when the trigger fires again, the new start is skipped, so
            ' two runs never overlap.
            objTaskDefinition.Settings.MultipleInstances = TaskInstancesPolicy.IgnoreNew

            ' The task never starts on battery power, but it may wake the computer to run.
            objTaskDefinition.Settings.DisallowStartIfOnBatteries = True
            objTaskDefinition.Settings.AllowHardTerminate = True
            objTaskDefinition.Settings.StartWhenAvailable = False
            objTaskDefinition.Settings.RunOnlyIfNetworkAvailable = False
            objTaskDefinition.Settings.AllowDemandStart = True
            objTaskDefinition.Settings.RunOnlyIfIdle = False
            objTaskDefinition.Settings.WakeToRun = True

            objTaskDefinition.Settings.Priority = ProcessPriorityClass.High

            objTaskDefinition.Settings.IdleSettings.StopOnIdleEnd = True
            objTaskDefinition.Settings.IdleSettings.RestartOnIdle = False
            ' ... set the allowed task options

            ' add the time Trigger ...
            Dim objTimeTrigger As New WeeklyTrigger(DaysOfTheWeek.Sunday, 1)

            objTimeTrigger.Enabled = True
            ' The date part comes from the day the task is created, and the time is fixed at
            ' 22:00.
            objTimeTrigger.StartBoundary = New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day, 22, 0, 0)
            ' If you repeat weekly, then no matter what you appear to set .Repetition.Interval to, when the actual task runs it will use the .Interval value set below here
            objTimeTrigger.WeeksInterval = 1

            ' DaysOfWeek replaces the Sunday given to the constructor, so with a one-week interval
            ' the trigger fires every day of the week at 22:00.
            objTimeTrigger.DaysOfWeek = DaysOfTheWeek.AllDays

            objTaskDefinition.Triggers.Add(objTimeTrigger)
            ' ... add the time Trigger

            ' add the Action to run ...
            objTaskDefinition.Actions.Add(String.Concat(Chr(34), Application.ExecutablePath, Chr(34)), String.Concat(Chr(34), txtSettingsFile.Text, Chr(34)), Nothing)
            ' ... add the Action to run

            ' register the task ...
            objTaskFolder.RegisterTaskDefinition(txtTaskName.Text, objTaskDefinition)
            ' ... register the task

            If MessageBox.Show(String.Format("Scheduled Task '{0}' has been created. You must use Task Scheduler to provide credentials and to complete configuration information. Do you want to start the Task Scheduler now?", txtTaskName.Text), Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' Nothing is passed for sender and e because the handler uses neither. The handler
                ' repeats the administrator check.
                btnStartTaskScheduler_Click(Nothing, Nothing)
            End If

        Catch ex As Exception

            ' Connected tells a failure to reach the Task Scheduler service apart from a failure
            ' to register. Both cases are only logged, at Information level, and no message box is
            ' shown.
            With TaskService.Instance

                If Not .Connected Then
                    _myTools.LogIt(String.Format("Cannot connect to Scheduled Task Service. Error={0}", ex.Message), EventLogEntryType.Information)
                Else
                    _myTools.LogIt(String.Format("Cannot create Scheduled Task '{0}'. You may need to run {1} as 'Run as administrator in order to create a Scheduled Task.", txtTaskName.Text, Application.ProductName), EventLogEntryType.Information)
                End If
            End With
        End Try
    End Sub

#End Region

    Private Sub btnStartTaskScheduler_Click(sender As Object, e As EventArgs) Handles btnStartTaskScheduler.Click

        If Not IsAdministrator Then
            MessageBox.Show("You must have Administrative privileges in order to start the Task Scheduler.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        System.Diagnostics.Process.Start("taskschd.msc", "/s")
    End Sub

    Private Sub btnCreateScheduledTask_Click(sender As Object, e As EventArgs) Handles btnCreateScheduledTask.Click

        CreateTask()
    End Sub

#Region "Current User Info"

    Private Sub LogLicense()
        _myTools.LogIt(String.Empty, EventLogEntryType.Information)
        _myTools.LogIt(String.Format ("{0}", _licenseInformation.Licensee), EventLogEntryType.Information)
        _myTools.LogIt(String.Format ("{0}", _licenseInformation.FormattedLicenseKey), EventLogEntryType.Information)
        _myTools.LogIt(String.Empty, EventLogEntryType.Information)
    End Sub

#End Region

    ''' <summary>
    ''' This is False only when the mode is not backup and the license belongs to LansaTra.
    ''' </summary>
    Private ReadOnly Property LoginToAccpacToCheckIntegrity As Boolean
        Get
            ' Upper-casing both sides makes the mode comparison ignore case.
            If _mySettings.Mode.ToUpper = My.Settings.MODE_BACKUP.ToUpper Then
                ' if we are creating the CheckIntegrity.XML step we want to update licensed data via Accpac's API
                Return True
            End If

            If _licenseInformation.LicensedToLansaTra Then
                ' save licensed data to .XML - do NOT use Accpac API
                Return False
            End If

            ' By default we attempt to obtain license data by *checking* Accpac's database.

            Return True

        End Get
    End Property

    Private Sub txtDaysToKeepIntegirtyLogs_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDaysToKeepIntegirtyLogs.KeyDown
        IsKeyNonNumeric(e.KeyCode)
    End Sub

    ''' <summary>
    ''' KeyDown fires before KeyPress for the same key, so the KeyDown check has already run by the
    ''' time this flag is read.
    ''' </summary>
    Private Sub txtDaysToKeepIntegirtyLogs_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDaysToKeepIntegirtyLogs.KeyPress

        ' Marking the event handled drops the character. Leave still validates the final text.
        If _nonNumberEntered Then
            ' Stop the character from being entered into the control since it is not a number
            e.Handled = True
        End If
    End Sub

    Private Sub txtDaysToKeepIntegirtyLogs_Leave(sender As Object, e As EventArgs) Handles txtDaysToKeepIntegirtyLogs.Leave

        Dim days As Double
        ' Any parsable number of 0 or more is accepted, fractions included, for example 0 or 2.5.
        ' Empty or negative text restores the value kept in Tag.
        If Double.TryParse(txtDaysToKeepIntegirtyLogs.Text, days) AndAlso days >= 0 Then Exit Sub

        txtDaysToKeepIntegirtyLogs.Text = CStr(txtDaysToKeepIntegirtyLogs.Tag)

        MessageBox.Show(String.Format(My.Resources.ERROR_NUMBER_OF_X, lblDaysToKeepIntegirtyLogs.Text, lblIntegrityLogs.Text), _mySettings.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        txtDaysToKeepIntegirtyLogs.Focus()
    End Sub

    Private Sub frmSetup_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown fires after Load, so the form is visible briefly before it closes when Accpac is
        ' not installed.
        If Not (AccpacConfig.GetInstance().IsInstalled) Then
            MessageBox.Show(String.Format(My.Resources.MSG_ACCPAC_NOT_INSTALLED, Application.ProductName), My.Resources.MSG_TITLE_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
        End If
    End Sub

    Private Sub cboFtpProtocol_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFtpProtocol.SelectedIndexChanged

        ' Index 0 is FTP, which can use SSL. Index 1 is SFTP, which runs over SSH, so the SSL
        ' option is hidden. Picking either one overwrites any port the user typed. Any other index
        ' leaves both controls unchanged.
        Select Case cboFtpProtocol.SelectedIndex
            Case FastDatabaseManagementSettings.PROTOCOL_FTP
                chkFtpEnableSSL.Visible = True
                txtFtpPort.Text = My.Settings.DEFAULT_FTP_PORT
            Case FastDatabaseManagementSettings.PROTOCOL_SFTP
                chkFtpEnableSSL.Visible = False
                txtFtpPort.Text = My.Settings.DEFAULT_SFTP_PORT
        End Select
    End Sub

    Private Sub cboAccpacDB_add_DropDown(sender As Object, e As EventArgs) Handles cboAccpacDB_add.DropDown

        Application.DoEvents()

        cboAccpacDB_add.Items.Clear()

        ' The list is rebuilt on every drop-down. Ids already in LstAccpacDB are left out so the
        ' same database cannot be added twice.
        For Each kvp In _orgInfo
            If Not LstAccpacDB.Items.Contains(kvp.Value.Id) Then
                cboAccpacDB_add.Items.Add(kvp.Value.Id)
            End If
        Next
    End Sub

    Private Sub cboIntegrityCompany_Add_DropDown(sender As Object, e As EventArgs) Handles cboIntegrityCompany_Add.DropDown

        cboIntegrityCompany_Add.Items.Clear()

        For Each kvp In _orgInfo
            ' System databases are left out of the integrity list only. The backup list above
            ' still offers them.
            If Not kvp.Value.IsSystem AndAlso Not lstIntegrityCompany.Items.Contains(kvp.Value.Id) Then
                cboIntegrityCompany_Add.Items.Add(kvp.Value.Id)
            End If
        Next
    End Sub

    Private Sub frmSetup_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Form state is saved on every close, including the close triggered from Shown when Accpac
        ' is not installed.
        SaveFormState()
    End Sub

    Private Sub CheckForProductUpdatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForProductUpdatesToolStripMenuItem.Click

        Using updateCheck As New CheckForUpdates(Tools.BuildDate)

            updateCheck.ShowDialog()
        End Using
    End Sub

#Region "Ssl class"

    ''' <summary>
    ''' The private constructor stops instances from being created; only the shared member is used.
    ''' </summary>
    Public NotInheritable Class Ssl

        Private Sub New()
        End Sub

        Public Shared Sub EnableTrustedHosts()

            ' A server certificate is accepted only when there are no policy errors.
            Dim validateCertificate As RemoteCertificateValidationCallback = Function(sender As Object, certificate As X509Certificate, chain As X509Chain, errors As SslPolicyErrors) errors = SslPolicyErrors.None

            ' This replaces any existing callback for every ServicePointManager connection in the
            ' process.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = validateCertificate

            ' Usage is:
            '   Ssl.EnableTrustedHosts()
        End Sub

        '   less aggressive way to work around cert issue. Instead of trusting everything it is possible to supply your own logic to trust only specific certs or hosts
        '   http://stackoverflow.com/questions/4596404/how-to-change-trusted-hosts-on-servicepointmanager-at-runtime

    End Class

#End Region

    ''' <summary>
    ''' Returns True once the bundle unlocks. Every failure, including an exception, returns False
    ''' after reporting. The report is a message box when interactive, otherwise an Application
    ''' event log entry.
    ''' </summary>
    Private Function UnlockChilkat() As Boolean

        ' Note: This may be done once at the beginning of the application (for example, in the Main function) and it does not need to be unlocked again.
        ' This require a 'Licence.xml' file to be in the PATH
        ' It requires the full version of ChilkatDotNet.DLL have been installed via it's own installation process, not just included as a DLL reference in a projects References list in Visual Studio

        Try
            ' The Global object is kept in a field for later reference.
            _chilkatGlobal = New Chilkat.Global()
            Dim chilkatLicenseResult As Boolean = _chilkatGlobal.UnlockBundle(My.Settings.CHILKAT_UNLOCKING_CODE)
            If chilkatLicenseResult = True Then
                UnlockChilkat = True
                Exit Function
            End If

            Dim msg = String.Format("Cannot unlock ChilkatDotNet.dll for API access. Error={0}", _chilkatGlobal.LastErrorText)
            If Interactive() Then
                MessageBox.Show(msg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                _myTools.WriteToEventLog(msg, "1", EventLogEntryType.Information, "Application")
            End If
            UnlockChilkat = False
        Catch ex As Exception
            Dim msg = String.Format("Cannot unlock ChilkatDotNet.dll for API access. Error={0}", ex.Message)
            If Interactive() Then
                MessageBox.Show(msg, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                _myTools.WriteToEventLog(msg, "1", EventLogEntryType.Information, "Application")
            End If
            UnlockChilkat = False
        End Try

    End Function
End Class
