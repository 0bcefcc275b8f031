' Stand-in for SQL Server Management Objects (the served package loads a Windows-only native layer
' under Mono): backup and restore as T-SQL over System.Data.SqlClient, with the database and device
' names as parameters and PercentComplete raised from the server's "n percent processed" messages.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Namespace Microsoft.SqlServer.Management.Common

    Public Class ServerConnection
        Public Property ServerInstance As String
        Public Property LoginSecure As Boolean = True
        Public Property Login As String
        Public Property Password As String
        Public Property DatabaseName As String = "master"
        Public Property StatementTimeout As Integer = 600

        Public ReadOnly Property ConnectionString As String
            Get
                Dim builder As New SqlConnectionStringBuilder With {.DataSource = ServerInstance, .InitialCatalog = DatabaseName, .IntegratedSecurity = LoginSecure}
                If Not LoginSecure Then
                    builder.UserID = Login
                    builder.Password = Password
                End If
                Return builder.ConnectionString
            End Get
        End Property
    End Class

End Namespace

Namespace Microsoft.SqlServer.Management.Smo

    Public Enum DeviceType
        LogicalDevice = 0
        Tape = 1
        File = 2
    End Enum

    Public Enum BackupActionType
        Database = 0
        Files = 1
        Log = 2
    End Enum

    Public Enum RestoreActionType
        Database = 0
        Files = 1
        Log = 2
    End Enum

    Public Enum BackupTruncateLogType
        TruncateOnly = 0
        NoTruncate = 1
        Truncate = 2
    End Enum

    Public Class Server
        Public ReadOnly Property ConnectionContext As Common.ServerConnection

        Public Sub New(connection As Common.ServerConnection)
            ConnectionContext = connection
        End Sub
    End Class

    Public Class BackupDeviceItem
        Public Property Name As String
        Public Property DeviceType As DeviceType

        Public Sub New(name As String, deviceType As DeviceType)
            Me.Name = name
            Me.DeviceType = deviceType
        End Sub
    End Class

    Public Class PercentCompleteEventArgs
        Inherits EventArgs
        Public Property Percent As Integer
    End Class

    Public Delegate Sub PercentCompleteEventHandler(sender As Object, e As PercentCompleteEventArgs)

    Public MustInherit Class BackupRestoreBase
        Public Property Database As String
        Public ReadOnly Property Devices As New List(Of BackupDeviceItem)
        Public Property PercentCompleteNotification As Integer = 10
        Public Property ContinueAfterError As Boolean
        Public Event PercentComplete As PercentCompleteEventHandler

        ''' <summary>
        ''' Runs statement with @database and @device0, @device1, ... bound to the names.
        ''' </summary>
        Protected Sub Execute(server As Server, statement As String)
            If Devices.Count = 0 Then Throw New InvalidOperationException("No backup device is set.")
            ' Each device is written as DISK = whatever its DeviceType is, whereas SMO writes TAPE
            ' = for tape devices and names a logical device directly.
            Dim disks As String = String.Join(", ", Devices.Select(Function(d, i) "DISK = @device" & i))
            Dim settings As New List(Of String) From {"STATS = " & Math.Max(1, PercentCompleteNotification)}
            If ContinueAfterError Then settings.Add("CONTINUE_AFTER_ERROR")
            Using cn As New SqlConnection(server.ConnectionContext.ConnectionString)
                AddHandler cn.InfoMessage, Sub(sender, e)
                                               Dim m As Match = Regex.Match(e.Message, "^(\d+) percent processed")
                                               If m.Success Then RaiseEvent PercentComplete(Me, New PercentCompleteEventArgs With {.Percent = CInt(m.Groups(1).Value)})
                                           End Sub
                cn.Open()
                Using cmd As SqlCommand = cn.CreateCommand()
                    cmd.CommandTimeout = server.ConnectionContext.StatementTimeout
                    cmd.CommandText = String.Format(statement, disks) & " WITH " & String.Join(", ", settings.Concat(Options()))
                    cmd.Parameters.AddWithValue("@database", Database)
                    For i As Integer = 0 To Devices.Count - 1
                        cmd.Parameters.AddWithValue("@device" & i, Devices(i).Name)
                    Next
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        Protected MustOverride Function Options() As IEnumerable(Of String)
    End Class

    Public Class Backup
        Inherits BackupRestoreBase
        Public Property Action As BackupActionType
        Public Property Initialize As Boolean
        Public Property Incremental As Boolean
        Public Property LogTruncation As BackupTruncateLogType

        Public Sub SqlBackup(server As Server)
            ' Action, Incremental and LogTruncation are ignored here, so a full BACKUP DATABASE
            ' always runs, whereas SMO runs BACKUP LOG for a Log action and adds DIFFERENTIAL when
            ' Incremental is set.
            Execute(server, "BACKUP DATABASE @database TO {0}")
        End Sub

        Protected Overrides Function Options() As IEnumerable(Of String)
            Return {If(Initialize, "INIT", "NOINIT")}
        End Function
    End Class

    Public Class Restore
        Inherits BackupRestoreBase
        Public Property Action As RestoreActionType
        Public Property ReplaceDatabase As Boolean

        Public Sub SqlRestore(server As Server)
            ' Action is ignored and a full RESTORE DATABASE always runs, whereas SMO runs RESTORE
            ' LOG for a Log action.
            Execute(server, "RESTORE DATABASE @database FROM {0}")
        End Sub

        Protected Overrides Function Options() As IEnumerable(Of String)
            Return If(ReplaceDatabase, {"REPLACE"}, New String() {})
        End Function
    End Class

End Namespace
