' Stand-in for the Windows Task Scheduler library (the served package can't start without Windows'
' Task Scheduler service): a task store in a folder, one "<name>.task" file of Key=Value lines per
' registered task. The folder is TASK_SCHEDULER_STORE when that is set, else TaskScheduler under the
' user's local application data.
Imports System.Globalization

Namespace Microsoft.Win32.TaskScheduler

    <Flags>
    Public Enum DaysOfTheWeek As Short
        Sunday = 1
        Monday = 2
        Tuesday = 4
        Wednesday = 8
        Thursday = 16
        Friday = 32
        Saturday = 64
        AllDays = 127
    End Enum

    Public Enum TaskInstancesPolicy
        Parallel = 0
        Queue = 1
        IgnoreNew = 2
        StopExisting = 3
    End Enum

    Public Class RegistrationInfo
        Public Property Description As String
        Public Property Author As String
    End Class

    Public Class IdleSettings
        Public Property StopOnIdleEnd As Boolean
        Public Property RestartOnIdle As Boolean
    End Class

    Public Class TaskSettings
        Public Property Enabled As Boolean = True
        Public Property Hidden As Boolean
        Public Property ExecutionTimeLimit As TimeSpan = TimeSpan.FromDays(3)
        Public Property MultipleInstances As TaskInstancesPolicy = TaskInstancesPolicy.IgnoreNew
        Public Property DisallowStartIfOnBatteries As Boolean = True
        Public Property AllowHardTerminate As Boolean = True
        Public Property StartWhenAvailable As Boolean
        Public Property RunOnlyIfNetworkAvailable As Boolean
        Public Property AllowDemandStart As Boolean = True
        Public Property RunOnlyIfIdle As Boolean
        Public Property WakeToRun As Boolean
        Public Property Priority As Diagnostics.ProcessPriorityClass = Diagnostics.ProcessPriorityClass.Normal
        Public ReadOnly Property IdleSettings As New IdleSettings
    End Class

    Public Class WeeklyTrigger
        Public Property Enabled As Boolean = True
        Public Property StartBoundary As Date
        Public Property WeeksInterval As Short
        Public Property DaysOfWeek As DaysOfTheWeek

        Public Sub New(daysOfWeek As DaysOfTheWeek, weeksInterval As Short)
            Me.DaysOfWeek = daysOfWeek
            Me.WeeksInterval = weeksInterval
        End Sub
    End Class

    Public Class ExecAction
        Public Property Path As String
        Public Property Arguments As String
        Public Property WorkingDirectory As String
    End Class

    Public Class ActionCollection
        Inherits List(Of ExecAction)

        Public Overloads Function Add(path As String, arguments As String, workingDirectory As String) As ExecAction
            Dim action As New ExecAction With {.Path = path, .Arguments = arguments, .WorkingDirectory = workingDirectory}
            Add(action)
            Return action
        End Function
    End Class

    Public Class TaskDefinition
        Public ReadOnly Property RegistrationInfo As New RegistrationInfo
        Public ReadOnly Property Settings As New TaskSettings
        Public ReadOnly Property Triggers As New List(Of WeeklyTrigger)
        Public ReadOnly Property Actions As New ActionCollection
    End Class

    Public Class Task
        Public Property Name As String
        Public Property Definition As TaskDefinition
    End Class

    Public Class TaskFolder
        Private ReadOnly _store As String

        Friend Sub New(store As String)
            _store = store
        End Sub

        Private Function TaskFile(name As String) As String
            Return Path.Combine(_store, name & ".task")
        End Function

        Public Function GetTasks() As List(Of Task)
            Dim tasks As New List(Of Task)
            If Not Directory.Exists(_store) Then Return tasks
            For Each file As String In Directory.GetFiles(_store, "*.task").OrderBy(Function(f) f, StringComparer.Ordinal)
                tasks.Add(Read(file))
            Next
            Return tasks
        End Function

        Public Sub DeleteTask(name As String, exceptionOnNotExists As Boolean)
            If File.Exists(TaskFile(name)) Then
                File.Delete(TaskFile(name))
            ElseIf exceptionOnNotExists Then
                Throw New FileNotFoundException(String.Format("Task {0} does not exist.", name))
            End If
        End Sub

        Public Function RegisterTaskDefinition(name As String, definition As TaskDefinition) As Task
            ' A name that is already registered throws here, unlike the library, whose
            ' two-argument RegisterTaskDefinition creates or updates and so replaces the existing
            ' task.
            If File.Exists(TaskFile(name)) Then Throw New InvalidOperationException(String.Format("Task {0} already exists.", name))
            Directory.CreateDirectory(_store)
            Dim s As TaskSettings = definition.Settings
            ' Only these settings are written, and Read parses none of them back, so registered
            ' and listed tasks carry default settings rather than the registered ones the library
            ' would return.
            Dim lines As New List(Of String) From {
                "Name=" & name, "Description=" & definition.RegistrationInfo.Description, "Author=" & definition.RegistrationInfo.Author,
                "Enabled=" & s.Enabled, "Hidden=" & s.Hidden, "ExecutionTimeLimit=" & s.ExecutionTimeLimit.ToString(),
                "MultipleInstances=" & s.MultipleInstances.ToString(), "Priority=" & s.Priority.ToString(), "WakeToRun=" & s.WakeToRun,
                "DisallowStartIfOnBatteries=" & s.DisallowStartIfOnBatteries, "RunOnlyIfIdle=" & s.RunOnlyIfIdle}
            For Each trigger As WeeklyTrigger In definition.Triggers
                lines.Add(String.Format(CultureInfo.InvariantCulture, "Trigger=Weekly;{0:yyyy-MM-ddTHH:mm:ss};{1};{2};{3}",
                                        trigger.StartBoundary, trigger.DaysOfWeek, trigger.WeeksInterval, trigger.Enabled))
            Next
            For Each action As ExecAction In definition.Actions
                ' WorkingDirectory is never written, so a task read back has Nothing there, unlike
                ' the library, which keeps it.
                lines.Add("Program=" & action.Path)
                lines.Add("Arguments=" & action.Arguments)
            Next
            File.WriteAllLines(TaskFile(name), lines)
            Return Read(TaskFile(name))
        End Function

        Private Shared Function Read(file As String) As Task
            Dim task As New Task With {.Definition = New TaskDefinition}
            Dim program As String = Nothing
            For Each line As String In IO.File.ReadAllLines(file)
                Dim i As Integer = line.IndexOf("="c)
                If i < 0 Then Continue For
                Dim value As String = line.Substring(i + 1)
                Select Case line.Substring(0, i)
                    Case "Name" : task.Name = value
                    Case "Description" : task.Definition.RegistrationInfo.Description = value
                    Case "Author" : task.Definition.RegistrationInfo.Author = value
                    Case "Trigger"
                        Dim f As String() = value.Split(";"c)
                        Dim trigger As New WeeklyTrigger(CType([Enum].Parse(GetType(DaysOfTheWeek), f(2)), DaysOfTheWeek), Short.Parse(f(3)))
                        trigger.StartBoundary = Date.ParseExact(f(1), "yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
                        trigger.Enabled = Boolean.Parse(f(4))
                        task.Definition.Triggers.Add(trigger)
                    Case "Program" : program = value
                    Case "Arguments" : task.Definition.Actions.Add(program, value, Nothing)
                End Select
            Next
            Return task
        End Function
    End Class

    Public Class TaskService
        Private Shared ReadOnly _instance As New TaskService

        Public Shared ReadOnly Property Instance As TaskService
            Get
                Return _instance
            End Get
        End Property

        Public ReadOnly Property StoreFolder As String
            Get
                Dim configured As String = Environment.GetEnvironmentVariable("TASK_SCHEDULER_STORE")
                If Not String.IsNullOrEmpty(configured) Then Return configured
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler")
            End Get
        End Property

        Public ReadOnly Property Connected As Boolean
            Get
                ' Reports only whether the store folder can be created, not a connection to a Task
                ' Scheduler service as the library's property does.
                Try
                    Directory.CreateDirectory(StoreFolder)
                    Return True
                Catch
                    Return False
                End Try
            End Get
        End Property

        Public Function GetFolder(folderPath As String) As TaskFolder
            ' Any folder path other than the root throws, unlike the library, which opens
            ' subfolders by path.
            If folderPath <> "\" Then Throw New NotSupportedException("Only the root folder is kept.")
            Return New TaskFolder(StoreFolder)
        End Function

        Public Function NewTask() As TaskDefinition
            Return New TaskDefinition
        End Function
    End Class

End Namespace
