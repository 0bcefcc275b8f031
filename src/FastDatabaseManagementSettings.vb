' Holds one backup or restore job's configuration as an XML-serializable object, and tracks
' whether any user setting has been edited since the last ClearChanged call. Most persisted
' properties route their setter through Changed, which latches to True once any value differs.
' Passwords are stored only as the byte arrays returned by the TripleDES helper and are decrypted
' on demand through the XmlIgnore'd "Clear" properties. Read-only helpers derive the date-stamped
' archive, dump and download folders from TargetFolder and the construction date. They also split
' the comma-separated company and shared-folder lists into trimmed arrays.
Imports System.Environment
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports FastDatabaseManagement.My

''' <summary>
''' XmlSerializer builds instances through the public parameterless constructor below. Every public
''' read-write property not marked XmlIgnore becomes a child element under the root name given here.
''' </summary>
<System.Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=True)>
<XmlRoot("SOXBackupSettings")>
Public Class FastDatabaseManagementSettings


#Region "------------------------------- Private variables --------------------------------"
    ''' <summary>
    ''' Several of these flags are assigned directly in the constructor rather than through their
    ''' properties, so those assignments never touch the change flag.
    ''' </summary>
    Private _mbSetup, _mbFtpFiles, _mbFtpEnableSsl, _mbMailSendLog, _mbSmtpEnableSsl, _mbBackupSharedFolder,
        _mbFtpLeaveFiles, _mbKeepDownloadFiles, _mbMailZipAttachments, _mbIntegrityCheck As Boolean
    Private _mstrMode, _mstrAccpacVersion, _mstrJobName, _mstrAccpacUser, _mstrAccpacLoginDB,
        _mstrAccpacDatabases, _mstrWorkingFolder, _mstrSharedFolderSelect, _mstrTargetFolder, _mstrIntegrityCompany,
        _mstrIntegrityLogPath, _mstrFtpServer, _mstrFtpUser, _mstrFtpRemotePath, _mstrFtpFileSizeUnit,
        _mstrMailFrom, _mstrMailTo, _mstrMailServer, _mstrSmtpAccountName, _mstrMailSubject, _mstrLogLevel As String
    ''' <summary>
    ''' These hold only the byte arrays produced by _myTripleDES.Encrypt or read back from XML; the
    ''' clear-text properties decrypt them each time they are read.
    ''' </summary>
    Private _mbAccpacPassword, _mbFtpPassword, _mbSmtpPassword As Byte()
    Private _miArchives, _miIntegrityDaysToKeepLogs, _miFtpMaxDelay, _miFtpDelay, _miFtpFileSize, _miFtpProtocol, _miFtpPort, _miMailPort As Integer
    ''' <summary>
    ''' Kept as a Boolean but exposed as an Integer through RestoreOrgsTable.
    ''' </summary>
    Private _mbRestoreOrgsTable As Boolean
    Private ReadOnly _myTripleDES As TripleDES
    ''' <summary>
    ''' Captured once in the constructor, so every folder derived from it keeps the same date for
    ''' the object's whole lifetime, even if a run crosses midnight.
    ''' </summary>
    Private ReadOnly _myDate As Date
    Private ReadOnly _myTools As Tools
    Private _mbCanceled As Boolean
    ''' <summary>
    ''' Latching flag: once True it stays True until ClearChanged resets it; see the Changed setter.
    ''' </summary>
    Private _mbChanged As Boolean
    ''' <summary>
    ''' Each list is swapped out as a whole by its property setter, and the setter compares the old
    ''' list against the new one.
    ''' </summary>
    Private _mFastDBLoadSettings, _mFastDBCheckSettings As List(Of Credentials)
    Private _mMssqlDatabaseSettings As List(Of MSSQLDatabase)
    ''' <summary>
    ''' Values accepted by FtpProtocol; the setter does not restrict the value to these two.
    ''' </summary>
    Public Const PROTOCOL_FTP As Integer = 0
    Public Const PROTOCOL_SFTP As Integer = 1
#End Region

    ' ======================================================================================
    '                                     Public methods 
    ' ======================================================================================
#Region "--------------------------------- Public methods ---------------------------------"
    ''' <summary>
    ''' Creates the helpers first and then applies defaults. The order matters because the password
    ''' setters need _myTripleDES, and the list setters call Except on the existing lists.
    ''' </summary>
    Public Sub New()
        ' Instantiate objects and set default values
        _mstrMode = Settings.MODE_BACKUP
        _mstrAccpacVersion = String.Empty
        _mstrJobName = String.Empty
        _mstrAccpacUser = String.Empty
        _mstrAccpacLoginDB = String.Empty
        _mstrAccpacDatabases = String.Empty
        _mstrWorkingFolder = String.Empty
        _mstrSharedFolderSelect = String.Empty
        _mstrTargetFolder = String.Empty
        _mstrIntegrityCompany = String.Empty
        _mstrIntegrityLogPath = String.Empty
        _miIntegrityDaysToKeepLogs = 0
        _mbFtpFiles = False
        _mstrFtpServer = String.Empty
        _mstrFtpUser = String.Empty
        _mstrFtpRemotePath = String.Empty
        _mstrFtpFileSizeUnit = String.Empty
        _mbMailSendLog = False
        _mstrMailFrom = String.Empty
        _mstrMailTo = String.Empty
        _mstrMailServer = String.Empty
        _mstrSmtpAccountName = String.Empty
        _mstrMailSubject = String.Empty
        _mbMailZipAttachments = False
        ' These lists must exist before FastDBLoadSettings is assigned at the end of the
        ' constructor, because its setter calls Except on the current list and would fail on
        ' Nothing.
        _mFastDBLoadSettings = New List(Of Credentials)
        _mFastDBCheckSettings = New List(Of Credentials)
        _mMssqlDatabaseSettings = New List(Of MSSQLDatabase)
        _mstrLogLevel = String.Empty
        ' Must be created before AccpacClearPassword, FtpClearPassword and SMTPClearPassword are
        ' set below, since those setters call Encrypt.
        _myTripleDES = New TripleDES()
        _myDate = Now
        _myTools = New Tools
        '-------------- Internal settings (not saved ) ----------------
        Setup = True
        _mbCanceled = False
        ' The flag is cleared before the defaults go through the property setters. Any default
        ' that differs from the empty field value therefore marks the new object as changed, and a
        ' caller that needs a clean state must call ClearChanged again afterward.
        ClearChanged()
        '-------------- User settings -----------------------------------
        Me.Mode = Settings.DEFAULT_MODE
        Me.AccpacVersion = Settings.DEFAULT_ACCPAC_VERSION
        Me.JobName = Settings.DEFAULT_TASK_NAME
        Me.AccpacUser = Settings.DEFAULT_ACCPAC_USER
        Me.AccpacClearPassword = Settings.DEFAULT_ACCPAC_PASSWORD
        Me.AccpacLoginDB = Settings.DEFAULT_ACCPAC_LOGIN_DB
        Me.AccpacDatabases = Settings.DEFAULT_ACCPAC_DB
        Me.WorkingFolder = Settings.DEFAULT_WORKING_FOLDER
        Me.BackupSharedFolder = Settings.DEFAULT_SHAREDFOLDER_MODE
        Me.SharedFolderSelect = Settings.DEFAULT_SHAREDFOLDER_SELECT
        Me.TargetFolder = Settings.DEFAULT_TARGET_FOLDER
        ' These fields are written directly, bypassing their setters, so they never affect
        ' Changed.
        _miArchives = 1
        _mbRestoreOrgsTable = Settings.DEFAULT_RESTORE_ORGS_TABLE
        Me.IntegrityCheck = Settings.DEFAULT_DATA_INTEGRITY
        Me.IntegrityCompany = Settings.DEFAULT_INTEGRITY_COMPANY
        Me.IntegrityLogPath = Settings.DEFAULT_INTEGRITY_LOGPATH
        _miIntegrityDaysToKeepLogs = 0
        Me.FtpFiles = Settings.DEFAULT_ENABLE_FTP
        Me.FtpServer = Settings.DEFAULT_FTP_SERVER
        Me.FtpUser = Settings.DEFAULT_FTP_USER
        Me.FtpClearPassword = Settings.DEFAULT_FTP_PASSWORD
        Me.FtpRemotePath = Settings.DEFAULT_FTP_REMOTEPATH
        Me.FtpMaxDelay = Settings.DEFAULT_FTP_MAX_DELAY
        Me.FtpDelay = Settings.DEFAULT_FTP_DELAY
        Me.FtpFileSize = Settings.DEFAULT_COMPRESSION_FILE_SIZE
        Me.FtpFileSizeUnit = Settings.DEFAULT_COMPRESSION_FILE_SIZE_UNIT
        Me.FtpProtocol = PROTOCOL_FTP
        ' DEFAULT_FTP_PORT is converted with CInt before it reaches the Integer property.
        Me.FtpPort = CInt(Settings.DEFAULT_FTP_PORT)
        _mbFtpLeaveFiles = Settings.DEFAULT_FTP_LEAVE_FILES
        _mbKeepDownloadFiles = Settings.DEFAULT_KEEP_DOWNLOAD_FILES
        Me.MailSendLog = Settings.DEFAULT_SEND_MAIL_LOG
        Me.MailFrom = Settings.DEFAULT_MAIL_FROM
        Me.MailTo = Settings.DEFAULT_MAIL_TO
        Me.MailServer = Settings.DEFAULT_SMTP_SERVER
        Me.MailPort = Settings.DEFAULT_SMTP_PORT
        Me.SMTPEnableSSL = Settings.DEFAULT_SMTP_ENABLE_SSL
        Me.SMTPAccountName = Settings.DEFAULT_SMTP_ACCOUNT_NAME
        ' The default SMTP password is parsed from a space-separated number string and stored as
        ' raw bytes through SMTPPassword. This bypasses both Encrypt and change tracking.
        Me.SMTPPassword = StrToPassword(Settings.DEFAULT_SMTP_ENCODED_PASSWORD)
        Me.MailSubject = Me.DefaultMailSubject
        Me.LogLevel = Settings.DEFAULT_LOG_LEVEL
        ' Replaces the list created above. Except over two empty lists yields nothing, so this
        ' assignment leaves Changed as it was.
        FastDBLoadSettings = New List(Of Credentials)
    End Sub

    ''' <summary>
    ''' This is the only way to reset the latching flag back to False.
    ''' </summary>
    Public Overloads Sub ClearChanged()
        Me._mbChanged = False
    End Sub

    ''' <summary>
    ''' Not serialized. The setter exits early when the flag is already True, so a later assignment
    ''' of False from a setter whose value did not change cannot erase an earlier edit.
    ''' </summary>
    <XmlIgnore()>
    Public Property Changed As Boolean
        Get
            Changed = Me._mbChanged
        End Get
        Set(value As Boolean)
            If Me._mbChanged Then Exit Property
            Me._mbChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Parses a space-separated list of decimal numbers into bytes. Empty tokens from repeated or
    ''' leading spaces are skipped, so "12  200" yields {12, 200}.
    ''' </summary>
    Public Function StrToPassword(str As String) As Byte()
        Dim values As String() = Split(str, " ")
        Dim password As New List(Of Byte)
        For Each item As String In values
            If Not String.IsNullOrEmpty(item) Then
                ' The value goes through Int64 before Byte. A token outside 0 to 255 throws
                ' OverflowException, and a non-numeric token throws FormatException; no partial
                ' array is returned in either case.
                password.Add(Convert.ToByte(Convert.ToInt64(item)))
            End If
        Next
        Return password.ToArray()
    End Function
