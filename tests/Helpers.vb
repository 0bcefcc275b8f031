Imports System.Reflection
Imports System.Xml.Serialization
Imports Microsoft.Win32

''' <summary>
''' The Sage 300 stand-in's installation for the tests: a shared-data folder with a system database
''' SAMSYS and the companies SAMINC and SAMLTD, registered in the test run's own Mono registry
''' (MONO_REGISTRY_PATH).
''' </summary>
Public Module Sage
    Private _sharedData As String

    Public ReadOnly Property SharedData As String
        Get
            If _sharedData Is Nothing Then Register()
            Return _sharedData
        End Get
    End Property

    Public Function DataFolder(orgId As String) As String
        Return Path.Combine(SharedData, "DATA", orgId)
    End Function

    Private Sub Register()
        _sharedData = Work.NewFolder("SharedData")
        Directory.CreateDirectory(Path.Combine(_sharedData, "SITE"))
        File.WriteAllLines(Path.Combine(_sharedData, "SITE", "ORGS.ISM"), {
            "SAMSYS" & vbTab & vbTab & "Sample System Database" & vbTab & vbTab & "SAMSYS" & vbTab & "ADMIN",
            "SAMINC" & vbTab & "SAMSYS" & vbTab & "Sample Company Inc." & vbTab & vbTab & "SAMINC" & vbTab & "ADMIN",
            "SAMLTD" & vbTab & "SAMSYS" & vbTab & "Sample Company Ltd." & vbTab & vbTab & "SAMLTD" & vbTab & "ADMIN"})
        For Each org As String In {"SAMSYS", "SAMINC", "SAMLTD"}
            Directory.CreateDirectory(DataFolder(org))
            File.WriteAllText(Path.Combine(DataFolder(org), "CSAPP.txt"), "CS" & vbTab & "CS" & vbTab & "74A" & vbLf & "AS" & vbTab & "AS" & vbTab & "74A" & vbLf)
            File.WriteAllText(Path.Combine(DataFolder(org), "CS0020.txt"), vbTab & "1" & vbTab & "41" & vbLf)
            File.WriteAllText(Path.Combine(DataFolder(org), "CS0025.txt"), String.Empty)
            File.WriteAllText(Path.Combine(DataFolder(org), "CS0001.txt"), vbTab & org & vbTab & "Sample data" & vbLf)
            File.WriteAllText(Path.Combine(DataFolder(org), "AS0003.txt"), vbTab & "ADMIN" & vbTab & "Administrator" & vbLf)
        Next
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(LansaTra.AccpacAPI.AccpacConfig.ConfigurationKey)
            key.SetValue("SharedData", _sharedData)
            key.SetValue("ClientID", "TEST-CLIENT")
            key.SetValue("ClientName", "Test Client")
        End Using
    End Sub
End Module

Public Module Work
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "fdm-tests-" & Process.GetCurrentProcess().Id)

    Public Function NewFolder(name As String) As String
        Dim folder As String = Path.Combine(Root, name & "-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Settings for a run in its own working and target folders, with the Sage sign-on filled in.
    ''' </summary>
    Public Function NewSettings(mode As String) As FastDatabaseManagementSettings
        Dim settings As New FastDatabaseManagementSettings
        settings.Mode = mode
        settings.AccpacUser = "ADMIN"
        settings.AccpacClearPassword = "ADMIN"
        settings.AccpacLoginDB = "SAMINC"
        settings.WorkingFolder = NewFolder("Work")
        settings.TargetFolder = NewFolder("Target")
        settings.FtpMaxDelay = 0
        settings.FtpDelay = 0
        Return settings
    End Function
End Module

