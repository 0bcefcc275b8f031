Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("FastDatabaseManagement.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property BACKUP_FILE_FILTER() As String
            Get
                Return ResourceManager.GetString("BACKUP_FILE_FILTER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BACKUP_RESTORE_MSSQL_DATABASES() As String
            Get
                Return ResourceManager.GetString("BACKUP_RESTORE_MSSQL_DATABASES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPLETED() As String
            Get
                Return ResourceManager.GetString("COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DECOMPRESS_ARCHIVE() As String
            Get
                Return ResourceManager.GetString("DECOMPRESS_ARCHIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ACCPAC_SIGNON_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_ACCPAC_SIGNON_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_ARCHIVE_FOLDER_DOES_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("ERROR_ARCHIVE_FOLDER_DOES_NOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_BACKUP_COMPRESS_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_BACKUP_COMPRESS_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_BLANK() As String
            Get
                Return ResourceManager.GetString("ERROR_BLANK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_CLEAR_DIRECTORY_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_CLEAR_DIRECTORY_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_COPY_FILE_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_COPY_FILE_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_CREATE_DIRECTORY_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_CREATE_DIRECTORY_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_DATABASE_ID_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("ERROR_DATABASE_ID_NOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_DBDUMP_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_DBDUMP_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_DBLOAD_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_DBLOAD_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_DIC_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_DIC_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_EMAIL_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_EMAIL_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_EXTRACTION_FILE_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("ERROR_EXTRACTION_FILE_NOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_EXTRACTION_FOLDER_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("ERROR_EXTRACTION_FOLDER_NOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FAST_DBDUMP_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_FAST_DBDUMP_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FAST_DBLOAD_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_FAST_DBLOAD_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FOLDER_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("ERROR_FOLDER_NOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FTP_DELETE_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_FTP_DELETE_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FTP_DOWNLOAD_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_FTP_DOWNLOAD_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FTP_DOWNLOAD_FILES_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_FTP_DOWNLOAD_FILES_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FTP_RETRY_DOWNLOAD_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_FTP_RETRY_DOWNLOAD_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FTP_RETRY_UPLOAD_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_FTP_RETRY_UPLOAD_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FTP_UPLOAD_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_FTP_UPLOAD_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_FTP_UPLOAD_FILES_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_FTP_UPLOAD_FILES_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_INVALID_LICENSE_KEY() As String
            Get
                Return ResourceManager.GetString("ERROR_INVALID_LICENSE_KEY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_LICENSE_ABOUT_TO_EXPIRE() As String
            Get
                Return ResourceManager.GetString("ERROR_LICENSE_ABOUT_TO_EXPIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_LICENSE_EXPIRED() As String
            Get
                Return ResourceManager.GetString("ERROR_LICENSE_EXPIRED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_LICENSE_EXPIRES_IN_ONE_DAY() As String
            Get
                Return ResourceManager.GetString("ERROR_LICENSE_EXPIRES_IN_ONE_DAY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_LICENSE_EXPIRES_TODAY() As String
            Get
                Return ResourceManager.GetString("ERROR_LICENSE_EXPIRES_TODAY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_LICENSE_INVALID() As String
            Get
                Return ResourceManager.GetString("ERROR_LICENSE_INVALID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_MESSAGE_BAD_RESPONSE() As String
            Get
                Return ResourceManager.GetString("ERROR_MESSAGE_BAD_RESPONSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_MESSAGE_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_MESSAGE_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_MODE_INVALID() As String
            Get
                Return ResourceManager.GetString("ERROR_MODE_INVALID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_NETWORK() As String
            Get
                Return ResourceManager.GetString("ERROR_NETWORK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_NOT_ACCPAC_DB() As String
            Get
                Return ResourceManager.GetString("ERROR_NOT_ACCPAC_DB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_NUMBER_OF_X() As String
            Get
                Return ResourceManager.GetString("ERROR_NUMBER_OF_X", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_PARSING_CONTROL_FILE() As String
            Get
                Return ResourceManager.GetString("ERROR_PARSING_CONTROL_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_READ_SETTINGS() As String
            Get
                Return ResourceManager.GetString("ERROR_READ_SETTINGS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_REMOVE_DIRECTORY_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_REMOVE_DIRECTORY_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_RESTORE_FILE_UNCOMPRESS_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_RESTORE_FILE_UNCOMPRESS_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_RESTORE_FILE_UNCOMPRESS_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("ERROR_RESTORE_FILE_UNCOMPRESS_NOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_RESTORE_NOTHING_DOWNLOADED() As String
            Get
                Return ResourceManager.GetString("ERROR_RESTORE_NOTHING_DOWNLOADED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_RESTORE_NOTHING_UPLOAD() As String
            Get
                Return ResourceManager.GetString("ERROR_RESTORE_NOTHING_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_SAVE_LICENSE() As String
            Get
                Return ResourceManager.GetString("ERROR_SAVE_LICENSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_SAVE_SETTINGS() As String
            Get
                Return ResourceManager.GetString("ERROR_SAVE_SETTINGS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_SETTINGS_FILE_INVALID() As String
            Get
                Return ResourceManager.GetString("ERROR_SETTINGS_FILE_INVALID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_SETTINGS_FILE_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("ERROR_SETTINGS_FILE_NOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_SQL_BACKUP_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_SQL_BACKUP_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_SQL_FILE_NOT_COPIED() As String
            Get
                Return ResourceManager.GetString("ERROR_SQL_FILE_NOT_COPIED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_SQL_RESTORE_FAILED() As String
            Get
                Return ResourceManager.GetString("ERROR_SQL_RESTORE_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR_UNABLE_TO_COPY_DBDUMP_FILES() As String
            Get
                Return ResourceManager.GetString("ERROR_UNABLE_TO_COPY_DBDUMP_FILES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FAST_DBDUMP_METER_TITLE() As String
            Get
                Return ResourceManager.GetString("FAST_DBDUMP_METER_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FAST_DBLOAD_METER_TITLE() As String
            Get
                Return ResourceManager.GetString("FAST_DBLOAD_METER_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FTP_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("FTP_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FTP_UPLOAD() As String
            Get
                Return ResourceManager.GetString("FTP_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LOG_BANNER() As String
            Get
                Return ResourceManager.GetString("LOG_BANNER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MAIL_SERVER_LABEL() As String
            Get
                Return ResourceManager.GetString("MAIL_SERVER_LABEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ACCPAC_NOT_INSTALLED() As String
            Get
                Return ResourceManager.GetString("MSG_ACCPAC_NOT_INSTALLED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ARCHIVE_SIZE() As String
            Get
                Return ResourceManager.GetString("MSG_ARCHIVE_SIZE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_AS_DIC_NOT_PERFORMED() As String
            Get
                Return ResourceManager.GetString("MSG_AS_DIC_NOT_PERFORMED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_BACKUP_COMPRESS_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_BACKUP_COMPRESS_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_BACKUP_COMPRESS_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_BACKUP_COMPRESS_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_BACKUP_SHARED_FOLDER_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_BACKUP_SHARED_FOLDER_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_BACKUP_SHARED_FOLDER_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_BACKUP_SHARED_FOLDER_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CANCELED_BY_USER() As String
            Get
                Return ResourceManager.GetString("MSG_CANCELED_BY_USER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CANNOT_LAUNCH_WEB_PAGE() As String
            Get
                Return ResourceManager.GetString("MSG_CANNOT_LAUNCH_WEB_PAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CANNOT_MAP_DRIVE() As String
            Get
                Return ResourceManager.GetString("MSG_CANNOT_MAP_DRIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COPY_FILE_EXCLUDED() As String
            Get
                Return ResourceManager.GetString("MSG_COPY_FILE_EXCLUDED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COPY_FILES_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_COPY_FILES_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COPY_FILES_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_COPY_FILES_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DBDUMP_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_DBDUMP_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DBDUMP_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_DBDUMP_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DBLOAD_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_DBLOAD_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DBLOAD_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_DBLOAD_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DECOMPRESS_ARCHIVE() As String
            Get
                Return ResourceManager.GetString("MSG_DECOMPRESS_ARCHIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIC_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_DIC_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIC_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_DIC_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DOWNLOADED_FILES_LEFT_ON_FTP_SERVER() As String
            Get
                Return ResourceManager.GetString("MSG_DOWNLOADED_FILES_LEFT_ON_FTP_SERVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_EMAIL_SENT() As String
            Get
                Return ResourceManager.GetString("MSG_EMAIL_SENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FAILED() As String
            Get
                Return ResourceManager.GetString("MSG_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FAST_DBDUMP_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_FAST_DBDUMP_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FAST_DBDUMP_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_FAST_DBDUMP_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FAST_DBLOAD_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_FAST_DBLOAD_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FAST_DBLOAD_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_FAST_DBLOAD_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FILE_NOT_DELETED_DUE_TO_FAILURE() As String
            Get
                Return ResourceManager.GetString("MSG_FILE_NOT_DELETED_DUE_TO_FAILURE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FILE_NOT_DELETED_NOT_EXISTS() As String
            Get
                Return ResourceManager.GetString("MSG_FILE_NOT_DELETED_NOT_EXISTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_DOWNLOAD_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_DOWNLOAD_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_DOWNLOAD_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_DOWNLOAD_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_DOWNLOAD_WAITING() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_DOWNLOAD_WAITING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_FILE_DELETED() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_FILE_DELETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_MAXIMUM_WAIT_TIME() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_MAXIMUM_WAIT_TIME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_RETRY_DOWNLOAD_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_RETRY_DOWNLOAD_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_RETRY_DOWNLOAD_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_RETRY_DOWNLOAD_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_RETRY_UPLOAD_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_RETRY_UPLOAD_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_RETRY_UPLOAD_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_RETRY_UPLOAD_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_UPLOAD_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_UPLOAD_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_UPLOAD_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_UPLOAD_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FTP_WAITING() As String
            Get
                Return ResourceManager.GetString("MSG_FTP_WAITING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_GET_DATABASES_FAILED() As String
            Get
                Return ResourceManager.GetString("MSG_GET_DATABASES_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_INTEGRITY_CHECK_SKIPPED() As String
            Get
                Return ResourceManager.GetString("MSG_INTEGRITY_CHECK_SKIPPED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_INVALID_LICENSE_KEY() As String
            Get
                Return ResourceManager.GetString("MSG_INVALID_LICENSE_KEY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICENSE_ABOUT_TO_EXPIRE() As String
            Get
                Return ResourceManager.GetString("MSG_LICENSE_ABOUT_TO_EXPIRE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICENSE_EXPIRED() As String
            Get
                Return ResourceManager.GetString("MSG_LICENSE_EXPIRED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICENSE_EXPIRES_IN_ONE_DAY() As String
            Get
                Return ResourceManager.GetString("MSG_LICENSE_EXPIRES_IN_ONE_DAY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICENSE_EXPIRES_TODAY() As String
            Get
                Return ResourceManager.GetString("MSG_LICENSE_EXPIRES_TODAY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICENSE_KEY_EXPIRED() As String
            Get
                Return ResourceManager.GetString("MSG_LICENSE_KEY_EXPIRED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICENSE_KEY_FOR_ANOTHER_PRODUCT() As String
            Get
                Return ResourceManager.GetString("MSG_LICENSE_KEY_FOR_ANOTHER_PRODUCT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LICENSE_SAVE_FAILED() As String
            Get
                Return ResourceManager.GetString("MSG_LICENSE_SAVE_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LOG_INTEGRITY_ERRORS() As String
            Get
                Return ResourceManager.GetString("MSG_LOG_INTEGRITY_ERRORS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LOG_INTEGRITY_WARNINGS() As String
            Get
                Return ResourceManager.GetString("MSG_LOG_INTEGRITY_WARNINGS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_MAP_DRIVE() As String
            Get
                Return ResourceManager.GetString("MSG_MAP_DRIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PROCEED() As String
            Get
                Return ResourceManager.GetString("MSG_PROCEED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PROCESS_TERMINATED() As String
            Get
                Return ResourceManager.GetString("MSG_PROCESS_TERMINATED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_REMOVING_ARCHIVE() As String
            Get
                Return ResourceManager.GetString("MSG_REMOVING_ARCHIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_REMOVING_ARCHIVE_FAILED() As String
            Get
                Return ResourceManager.GetString("MSG_REMOVING_ARCHIVE_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_REMOVING_INTEGRITY_CHECK_FILES() As String
            Get
                Return ResourceManager.GetString("MSG_REMOVING_INTEGRITY_CHECK_FILES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_REMOVING_INTEGRITY_CHECK_FILES_FAILED() As String
            Get
                Return ResourceManager.GetString("MSG_REMOVING_INTEGRITY_CHECK_FILES_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_RESTORE_FILE_UNCOMPRESS_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_RESTORE_FILE_UNCOMPRESS_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_RESTORE_FILE_UNCOMPRESS_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_RESTORE_FILE_UNCOMPRESS_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_RESTORE_ORGID_AS() As String
            Get
                Return ResourceManager.GetString("MSG_RESTORE_ORGID_AS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_RESTORE_SHARED_FOLDER_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_RESTORE_SHARED_FOLDER_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_RESTORE_SHARED_FOLDER_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_RESTORE_SHARED_FOLDER_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVE_XML() As String
            Get
                Return ResourceManager.GetString("MSG_SAVE_XML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SCANNING_ARCHIVE() As String
            Get
                Return ResourceManager.GetString("MSG_SCANNING_ARCHIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SCANNING_ARCHIVE_COMPLETE() As String
            Get
                Return ResourceManager.GetString("MSG_SCANNING_ARCHIVE_COMPLETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SCANNING_ARCHIVE_FAILED() As String
            Get
                Return ResourceManager.GetString("MSG_SCANNING_ARCHIVE_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SEE_LOG_TAB() As String
            Get
                Return ResourceManager.GetString("MSG_SEE_LOG_TAB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SQL_BACKUP_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_SQL_BACKUP_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SQL_BACKUP_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_SQL_BACKUP_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SQL_FILE_COPY_BACKUP_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_SQL_FILE_COPY_BACKUP_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SQL_FILE_COPY_BACKUP_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_SQL_FILE_COPY_BACKUP_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SQL_FILE_COPY_RESTORE_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_SQL_FILE_COPY_RESTORE_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SQL_FILE_COPY_RESTORE_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_SQL_FILE_COPY_RESTORE_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SQL_RESTORE_COMPLETED() As String
            Get
                Return ResourceManager.GetString("MSG_SQL_RESTORE_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SQL_RESTORE_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_SQL_RESTORE_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_STARTED() As String
            Get
                Return ResourceManager.GetString("MSG_STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SUCCEEDED() As String
            Get
                Return ResourceManager.GetString("MSG_SUCCEEDED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SYSTEMDB_ICHECK_SKIPPED() As String
            Get
                Return ResourceManager.GetString("MSG_SYSTEMDB_ICHECK_SKIPPED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_TITLE_ERROR() As String
            Get
                Return ResourceManager.GetString("MSG_TITLE_ERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_TOTAL_TIME() As String
            Get
                Return ResourceManager.GetString("MSG_TOTAL_TIME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_UNMAP_DRIVE() As String
            Get
                Return ResourceManager.GetString("MSG_UNMAP_DRIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NAME() As String
            Get
                Return ResourceManager.GetString("NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PERCENT_COMPLETE() As String
            Get
                Return ResourceManager.GetString("PERCENT_COMPLETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PERCENT_DOWNLOADED() As String
            Get
                Return ResourceManager.GetString("PERCENT_DOWNLOADED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PERCENT_UPLOADED() As String
            Get
                Return ResourceManager.GetString("PERCENT_UPLOADED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRODUCT() As String
            Get
                Return ResourceManager.GetString("PRODUCT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SHARED_FOLDER() As String
            Get
                Return ResourceManager.GetString("SHARED_FOLDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SIGNOFF_MESSAGE() As String
            Get
                Return ResourceManager.GetString("SIGNOFF_MESSAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SIGNON_MESSAGE() As String
            Get
                Return ResourceManager.GetString("SIGNON_MESSAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STARTED() As String
            Get
                Return ResourceManager.GetString("STARTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_FAIL() As String
            Get
                Return ResourceManager.GetString("STATUS_FAIL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_NOTES() As String
            Get
                Return ResourceManager.GetString("STATUS_NOTES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SUCCESS() As String
            Get
                Return ResourceManager.GetString("STATUS_SUCCESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_WARNING() As String
            Get
                Return ResourceManager.GetString("STATUS_WARNING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TEST_EMAIL_BODY() As String
            Get
                Return ResourceManager.GetString("TEST_EMAIL_BODY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_LICENSE_FORM() As String
            Get
                Return ResourceManager.GetString("TITLE_LICENSE_FORM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property USING_FAST_DATA_INTEGRITY() As String
            Get
                Return ResourceManager.GetString("USING_FAST_DATA_INTEGRITY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property USING_FAST_DBTOOLS() As String
            Get
                Return ResourceManager.GetString("USING_FAST_DBTOOLS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property XML_FILE_FILTER() As String
            Get
                Return ResourceManager.GetString("XML_FILE_FILTER", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
