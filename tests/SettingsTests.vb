''' <summary>
''' The settings file: saved through the close prompt and read back by a new window, and the
''' Changed rule that the prompt rests on.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' Saves through the close prompt answered Yes, then opens a second form on the written file.
    ''' Every password set on the first form must come back in clear text on the second, yet the
    ''' sign-on password's clear text must not appear in the file.
    ''' </summary>
    <Fact>
    Public Sub SettingsSavedOnCloseAreReadBackWithPasswords()
        Dim first As frmSetup = OpenForm(NewSettings("Backup"))
        Dim file As String = Path.Combine(NewFolder("Saved"), "saved.xml")
        first.txtSettingsFile.Text = file
        first.txtTaskName.Text = "Nightly"
        first.txtAccpacPass.Text = "s3cret"
        first.txtFtpPass.Text = "ftp-pw"
        first.txtSMTPPassword.Text = "smtp-pw"
        first.cboMyMode.Text = "Restore"

        ' The close handler gets a UserClosing reason with Cancel False, the same arguments a user
        ' closing the window would produce.
        Dim prompts As List(Of String) = Answering(Sub() CallPrivate(first, "frmSetup_FormClosing", first, New FormClosingEventArgs(CloseReason.UserClosing, False)), Reply(DialogResult.Yes))

        ' The expected prompt is the MSG_SAVE_XML resource with the file path filled in, so a
        ' prompt naming another file fails the test.
        Assert.Equal(String.Format(FastDatabaseManagement.My.Resources.MSG_SAVE_XML, file), Assert.Single(prompts))
        Assert.DoesNotContain("s3cret", System.IO.File.ReadAllText(file))
        Dim second As frmSetup = OpenForm(file)
        Dim read As FastDatabaseManagementSettings = SettingsOf(second)
        Assert.Equal("Nightly", read.JobName)
        Assert.Equal("Restore", read.Mode)
        Assert.Equal("s3cret", read.AccpacClearPassword)
        Assert.Equal("ftp-pw", read.FtpClearPassword)
        Assert.Equal("smtp-pw", read.SMTPClearPassword)
        ' The clear password must also reach the window's text box, not only the settings object.
        Assert.Equal("s3cret", second.txtAccpacPass.Text)
    End Sub

    ''' <summary>
    ''' Closing with no edits shows nothing. After an edit, answering Cancel keeps the window open
    ''' through args.Cancel. After the edit is undone by hand, the prompt still appears because
    ''' Changed does not reset; the answer No lets the close go ahead.
    ''' </summary>
    <Fact>
    Public Sub ClosePromptsOnlyAfterARealChange()
        Dim form As frmSetup = OpenForm(NewSettings("Backup"))
        Dim close As Action = Sub() CallPrivate(form, "frmSetup_FormClosing", form, New FormClosingEventArgs(CloseReason.UserClosing, False))

        Assert.Empty(Answering(close))

        form.txtTaskName.Text = "Other"
        Dim args As New FormClosingEventArgs(CloseReason.UserClosing, False)
        Assert.Single(Answering(Sub() CallPrivate(form, "frmSetup_FormClosing", form, args), Reply(DialogResult.Cancel)))
        Assert.True(args.Cancel)

        form.txtTaskName.Text = String.Empty
        args = New FormClosingEventArgs(CloseReason.UserClosing, False)
        Assert.Single(Answering(Sub() CallPrivate(form, "frmSetup_FormClosing", form, args), Reply(DialogResult.No)))
        Assert.False(args.Cancel)
    End Sub

    ''' <summary>
    ''' Changed is raised only by assignments that alter a value. Equal strings, a self-assignment
    ''' and a credential list holding only an OrgID leave it False. X followed by an empty string
    ''' leaves it True, because once set it stays set until ClearChanged.
    ''' </summary>
    <Fact>
    Public Sub ChangedIsStickyAndIgnoresEqualValuesAndAddedCredentials()
        Dim settings As New FastDatabaseManagementSettings
        settings.AccpacClearPassword = "pw"
        ' Clearing here sets the baseline, so only the assignments below count.
        settings.ClearChanged()

        settings.AccpacClearPassword = "pw"
        settings.JobName = settings.JobName
        settings.FastDBLoadSettings = New List(Of Credentials) From {New Credentials With {.OrgID = "SAMINC"}}
        Assert.False(settings.Changed)

        settings.JobName = "X"
        settings.JobName = String.Empty
        Assert.True(settings.Changed)

        settings.ClearChanged()
        ' Replacing the one-entry list with an empty list does count as a change.
        settings.FastDBLoadSettings = New List(Of Credentials)
        Assert.True(settings.Changed)

        settings.ClearChanged()
        settings.FastDBCheckSettings = New List(Of Credentials) From {New Credentials With {.OrgID = "SAMINC"}}
        ' A Database explicitly set to Nothing compares equal to one never set, so swapping these
        ' lists is not a change.
        settings.FastDBCheckSettings = New List(Of Credentials) From {New Credentials With {.OrgID = "SAMINC", .Database = Nothing}}
        Assert.False(settings.Changed)
    End Sub

End Class