#End Region

    ' ======================================================================================
    '                             Public function and property interface 
    ' ======================================================================================
#Region "---------------------- Public functions and properties ---------------------------"
    ''' <summary>
    ''' Runtime-only state with no change tracking, set to True by the constructor.
    ''' </summary>
    <XmlIgnore()>
    Public Property Setup As Boolean
        Get
            Setup = Me._mbSetup
        End Get
        Set(value As Boolean)
            Me._mbSetup = value
        End Set
    End Property

    Public Property Mode As String
        Get
            Mode = Me._mstrMode
        End Get
        Set(value As String)
            ' Shared setter pattern: Changed gets the inequality before the store. Assigning an
            ' equal value passes False, which the Changed setter cannot use to clear an earlier
            ' True.
            Changed = (Not (value = Me._mstrMode))
            Me._mstrMode = value
        End Set
    End Property

    Public Property AccpacVersion As String
        Get
            AccpacVersion = Me._mstrAccpacVersion
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrAccpacVersion)
            Me._mstrAccpacVersion = value
        End Set
    End Property

    Public Property JobName As String
        Get
            JobName = Me._mstrJobName
        End Get
        Set(value As String)
            Changed = (Not (value = Me._mstrJobName))
            Me._mstrJobName = value
        End Set
    End Property

    Public Property AccpacUser As String
        Get
            AccpacUser = Me._mstrAccpacUser
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrAccpacUser)
            Me._mstrAccpacUser = value
        End Set
    End Property

    ''' <summary>
    ''' Not serialized; AccpacPassword carries the persisted form. Reading returns String.Empty
    ''' while no bytes are stored, and otherwise decrypts on every access.
    ''' </summary>
    <XmlIgnore()>
    Public Property AccpacClearPassword As String
        Get
            AccpacClearPassword = If(Me._mbAccpacPassword Is Nothing, String.Empty, Me._myTripleDES.Decrypt(Me._mbAccpacPassword))
        End Get
        Set(value As String)
            ' Compares against the currently decrypted value. The new text is always re-encrypted,
            ' even when it is unchanged.
            Changed = Not (value = AccpacClearPassword)
            Me._mbAccpacPassword = Me._myTripleDES.Encrypt(value)
        End Set
    End Property

    ''' <summary>
    ''' The persisted form, which XmlSerializer writes as base64. Its setter neither encrypts nor
    ''' touches Changed, so loaded or assigned bytes are stored exactly as given.
    ''' </summary>
    Public Property AccpacPassword As Byte()
        Get
            AccpacPassword = Me._mbAccpacPassword
        End Get
        Set(value As Byte())
            Me._mbAccpacPassword = value
        End Set
    End Property

    Public Property AccpacLoginDB As String
        Get
            AccpacLoginDB = Me._mstrAccpacLoginDB
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrAccpacLoginDB)
            Me._mstrAccpacLoginDB = value
        End Set
    End Property

    Public Property AccpacDatabases As String
        Get
            AccpacDatabases = Me._mstrAccpacDatabases
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrAccpacDatabases)
            Me._mstrAccpacDatabases = value
        End Set
    End Property

    Public Property WorkingFolder As String
        Get
            WorkingFolder = Me._mstrWorkingFolder
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrWorkingFolder)
            Me._mstrWorkingFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Picks the folder for this run. An empty TargetFolder falls back to WorkingFolder. Otherwise
    ''' the result is TargetFolder plus the construction date formatted yyyy_MM_dd, possibly moved
    ''' back one day for unattended restores.
    ''' </summary>
    <XmlIgnore()>
    Public ReadOnly Property ArchiveFolder As String
        Get
            If String.IsNullOrEmpty(Me.TargetFolder) Then Return Me.WorkingFolder
            ' In interactive runs the folder is always today's date, with no existence checks.
            If Interactive Then Return CStr(Me._myTools.AppendPath(Me.TargetFolder, Format(Me._myDate, "yyyy_MM_dd")))

            Dim strArchiveFolder As String = CType(Me._myTools.AppendPath(Me.TargetFolder, Format(Me._myDate, "yyyy_MM_dd")), String)
            ' During backup mode we should never restore on a previous archive
            If Me.Mode.ToUpper = Settings.MODE_BACKUP.ToUpper Or Me.FtpFiles Or Directory.Exists(strArchiveFolder) Then
                Return strArchiveFolder
            End If

            ' Reached only in an unattended non-backup run with FTP disabled and no folder for
            ' today. An instance created just after midnight therefore finds the archive written
            ' under the previous day's name.
            Dim strYesterdaysFolder As String = CType(Me._myTools.AppendPath(Me.TargetFolder, Format(Me._myDate.AddDays(-1), "yyyy_MM_dd")), String)
            If Directory.Exists(strYesterdaysFolder) Then
                Return strYesterdaysFolder
            End If
            ' When neither folder exists, today's path is returned even though it is not on disk.
            Return strArchiveFolder
        End Get
    End Property

    <XmlIgnore()>
    Public ReadOnly Property DumpFolder As String
        Get
            ' ArchiveFolder is recomputed on every read, so this path follows its directory checks
            ' at that moment.
            Return CStr(Me._myTools.AppendPath(Me.ArchiveFolder, Settings.DUMP_FOLDER))
        End Get
    End Property

    <XmlIgnore()>
    Public ReadOnly Property DownloadFolder As String
        Get
            ' Built the same way as DumpFolder, using the download subfolder name from Settings
            ' instead.
            Return CStr(Me._myTools.AppendPath(Me.ArchiveFolder, Settings.DOWNLOAD_FOLDER))
        End Get
    End Property

    ' Note: Dates are not saved. The property is read only, that is why I implemented it this
    '       way.
    <XmlIgnore()>
    Public ReadOnly Property TodaysDate As Date
        Get
            ' Returns the full construction timestamp, including the time of day, not a
            ' midnight-truncated date.
            Return Me._myDate
        End Get
    End Property

    Public Property BackupSharedFolder As Boolean
        Get
            BackupSharedFolder = Me._mbBackupSharedFolder
        End Get
        Set(value As Boolean)
            Changed = (Not (value = Me._mbBackupSharedFolder))
            Me._mbBackupSharedFolder = value
        End Set
    End Property

    Public Property SharedFolderSelect As String
        Get
            SharedFolderSelect = Me._mstrSharedFolderSelect
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrSharedFolderSelect)
            Me._mstrSharedFolderSelect = value
        End Set
    End Property

    Public Property TargetFolder As String
        Get
            TargetFolder = Me._mstrTargetFolder
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrTargetFolder)
            Me._mstrTargetFolder = value
        End Set
    End Property

    Public Property NumberOfArchives As Integer
        Get
            NumberOfArchives = Me._miArchives
        End Get
        Set(value As Integer)
            Changed = (Not (value = Me._miArchives))
            Me._miArchives = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as an Integer. CInt(True) is -1 in Visual Basic, so reading returns -1 or 0, and
    ''' assigning 1 reads back as -1.
    ''' </summary>
    Public Property RestoreOrgsTable As Integer
        Get
            RestoreOrgsTable = CInt(Me._mbRestoreOrgsTable)
        End Get
        Set
            ' Any non-zero value means True. This setter does not update Changed.
            Me._mbRestoreOrgsTable = (Value <> 0)
        End Set
    End Property

    Public Property IntegrityCheck As Boolean
        Get
            IntegrityCheck = Me._mbIntegrityCheck
        End Get
        Set(value As Boolean)
            Changed = (Not (value = Me._mbIntegrityCheck))
            Me._mbIntegrityCheck = value
        End Set
    End Property

    Public Property IntegrityCompany As String
        Get
            IntegrityCompany = Me._mstrIntegrityCompany
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrIntegrityCompany)
            Me._mstrIntegrityCompany = value
        End Set
    End Property

    Public Property IntegrityLogPath As String
        Get
            IntegrityLogPath = Me._mstrIntegrityLogPath
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrIntegrityLogPath)
            Me._mstrIntegrityLogPath = value
        End Set
    End Property

    Public Property NumberOfDaysToKeepIntegrityCheckLogs As Integer
        Get
            NumberOfDaysToKeepIntegrityCheckLogs = Me._miIntegrityDaysToKeepLogs
        End Get
        Set(value As Integer)
            Changed = value <> Me._miIntegrityDaysToKeepLogs
            Me._miIntegrityDaysToKeepLogs = value
        End Set
    End Property

    Public Property FtpFiles As Boolean
        Get
            FtpFiles = Me._mbFtpFiles
        End Get
        Set(value As Boolean)
            Changed = (Not (value = Me._mbFtpFiles))
            Me._mbFtpFiles = value
        End Set
    End Property

    Public Property FtpServer As String
        Get
            FtpServer = Me._mstrFtpServer
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrFtpServer)
            Me._mstrFtpServer = value
        End Set
    End Property

    Public Property FtpUser As String
        Get
            FtpUser = Me._mstrFtpUser
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrFtpUser)
            Me._mstrFtpUser = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new credential on each read, decrypting the FTP password every time.
    ''' </summary>
    <XmlIgnore()>
    Public ReadOnly Property FtpCredentials As Net.NetworkCredential
        Get
            FtpCredentials = New Net.NetworkCredential(FtpUser, FtpClearPassword)
        End Get
    End Property

    <XmlIgnore()>
    Public Property FtpClearPassword As String
        Get
            ' Same pattern as AccpacClearPassword: String.Empty while no bytes are stored,
            ' otherwise decrypted on read.
            FtpClearPassword = If(Me._mbFtpPassword Is Nothing, String.Empty, Me._myTripleDES.Decrypt(Me._mbFtpPassword))
        End Get
        Set(value As String)
            Changed = Not (value = FtpClearPassword)
            Me._mbFtpPassword = Me._myTripleDES.Encrypt(value)
        End Set
    End Property

    Public Property FtpPassword As Byte()
        Get
            FtpPassword = Me._mbFtpPassword
        End Get
        Set(value As Byte())
            Me._mbFtpPassword = value
        End Set
    End Property

    Public Property FtpRemotePath As String
        Get
            FtpRemotePath = Me._mstrFtpRemotePath
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrFtpRemotePath)
            Me._mstrFtpRemotePath = value
        End Set
    End Property

    Public Property FtpMaxDelay As Integer
        Get
            FtpMaxDelay = Me._miFtpMaxDelay
        End Get
        Set(value As Integer)
            Changed = (Not (value = Me._miFtpMaxDelay))
            Me._miFtpMaxDelay = value
        End Set
    End Property

    Public Property FtpDelay As Integer
        Get
            FtpDelay = Me._miFtpDelay
        End Get
        Set(value As Integer)
            Changed = (Not (value = Me._miFtpDelay))
            Me._miFtpDelay = value
        End Set
    End Property

    Public Property FtpFileSize As Integer
        Get
            FtpFileSize = Me._miFtpFileSize
        End Get
        Set(value As Integer)
            Changed = (Not (value = Me._miFtpFileSize))
            Me._miFtpFileSize = value
        End Set
    End Property

    Public Property FtpFileSizeUnit As String
        Get
            FtpFileSizeUnit = Me._mstrFtpFileSizeUnit
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrFtpFileSizeUnit)
            Me._mstrFtpFileSizeUnit = value
        End Set
    End Property

    Public Property FtpPort As Integer
        Get
            FtpPort = Me._miFtpPort
        End Get
        Set(value As Integer)
            Changed = (Not (value = Me._miFtpPort))
            Me._miFtpPort = value
        End Set
    End Property

    Public Property FtpLeaveFiles As Boolean
        Get
            FtpLeaveFiles = Me._mbFtpLeaveFiles
        End Get
        Set(value As Boolean)
            Changed = (Not (value = Me._mbFtpLeaveFiles))
            Me._mbFtpLeaveFiles = value
        End Set
    End Property

    Public Property FtpEnableSSL As Boolean
        Get
            FtpEnableSSL = Me._mbFtpEnableSsl
        End Get
        Set(value As Boolean)
            Changed = (Not (value = Me._mbFtpEnableSsl))
            Me._mbFtpEnableSsl = value
        End Set
    End Property

    ''' <summary>
    ''' Expected to hold PROTOCOL_FTP or PROTOCOL_SFTP; the constructor starts it at PROTOCOL_FTP.
    ''' </summary>
    Public Property FtpProtocol As Integer
        Get
            FtpProtocol = Me._miFtpProtocol
        End Get
        Set(value As Integer)
            Changed = (Not (value = Me._miFtpProtocol))
            Me._miFtpProtocol = value
        End Set
    End Property

    Public Property KeepDownloadFiles As Boolean
        Get
            KeepDownloadFiles = Me._mbKeepDownloadFiles
        End Get
        Set(value As Boolean)
            Changed = (Not (value = Me._mbKeepDownloadFiles))
            Me._mbKeepDownloadFiles = value
        End Set
    End Property

    Public Property MailSendLog As Boolean
        Get
            MailSendLog = Me._mbMailSendLog
        End Get
        Set(value As Boolean)
            Changed = (Not (value = Me._mbMailSendLog))
            Me._mbMailSendLog = value
        End Set
    End Property

    Public Property MailFrom As String
        Get
            MailFrom = Me._mstrMailFrom
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrMailFrom)
            Me._mstrMailFrom = value
        End Set
    End Property

    Public Property MailTo As String
        Get
            MailTo = Me._mstrMailTo
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrMailTo)
            Me._mstrMailTo = value
        End Set
    End Property

    Public Property MailServer As String
        Get
            MailServer = Me._mstrMailServer
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrMailServer)
            Me._mstrMailServer = value
        End Set
    End Property

    Public Property MailPort As Integer
        Get
            MailPort = Me._miMailPort
        End Get
        Set(value As Integer)
            Changed = (Not (value = Me._miMailPort))
            Me._miMailPort = value
        End Set
    End Property

    Public Property SMTPEnableSSL As Boolean
        Get
            SMTPEnableSSL = Me._mbSmtpEnableSsl
        End Get
        Set(value As Boolean)
            Changed = (Not (value = Me._mbSmtpEnableSsl))
            Me._mbSmtpEnableSsl = value
        End Set
    End Property

    Public Property MailZipAttachments As Boolean
        Get
            MailZipAttachments = Me._mbMailZipAttachments
        End Get
        Set(value As Boolean)
            Changed = (Not (value = Me._mbMailZipAttachments))
            Me._mbMailZipAttachments = value
        End Set
    End Property

    Public Property SMTPAccountName As String
        Get
            SMTPAccountName = Me._mstrSmtpAccountName
        End Get
        Set(value As String)
            Changed = Not (value = Me._mstrSmtpAccountName)
            Me._mstrSmtpAccountName = value
        End Set
    End Property

    <XmlIgnore()>
    Public Property SMTPClearPassword As String
        Get
            ' Works whether the bytes came from Encrypt or from StrToPassword in the constructor,
            ' because both are simply passed to Decrypt.
            SMTPClearPassword = If(Me._mbSmtpPassword Is Nothing, String.Empty, Me._myTripleDES.Decrypt(Me._mbSmtpPassword))
        End Get
        Set(value As String)
            Changed = Not (value = SMTPClearPassword)
            Me._mbSmtpPassword = Me._myTripleDES.Encrypt(value)
        End Set
    End Property

    ''' <summary>
    ''' Persisted form of the SMTP password. Like the other byte-array setters, it stores the value
    ''' as given without marking a change.
    ''' </summary>
    Public Property SMTPPassword As Byte()
        Get
            SMTPPassword = Me._mbSmtpPassword
        End Get
        Set(value As Byte())
            Me._mbSmtpPassword = value
        End Set
    End Property

    Public Property MailSubject As String
        Get
            MailSubject = Me._mstrMailSubject
        End Get
        Set(value As String)
            Changed = (Not (value = Me._mstrMailSubject))
            Me._mstrMailSubject = value
        End Set
    End Property

    <XmlIgnore()>
    Public ReadOnly Property DefaultMailSubject As String
        Get
            ' Joins three Settings values with single spaces; the constructor uses the result as
            ' the initial MailSubject.
            Return String.Format("{0} {1} {2}", Settings.MAIL_SUBJECT_TASK, Settings.MAIL_SUBJECT_DATETIME, Settings.MAIL_SUBJECT_STATUS)
        End Get
    End Property

    ''' <summary>
    ''' Runtime-only state, neither saved nor change-tracked, and initialised to False in the
    ''' constructor.
    ''' </summary>
    <XmlIgnore()>
    Public Property Canceled As Boolean
        Get
            Canceled = Me._mbCanceled
        End Get
        Set(value As Boolean)
            Me._mbCanceled = value
        End Set
    End Property

    ''' <summary>
    ''' Runtime-only value with no backing field logic and no change tracking.
    ''' </summary>
    <XmlIgnore()>
    Public Property ProductCode As String

    <XmlIgnore()>
    Public ReadOnly Property ProductName As String
        Get
            Return Resources.PRODUCT
        End Get
    End Property

    <XmlIgnore()>
    Public ReadOnly Property UrlLatestFeatures As String
        Get
            Return Settings.URLLatestFeatures
        End Get
    End Property

    <XmlIgnore()>
    Public ReadOnly Property ProductTitle As String
        Get
            Return Resources.NAME
        End Get
    End Property

    Public Property LogLevel As String
        Get
            LogLevel = Me._mstrLogLevel
        End Get
        Set(value As String)
            ' Matching is case-insensitive, but the stored text keeps the caller's casing. The
            ' value must not be Nothing, since it is upper-cased first.
            Select Case value.ToUpper
                Case Settings.LOG_LEVEL_DETAIL.ToUpper, Settings.LOG_LEVEL_SUMMARY.ToUpper
                    Changed = Not (value = Me._mstrLogLevel)
                    Me._mstrLogLevel = value
                Case Else
                    ' Any unrecognised level, including an empty string, is replaced by the detail
                    ' level and always marks the object changed.
                    Changed = True
                    Me._mstrLogLevel = Settings.LOG_LEVEL_DETAIL
            End Select
        End Set
    End Property


    Public Property FastDBLoadSettings As List(Of Credentials)
        Get
            Return _mFastDBLoadSettings
        End Get
        Set(value As List(Of Credentials))
            ' Except returns the distinct old entries that CredentialsComparer finds absent from
            ' the new list. Only removed or altered entries count, so a new list that merely adds
            ' entries leaves Changed as it was. Passing Nothing makes Except throw
            ' ArgumentNullException.
            Dim myDiff As IEnumerable(Of Credentials) = _mFastDBLoadSettings.Except(value,
                                                                                    New CredentialsComparer)

            Changed = (myDiff.Count > 0)
            _mFastDBLoadSettings = value
        End Set
    End Property

    Public Property FastDBCheckSettings As List(Of Credentials)
        Get
            Return _mFastDBCheckSettings
        End Get
        Set(value As List(Of Credentials))
            ' Same comparison rule as FastDBLoadSettings: entries present only in the new list do
            ' not set Changed.
            Dim myDiff As IEnumerable(Of Credentials) = _mFastDBCheckSettings.Except(value,
                                                                                                New CredentialsComparer)

            Changed = (myDiff.Count > 0)
            _mFastDBCheckSettings = value
        End Set
    End Property

    ' Utility function
    <XmlIgnore()>
    Public ReadOnly Property OrgIDs As String()
        Get
            ' Splits AccpacDatabases on commas, trims each piece and drops blanks, so " A, B,,C "
            ' yields {"A", "B", "C"}.
            Dim myData As String() = AccpacDatabases.Split(","c)
            Dim mIDs As New List(Of String)
            For i As Integer = 0 To myData.Length - 1
                If (myData(i).Trim <> vbNullString) Then
                    mIDs.Add(myData(i).Trim)
                End If
            Next
            Return mIDs.ToArray
        End Get
    End Property

    <XmlIgnore()>
    Public ReadOnly Property SharedFolders As String()
        Get
            ' Reads the field directly, unlike OrgIDs and CheckOrgIDs, but applies the same split,
            ' trim and drop-blank rule.
            Dim myData As String() = Me._mstrSharedFolderSelect.Split(","c)
            Dim mIDs As New List(Of String)
            For i As Integer = 0 To myData.Length - 1
                If (myData(i).Trim <> vbNullString) Then
                    mIDs.Add(myData(i).Trim)
                End If
            Next
            Return mIDs.ToArray
        End Get
    End Property

    <XmlIgnore()>
    Public ReadOnly Property CheckOrgIDs As String()
        Get
            ' Same parsing as OrgIDs, applied to the comma-separated IntegrityCompany value.
            Dim myData As String() = IntegrityCompany.Split(","c)
            Dim mIDs As New List(Of String)
            For i As Integer = 0 To myData.Length - 1
                If (myData(i).Trim <> vbNullString) Then
                    mIDs.Add(myData(i).Trim)
                End If
            Next
            Return mIDs.ToArray
        End Get
    End Property

    Public Property MSSQLDatabaseSettings As List(Of MSSQLDatabase)
        Get
            Return _mMssqlDatabaseSettings
        End Get
        Set(value As List(Of MSSQLDatabase))
            ' Uses MSSQLDatabaseComparer with the same Except rule as the credential lists, so
            ' only removed or differing old entries mark a change.
            Dim myDiff As IEnumerable(Of MSSQLDatabase) = _mMssqlDatabaseSettings.Except(value,
                                                                                    New MSSQLDatabaseComparer)

            Changed = (myDiff.Count > 0)
            _mMssqlDatabaseSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Shared, so it works without an instance. The path is built from the WinForms Application
    ''' company and product names, with a Logs subfolder added.
    ''' </summary>
    Public Shared ReadOnly Property ApplicationLogFolder As String
        Get
            Dim myData As New CommonApplicationData(Application.CompanyName,
                                                    Application.ProductName)
            Dim strPath As String = Path.Combine(myData.ApplicationFolderPath, "Logs")

            ' Reading this property has a side effect: it creates the folder when it is missing.
            If Not Directory.Exists(strPath) Then Directory.CreateDirectory(strPath)
            Return strPath
        End Get
    End Property


    Public Shared ReadOnly Property Interactive As Boolean
        Get
            ' GetCommandLineArgs includes the executable path as its first element, so a length of
            ' 2 means exactly one argument was passed, which counts as unattended. Running with no
            ' arguments, or with two or more, counts as interactive.
            Return (GetCommandLineArgs.Length <> 2)
        End Get
    End Property

#End Region

End Class
