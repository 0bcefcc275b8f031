Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Backup")>
        Public ReadOnly Property MODE_BACKUP() As String
            Get
                Return CType(Me("MODE_BACKUP"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Restore")>
        Public ReadOnly Property MODE_RESTORE() As String
            Get
                Return CType(Me("MODE_RESTORE"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Backup")>
        Public ReadOnly Property DEFAULT_MODE() As String
            Get
                Return CType(Me("DEFAULT_MODE"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Detail")>
        Public ReadOnly Property LOG_LEVEL_DETAIL() As String
            Get
                Return CType(Me("LOG_LEVEL_DETAIL"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Summary")>
        Public ReadOnly Property LOG_LEVEL_SUMMARY() As String
            Get
                Return CType(Me("LOG_LEVEL_SUMMARY"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Summary")>
        Public ReadOnly Property DEFAULT_LOG_LEVEL() As String
            Get
                Return CType(Me("DEFAULT_LOG_LEVEL"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("74A")>
        Public ReadOnly Property DEFAULT_ACCPAC_VERSION() As String
            Get
                Return CType(Me("DEFAULT_ACCPAC_VERSION"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ADMIN")>
        Public ReadOnly Property DEFAULT_ACCPAC_USER() As String
            Get
                Return CType(Me("DEFAULT_ACCPAC_USER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_TASK_NAME() As String
            Get
                Return CType(Me("DEFAULT_TASK_NAME"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_ACCPAC_PASSWORD() As String
            Get
                Return CType(Me("DEFAULT_ACCPAC_PASSWORD"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_ACCPAC_LOGIN_DB() As String
            Get
                Return CType(Me("DEFAULT_ACCPAC_LOGIN_DB"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_ACCPAC_DB() As String
            Get
                Return CType(Me("DEFAULT_ACCPAC_DB"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_WORKING_FOLDER() As String
            Get
                Return CType(Me("DEFAULT_WORKING_FOLDER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_SHAREDFOLDER_SELECT() As String
            Get
                Return CType(Me("DEFAULT_SHAREDFOLDER_SELECT"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_TARGET_FOLDER() As String
            Get
                Return CType(Me("DEFAULT_TARGET_FOLDER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_INTEGRITY_COMPANY() As String
            Get
                Return CType(Me("DEFAULT_INTEGRITY_COMPANY"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_INTEGRITY_LOGPATH() As String
            Get
                Return CType(Me("DEFAULT_INTEGRITY_LOGPATH"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_FTP_SERVER() As String
            Get
                Return CType(Me("DEFAULT_FTP_SERVER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_FTP_USER() As String
            Get
                Return CType(Me("DEFAULT_FTP_USER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_FTP_PASSWORD() As String
            Get
                Return CType(Me("DEFAULT_FTP_PASSWORD"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_FTP_REMOTEPATH() As String
            Get
                Return CType(Me("DEFAULT_FTP_REMOTEPATH"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_MAIL_FROM() As String
            Get
                Return CType(Me("DEFAULT_MAIL_FROM"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_MAIL_TO() As String
            Get
                Return CType(Me("DEFAULT_MAIL_TO"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_SMTP_SERVER() As String
            Get
                Return CType(Me("DEFAULT_SMTP_SERVER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property DEFAULT_SMTP_ACCOUNT_NAME() As String
            Get
                Return CType(Me("DEFAULT_SMTP_ACCOUNT_NAME"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property CHILKAT_UNLOCKING_CODE() As String
            Get
                Return CType(Me("CHILKAT_UNLOCKING_CODE"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property DEFAULT_SHAREDFOLDER_MODE() As Boolean
            Get
                Return CType(Me("DEFAULT_SHAREDFOLDER_MODE"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property DEFAULT_RESTORE_ORGS_TABLE() As Boolean
            Get
                Return CType(Me("DEFAULT_RESTORE_ORGS_TABLE"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property DEFAULT_DATA_INTEGRITY() As Boolean
            Get
                Return CType(Me("DEFAULT_DATA_INTEGRITY"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property DEFAULT_ENABLE_FTP() As Boolean
            Get
                Return CType(Me("DEFAULT_ENABLE_FTP"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property DEFAULT_FTP_LEAVE_FILES() As Boolean
            Get
                Return CType(Me("DEFAULT_FTP_LEAVE_FILES"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property DEFAULT_KEEP_DOWNLOAD_FILES() As Boolean
            Get
                Return CType(Me("DEFAULT_KEEP_DOWNLOAD_FILES"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property DEFAULT_SEND_MAIL_LOG() As Boolean
            Get
                Return CType(Me("DEFAULT_SEND_MAIL_LOG"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public ReadOnly Property DEFAULT_SMTP_ENABLE_SSL() As Boolean
            Get
                Return CType(Me("DEFAULT_SMTP_ENABLE_SSL"), Boolean)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("60")>
        Public ReadOnly Property DEFAULT_FTP_MAX_DELAY() As Integer
            Get
                Return CType(Me("DEFAULT_FTP_MAX_DELAY"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("5")>
        Public ReadOnly Property DEFAULT_FTP_DELAY() As Integer
            Get
                Return CType(Me("DEFAULT_FTP_DELAY"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("100")>
        Public ReadOnly Property DEFAULT_COMPRESSION_FILE_SIZE() As Integer
            Get
                Return CType(Me("DEFAULT_COMPRESSION_FILE_SIZE"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("megs")>
        Public ReadOnly Property DEFAULT_COMPRESSION_FILE_SIZE_UNIT() As String
            Get
                Return CType(Me("DEFAULT_COMPRESSION_FILE_SIZE_UNIT"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("21")>
        Public ReadOnly Property DEFAULT_FTP_PORT() As String
            Get
                Return CType(Me("DEFAULT_FTP_PORT"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("22")>
        Public ReadOnly Property DEFAULT_SFTP_PORT() As String
            Get
                Return CType(Me("DEFAULT_SFTP_PORT"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("25")>
        Public ReadOnly Property DEFAULT_SMTP_PORT() As Integer
            Get
                Return CType(Me("DEFAULT_SMTP_PORT"), Integer)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("46 37 233 106 48 118 121 248")>
        Public ReadOnly Property DEFAULT_SMTP_ENCODED_PASSWORD() As String
            Get
                Return CType(Me("DEFAULT_SMTP_ENCODED_PASSWORD"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("%T")>
        Public ReadOnly Property MAIL_SUBJECT_TASK() As String
            Get
                Return CType(Me("MAIL_SUBJECT_TASK"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("%D")>
        Public ReadOnly Property MAIL_SUBJECT_DATETIME() As String
            Get
                Return CType(Me("MAIL_SUBJECT_DATETIME"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("%R")>
        Public ReadOnly Property MAIL_SUBJECT_STATUS() As String
            Get
                Return CType(Me("MAIL_SUBJECT_STATUS"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("%J")>
        Public ReadOnly Property MAIL_SUBJECT_JOB() As String
            Get
                Return CType(Me("MAIL_SUBJECT_JOB"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/")>
        Public ReadOnly Property URLLatestFeatures() As String
            Get
                Return CType(Me("URLLatestFeatures"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/")>
        Public ReadOnly Property URLLansaTra() As String
            Get
                Return CType(Me("URLLansaTra"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8089/latest-build.txt")>
        Public ReadOnly Property URLUpdateCheck() As String
            Get
                Return CType(Me("URLUpdateCheck"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Dump")>
        Public ReadOnly Property DUMP_FOLDER() As String
            Get
                Return CType(Me("DUMP_FOLDER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Download")>
        Public ReadOnly Property DOWNLOAD_FOLDER() As String
            Get
                Return CType(Me("DOWNLOAD_FOLDER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("MSSQL")>
        Public ReadOnly Property MSSQL_FOLDER() As String
            Get
                Return CType(Me("MSSQL_FOLDER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("SharedData")>
        Public ReadOnly Property SHARED_FOLDER() As String
            Get
                Return CType(Me("SHARED_FOLDER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("FastDatabaseManagement.7z")>
        Public ReadOnly Property COMPRESSION_FILENAME() As String
            Get
                Return CType(Me("COMPRESSION_FILENAME"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("FastDatabaseManagement.log")>
        Public ReadOnly Property UPLOAD_FILENAME() As String
            Get
                Return CType(Me("UPLOAD_FILENAME"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("SOXBackup.log")>
        Public ReadOnly Property SOXBACKUP_UPLOAD_FILENAME() As String
            Get
                Return CType(Me("SOXBACKUP_UPLOAD_FILENAME"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Attachments.zip")>
        Public ReadOnly Property ATTACHMENT_ZIP_FILE() As String
            Get
                Return CType(Me("ATTACHMENT_ZIP_FILE"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ORGS.ISM")>
        Public ReadOnly Property ORGS_TABLE_NAME() As String
            Get
                Return CType(Me("ORGS_TABLE_NAME"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("VAULT.ISM")>
        Public ReadOnly Property VAULT_SETTINGS_TABLE_NAME() As String
            Get
                Return CType(Me("VAULT_SETTINGS_TABLE_NAME"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("License.xml")>
        Public ReadOnly Property LICENSE_FILE() As String
            Get
                Return CType(Me("LICENSE_FILE"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("FastDatabaseManagement.xml")>
        Public ReadOnly Property DEFAULT_SETTINGS_XML_FILE() As String
            Get
                Return CType(Me("DEFAULT_SETTINGS_XML_FILE"), String)
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LAST_XML_FILE() As String
            Get
                Return CType(Me("LAST_XML_FILE"), String)
            End Get
            Set
                Me("LAST_XML_FILE") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property UpgradeRequired() As Boolean
            Get
                Return CType(Me("UpgradeRequired"), Boolean)
            End Get
            Set
                Me("UpgradeRequired") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property WindowState() As String
            Get
                Return CType(Me("WindowState"), String)
            End Get
            Set
                Me("WindowState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>
        Public Property Location() As Global.System.Drawing.Point
            Get
                Return CType(Me("Location"), Global.System.Drawing.Point)
            End Get
            Set
                Me("Location") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>
        Public Property Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("Size"), Global.System.Drawing.Size)
            End Get
            Set
                Me("Size") = value
            End Set
        End Property

    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.FastDatabaseManagement.My.MySettings
            Get
                Return Global.FastDatabaseManagement.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
