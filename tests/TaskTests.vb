Imports Microsoft.Win32.TaskScheduler

''' <summary>
''' Create Scheduled Task and Start Task Scheduler on the task scheduler stand-in (its store is the
''' test run's TASK_SCHEDULER_STORE).
''' </summary>
Public Class TaskTests

    ''' <summary>
    ''' Clicks Create Scheduled Task, supplies one reply per prompt in the given order, and returns
    ''' the texts that Answering collects.
    ''' </summary>
    Private Shared Function Create(form As frmSetup, ParamArray answers() As DialogResult) As List(Of String)
        Return Answering(Sub() CallPrivate(form, "btnCreateScheduledTask_Click", form, EventArgs.Empty), answers.Select(Function(a) Reply(a)).ToArray())
    End Function

    ''' <summary>
    ''' Looks up the task by name in the root folder. Single fails if none or more than one task has
    ''' that name.
    ''' </summary>
    Private Shared Function Stored(name As String) As Task
        Return TaskService.Instance.GetFolder("\").GetTasks().Single(Function(t) t.Name = name)
    End Function

    ''' <summary>
    ''' Creates the task once, tries again with another settings file and answers No to replacing,
    ''' then tries once more and answers Yes. The stored arguments show which settings file won each
    ''' time.
    ''' </summary>
    <Fact>
    Public Sub CreatesADailyTaskRunningTheProgramWithTheSettingsFileAndReplacesItAfterYes()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        Dim file As String = Path.Combine(NewFolder("Task"), "job.xml")
        IO.File.WriteAllText(file, "<x/>")
        form.txtSettingsFile.Text = file
        ' A GUID in the name keeps the task unique in the shared store, so an earlier run cannot
        ' make it already exist.
        form.txtTaskName.Text = "Nightly " & Guid.NewGuid().ToString("N")

        Dim texts As List(Of String) = Create(form, DialogResult.No)
        Assert.StartsWith(String.Format("Scheduled Task '{0}' has been created.", form.txtTaskName.Text), Assert.Single(texts))
        Dim task As Task = Stored(form.txtTaskName.Text)
        Dim action As ExecAction = Assert.Single(task.Definition.Actions)
        ' The action runs the program's own path in quotes, with the quoted settings file as its
        ' only argument.
        Assert.Equal("""" & Application.ExecutablePath & """", action.Path)
        Assert.Equal("""" & file & """", action.Arguments)
        ' A daily schedule is stored as a weekly trigger on all days, every week, starting at
        ' 22:00 today.
        Dim trigger As WeeklyTrigger = Assert.Single(task.Definition.Triggers)
        Assert.Equal(DaysOfTheWeek.AllDays, trigger.DaysOfWeek)
        Assert.Equal(1, trigger.WeeksInterval)
        Assert.Equal(New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day, 22, 0, 0), trigger.StartBoundary)

        IO.File.WriteAllText(file.Replace("job.xml", "other.xml"), "<x/>")
        form.txtSettingsFile.Text = file.Replace("job.xml", "other.xml")
        ' Only one prompt appears, and answering No to replacing keeps the old task, whose
        ' arguments still name job.xml.
        Assert.Equal(1, Create(form, DialogResult.No).Count)
        Assert.Equal("""" & file & """", Stored(form.txtTaskName.Text).Definition.Actions.Single().Arguments)

        ' Yes answers the replace question; No answers the following prompt, as the first create
        ' did. The stored task then names other.xml.
        texts = Create(form, DialogResult.Yes, DialogResult.No)
        Assert.Equal(String.Format("Scheduled Task '{0}' already exists. Do you want to replace it?", form.txtTaskName.Text), texts(0))
        Assert.Equal("""" & form.txtSettingsFile.Text & """", Stored(form.txtTaskName.Text).Definition.Actions.Single().Arguments)
    End Sub

    ''' <summary>
    ''' The refusals come in this order: a blank settings file, a missing file, then a blank task
    ''' name. None of the refused attempts may leave a task behind.
    ''' </summary>
    <Fact>
    Public Sub RefusesABlankOrMissingSettingsFileAndABlankTaskName()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        form.txtTaskName.Text = "Refused"
        form.txtSettingsFile.Text = String.Empty
        Assert.Equal("In order to create a Scheduled Task the 'Settings File' cannot be blank.", Assert.Single(Create(form, DialogResult.OK)))

        form.txtSettingsFile.Text = Path.Combine(NewFolder("Task"), "missing.xml")
        Assert.Equal("In order to create a Scheduled Task the 'Settings File' must exist.", Assert.Single(Create(form, DialogResult.OK)))

        IO.File.WriteAllText(form.txtSettingsFile.Text, "<x/>")
        form.txtTaskName.Text = String.Empty
        Assert.Equal("In order to create a Scheduled Task the 'Task Name' cannot be blank.", Assert.Single(Create(form, DialogResult.OK)))
        Assert.DoesNotContain(TaskService.Instance.GetFolder("\").GetTasks(), Function(t) t.Name = "Refused" OrElse t.Name = String.Empty)
    End Sub

    <Fact>
    Public Sub StartTaskSchedulerRunsTheConsole()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        ' Starting the console must not show any message.
        Assert.Empty(Answering(Sub() CallPrivate(form, "btnStartTaskScheduler_Click", form, EventArgs.Empty)))
    End Sub

End Class
