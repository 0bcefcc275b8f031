' Stand-in for the maker's LansaTra.DBTestLib (not served): a data integrity check of a Sage 300
' database on SQL Server over System.Data.SqlClient. Each listed application's tables (their names
' start with the application ID) are checked: a table with no primary key is an E: line, an empty
' table a W: line, both appended to the log file; the callback hears Started, Progress and Finished
' and stops the check by returning False.
Imports System.Data.SqlClient

Namespace LansaTra.DBTestLib

    Public Enum TestEventID
        Started
        Progress
        Query
        Schema
        Validating
        Finished
    End Enum

    Public Class TestEvent
        Public eventId As TestEventID
        Public databaseName As String
        Public msg As String
    End Class

    Public Delegate Function TestCallbackType(testEvent As TestEvent) As Boolean

    Public Class TestResults
        Public totalErrors As Integer
        Public totalWarnings As Integer
    End Class

    Public Class TestParameters
        Public Class TestAppParameters
            Public id As String
            Public deleteOrphans As Boolean
        End Class

        Public serverName As String
        Public loginID As String
        Public loginPW As String
        Public databaseName As String
        Public logfolderName As String
        Public logfileName As String
        Public earliestFiscalYear As String
        Public maxErrorsPerTest As Integer
        Public appList As List(Of TestAppParameters)
    End Class

    Public Class TestEngine
        Private _callback As TestCallbackType

        Public Sub SetCallback(callback As TestCallbackType)
            _callback = callback
        End Sub

        Private Function Report(id As TestEventID, database As String, message As String) As Boolean
            If _callback Is Nothing Then Return True
            Return _callback(New TestEvent With {.eventId = id, .databaseName = database, .msg = message})
        End Function

        Public Sub TestDatabase(parameters As TestParameters, ByRef results As TestResults)
            If results Is Nothing Then results = New TestResults
            Dim builder As New SqlConnectionStringBuilder With {.DataSource = parameters.serverName, .UserID = parameters.loginID,
                                                                .Password = parameters.loginPW, .InitialCatalog = parameters.databaseName}
            Directory.CreateDirectory(parameters.logfolderName)
            Report(TestEventID.Started, parameters.databaseName, "Checking " & parameters.databaseName)
            Try
                Using cn As New SqlConnection(builder.ConnectionString), log As New StreamWriter(Path.Combine(parameters.logfolderName, parameters.logfileName), True)
                    cn.Open()
                    For Each app As TestParameters.TestAppParameters In parameters.appList
                        Using cmd As New SqlCommand("SELECT t.TABLE_NAME, (SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS c WHERE c.TABLE_NAME = t.TABLE_NAME AND c.CONSTRAINT_TYPE = @pk) " &
                                                    "FROM INFORMATION_SCHEMA.TABLES t WHERE t.TABLE_TYPE = @type AND t.TABLE_NAME LIKE @prefix ORDER BY t.TABLE_NAME", cn)
                            cmd.Parameters.AddWithValue("@pk", "PRIMARY KEY")
                            cmd.Parameters.AddWithValue("@type", "BASE TABLE")
                            cmd.Parameters.AddWithValue("@prefix", app.id & "%")
                            Dim tables As New List(Of Tuple(Of String, Integer))
                            Using reader As SqlDataReader = cmd.ExecuteReader()
                                While reader.Read()
                                    tables.Add(Tuple.Create(reader.GetString(0), reader.GetInt32(1)))
                                End While
                            End Using
                            For Each table As Tuple(Of String, Integer) In tables
                                If Not Report(TestEventID.Progress, parameters.databaseName, "Checking " & table.Item1) Then Return
                                If table.Item2 = 0 Then
                                    log.WriteLine("E: {0} has no primary key.", table.Item1) : results.totalErrors += 1
                                End If
                                Using count As New SqlCommand("SELECT COUNT(*) FROM [" & table.Item1.Replace("]", "]]") & "]", cn)
                                    If CInt(count.ExecuteScalar()) = 0 Then
                                        log.WriteLine("W: {0} has no records.", table.Item1) : results.totalWarnings += 1
                                    End If
                                End Using
                            Next
                        End Using
                    Next
                End Using
            Finally
                Report(TestEventID.Finished, parameters.databaseName, "Finished " & parameters.databaseName)
            End Try
        End Sub
    End Class

End Namespace
