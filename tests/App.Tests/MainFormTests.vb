''' <summary>
''' The jobs of the VB main window, driven through its menus as Program.vb starts it.
''' </summary>
<Collection("App")>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' The path is read from a private field of AppConfig.SettingsStream, so the tests delete and
    ''' read back the same file the application itself writes.
    ''' </summary>
    Private ReadOnly settingsFile As String = FormMembers.Get(Of String)(AppConfig.SettingsStream, "filePath")
    Private form As MainForm

    ''' <summary>
    ''' Each test starts with no settings file and a fresh in-memory AppSettings before the main
    ''' window is shown, so no test sees values saved by another.
    ''' </summary>
    Public Sub New()
        System.IO.File.Delete(settingsFile)
        AppConfig.Settings = New AppSettings()
        form = StartMainForm()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This disposes whichever form is current, which may be one that Restart started.
        form.Dispose()
    End Sub

    Private Shared Function StartMainForm() As MainForm
        Dim mainForm As New MainForm()
        mainForm.Show()
        Return mainForm
    End Function

    Private Sub Click(ByVal item As String, ByVal ParamArray answers() As Action(Of Form))
        ModalDialogs.Run(Sub() FormMembers.Get(Of ToolStripItem)(form, item).PerformClick(), answers)
    End Sub

    ''' <summary>
    ''' Settings are replaced with a new AppSettings before the next window starts, so any value
    ''' still present after Restart must have come back from what the closed window saved.
    ''' </summary>
    Private Sub Restart()
        form.Close()
        AppConfig.Settings = New AppSettings()
        form = StartMainForm()
    End Sub

    <Fact>
    Public Sub ChosenDatabaseTypeIsKeptAfterRestart()
        Click("menuSetupDatabaseType", Sub(dialog)
                                           ' Index 1 of the type list is the one that yields
                                           ' SqlServer, as the next assertion checks.
                                           FormMembers.Find(Of ListBox)(dialog).SelectedIndex = 1
                                           dialog.DialogResult = DialogResult.OK
                                       End Sub)
        Assert.Equal(AwDatabaseType.SqlServer, AppConfig.Settings.DatabaseType)
        Assert.True(FormMembers.Get(Of ToolStripItem)(form, "menuSetupSysConnectionString").Enabled)

        Restart()

        Assert.Equal(AwDatabaseType.SqlServer, AppConfig.Settings.DatabaseType)
    End Sub

    <Theory>
    <InlineData("menuSetupSysConnectionString", "Server=host;Database=master")>
    <InlineData("menuSetupAppConnectionString", "Server=host;Database=App")>
    <InlineData("menuSetupYubinConnectionString", "Server=host;Database=yubin")>
    Public Sub TypedConnectionStringIsKept(ByVal item As String, ByVal typed As String)
        ' This is set before Restart so the new window starts with SqlServer chosen.
        AppConfig.Settings.DatabaseType = AwDatabaseType.SqlServer
        Restart()

        Click(item, Sub(dialog)
                        FormMembers.Find(Of TextBox)(dialog).Text = typed
                        FormMembers.Get(Of Button)(dialog, "buttonOk").PerformClick()
                    End Sub)
        Restart()

        Dim settings As AppSettings = AppConfig.Settings
        ' This accepts the typed text in any of the three fields, so the theory does not check
        ' which field each menu item writes.
        Assert.Contains(typed, {settings.SysDatabaseConnectionStringSql, settings.AppDatabaseConnectionStringSql, settings.YubinDatabaseConnectionStringSql})
    End Sub

    <Fact>
    Public Sub LogoutClosesTheConnection()
        ' This stands in for a login by calling the window's own login steps directly, with no
        ' login dialog.
        FormMembers.Call(form, "LoginUpdateDatabase", True, "Data Source='master.sqlite'")
        FormMembers.Call(form, "LoginProcessMenus")
        Assert.True(FormMembers.Get(Of ToolStripItem)(form, "menuFileLogout").Enabled)

        Click("menuFileLogout")

        Assert.Equal(String.Empty, AppConfig.ConnectionString)
        Assert.False(FormMembers.Get(Of ToolStripItem)(form, "menuFileLogout").Enabled)
    End Sub

    <Fact>
    Public Sub AboutShowsTheAboutDialog()
        Dim shown As Form = Nothing
        Click("menuHelpAbout", Sub(dialog)
                                   shown = dialog
                                   dialog.DialogResult = DialogResult.OK
                               End Sub)
        Assert.IsType(Of AboutDialog)(shown)
        Assert.Equal(AppInfo.Title, shown.Text)
    End Sub

    <Fact>
    Public Sub ExitSavesSettingsAndLayout()
        ' Only the exit path is relied on to write this value, which the test then finds in the
        ' settings file's XML.
        AppConfig.Settings.EditorId = "7"
        Click("menuFileExit")

        Assert.True(form.IsDisposed)
        Assert.Contains("<EditorId>7</EditorId>", System.IO.File.ReadAllText(settingsFile))
        Dim layout As New WindowLayoutSettings()
        ' A new form given the same Name gets the saved width back, which shows the layout was
        ' stored under that name.
        Dim restored As New Form() With {.Name = form.Name}
        layout.RestoreWindowSize(restored)
        Assert.Equal(form.Width, restored.Width)
    End Sub

End Class