''' <summary>
''' Reaches frmSetup's private members and answers the modal dialogs that a handler opens.
''' </summary>
Public Module Ui
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        Dim method As MethodInfo = target.GetType().GetMethods(Flags).First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length)
        Try
            Return method.Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Function GetPrivate(Of T)(target As Object, name As String) As T
        Dim field As FieldInfo = target.GetType().GetField(name, Flags)
        If field IsNot Nothing Then Return CType(field.GetValue(target), T)
        Return CType(target.GetType().GetProperty(name, Flags).GetValue(target), T)
    End Function

    Public Sub SetPrivate(target As Object, name As String, value As Object)
        target.GetType().GetField(name, Flags).SetValue(target, value)
    End Sub

    Public Function Reply(result As DialogResult) As Func(Of Form, DialogResult)
        Return Function(f) result
    End Function

    ''' <summary>
    ''' Answers a dialog by pressing its button with this text, as a file dialog needs.
    ''' </summary>
    Public Function Press(buttonText As String) As Func(Of Form, DialogResult)
        Return Function(f)
                   AllControls(f).OfType(Of Button)().First(Function(b) b.Text = buttonText).PerformClick()
                   Return If(f.DialogResult = DialogResult.None, DialogResult.OK, f.DialogResult)
               End Function
    End Function

    ''' <summary>
    ''' The text of a message box, or the caption and labels of another dialog.
    ''' </summary>
    Public Function DialogText(form As Form) As String
        Dim field As FieldInfo = form.GetType().GetField("msgbox_text", Flags)
        If field IsNot Nothing Then Return CStr(field.GetValue(form))
        Return form.Text & " " & String.Join(" ", AllControls(form).OfType(Of Label)().Select(Function(l) l.Text))
    End Function

    Public Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' Runs action; each modal dialog it opens is answered by the next handler (Cancel when none is
    ''' left); a handler answering None is asked again later. Returns the dialogs' texts in order.
    ''' </summary>
    Public Function Answering(action As Action, ParamArray handlers() As Func(Of Form, DialogResult)) As List(Of String)
        Dim texts As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If Not form.Modal OrElse seen.Contains(form) Then Continue For
                                           Dim handler As Func(Of Form, DialogResult) = If(texts.Count < handlers.Length, handlers(texts.Count), Reply(DialogResult.Cancel))
                                           Dim text As String = DialogText(form)
                                           Dim result As DialogResult = handler(form)
                                           If result = DialogResult.None Then Continue For
                                           seen.Add(form)
                                           texts.Add(text)
                                           form.DialogResult = result
                                       Next
                                   End Sub
            timer.Start()
            action()
            timer.Stop()
        End Using
        Return texts
    End Function

    ''' <summary>
    ''' A frmSetup reading settings (saved to a file first, as the program reads them), with no
    ''' licence, its window filled as UpdateForm fills it.
    ''' </summary>
    Public Function OpenForm(settings As FastDatabaseManagementSettings) As frmSetup
        Dim file As String = Path.Combine(NewFolder("Settings"), "settings.xml")
        Using writer As New StreamWriter(file)
            Dim serializer As New XmlSerializer(GetType(FastDatabaseManagementSettings))
            serializer.Serialize(writer, settings)
        End Using
        Return OpenForm(file)
    End Function

    Public Function OpenForm(settingsFile As String) As frmSetup
        Dim unused As String = Sage.SharedData
        FastDatabaseManagement.My.MySettings.Default.LAST_XML_FILE = settingsFile
        Dim form As New frmSetup
        SetPrivate(form, "_licenseInformation", New LicenseInformation)
        SetPrivate(form, "_attachments", New List(Of String))
        CallPrivate(form, "UpdateForm")
        Return form
    End Function

    Public Function SettingsOf(form As frmSetup) As FastDatabaseManagementSettings
        Return GetPrivate(Of FastDatabaseManagementSettings)(form, "_mySettings")
    End Function

    Public Function Log(form As frmSetup) As String
        Return form.txtLog.Text
    End Function

    Public Function ToolsOf(form As frmSetup) As FastDatabaseManagement.Tools
        Return GetPrivate(Of FastDatabaseManagement.Tools)(form, "_myTools")
    End Function

    Public Function ExitCode(form As frmSetup) As Integer
        Return ToolsOf(form).ExitCode
    End Function

    ''' <summary>
    ''' The run ended with exit code 0; otherwise fails showing the run's log.
    ''' </summary>
    Public Sub AssertSucceeded(form As frmSetup)
        Assert.True(ExitCode(form) = 0, Log(form))
    End Sub
End Module
