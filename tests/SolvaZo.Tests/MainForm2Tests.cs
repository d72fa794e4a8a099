using System;
using System.IO;
using System.Windows.Forms;
using Telsano.Data;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// The jobs of MainForm2, driven through its menus as Program.cs starts it. The captions and
/// messages are hidden strings, so the stand-in shows their keys, and the tests name them so.
/// Under the test host StartupPath is the host's folder, which the VB tests use too, so the
/// settings file is kept beside the tests instead (AppConfig.SettingsStream can be set).
/// </summary>
public class MainForm2Tests : IDisposable
{
    private static readonly string testFolder = AppDomain.CurrentDomain.BaseDirectory;
    private readonly string settingsFile = Path.Combine(testFolder, "SolvaZo.xml");
    private MainForm2 form;

    public MainForm2Tests()
    {
        AppConfig.SettingsStream = new XmlStorage(typeof(AppSettings), settingsFile);
        File.Delete(settingsFile);
        File.Delete(AppConfig.YubinFileSqlite);
        AppConfig.Settings = new AppSettings();
        form = StartMainForm2();
    }

    public void Dispose()
    {
        form.Dispose();
        File.Delete(AppConfig.YubinFileSqlite);
        File.Delete(AppConfig.TemplateFile);
        File.Delete(AppConfig.DatabaseFile);
    }

    private static MainForm2 StartMainForm2()
    {
        var mainForm = new MainForm2();
        mainForm.Show();
        return mainForm;
    }

    private void Click(string item, params Action<Form>[] answers)
    {
        ModalDialogs.Run(() => FormMembers.Get<ToolStripItem>(form, item).PerformClick(), answers);
    }

    private void Restart()
    {
        form.Close();
        AppConfig.Settings = new AppSettings();
        form = StartMainForm2();
    }

    /// <summary>
    /// The install needs its two source files in StartupPath, where the build puts them beside
    /// the program; under the test host they are copied there for the test.
    /// </summary>
    private static void CopyInstallSources()
    {
        foreach (string file in new[] { AppConfig.TemplateFile, AppConfig.DatabaseFile })
            File.Copy(Path.Combine(testFolder, Path.GetFileName(file)), file, true);
    }

    [Fact]
    public void StartLoadsTheSettingsFile()
    {
        form.Close();
        AppConfig.SettingsStream.Save(new AppSettings { EditorId = "7", HandCursorEnabled = false });

        form = StartMainForm2();

        Assert.Equal("7", AppContext.Settings.EditorId);
        Assert.False(AppContext.Settings.HandCursorEnabled);
        Assert.True(form.Visible);
    }

    [Fact]
    public void ExitClosesTheWindowAndSavesTheSettings()
    {
        AppContext.Settings.EditorId = "8";

        Click("exitMenuItem");

        Assert.True(form.IsDisposed);
        Assert.Contains("<EditorId>8</EditorId>", File.ReadAllText(settingsFile));
    }

    [Fact]
    public void ChosenDatabaseTypeIsKeptAfterRestart()
    {
        Click("databaseTypeMenuItem", dialog =>
        {
            FormMembers.Find<ListBox>(dialog).SelectedIndex = 1;
            dialog.DialogResult = DialogResult.OK;
        });
        Assert.Equal(AwDatabaseType.SqlServer, AppContext.Settings.DatabaseType);
        Assert.True(FormMembers.Get<ToolStripItem>(form, "systemConnectionMenuItem").Enabled);

        Restart();

        Assert.Equal(AwDatabaseType.SqlServer, AppContext.Settings.DatabaseType);
    }

    [Theory]
    [InlineData("systemConnectionMenuItem", "Server=host;Database=master")]
    [InlineData("appConnectionMenuItem", "Server=host;Database=SolvaZo")]
    [InlineData("postalConnectionMenuItem", "Server=host;Database=yubin")]
    public void TypedConnectionStringIsKept(string item, string typed)
    {
        AppContext.Settings.DatabaseType = AwDatabaseType.SqlServer;
        Restart();

        Click(item, dialog =>
        {
            FormMembers.Find<TextBox>(dialog).Text = typed;
            FormMembers.Get<Button>(dialog, "buttonOk").PerformClick();
        });
        Restart();

        var settings = AppContext.Settings;
        Assert.Contains(typed, new[] { settings.SysDatabaseConnectionStringSql, settings.AppDatabaseConnectionStringSql, settings.YubinDatabaseConnectionStringSql });
    }

    [Fact]
    public void CloseDropsTheOpenDatabase()
    {
        // The connection state as OpenDatabase leaves it once the editor dialog says OK.
        FormMembers.Call(form, "SetCurrentDatabase", true, "Data Source='master.sqlite'");
        FormMembers.Call(form, "UpdateControls");
        Assert.True(FormMembers.Get<ToolStripItem>(form, "closeMenuItem").Enabled);

        Click("closeMenuItem");

        Assert.Equal(string.Empty, AppContext.ConnectionString);
        Assert.False(FormMembers.Get<ToolStripItem>(form, "closeMenuItem").Enabled);
    }

    [Fact]
    public void AboutShowsTheAboutDialog()
    {
        Form shown = null;
        Click("aboutMenuItem", dialog =>
        {
            shown = dialog;
            dialog.DialogResult = DialogResult.OK;
        });

        Assert.IsType<AboutDialog>(shown);
        Assert.Equal(AppInfo.Title, shown.Text);
    }

    [Fact]
    public void ManualStopsAtItsHiddenFileName()
    {
        Click("manualMenuItem", ModalDialogs.Answer(DialogResult.OK));

        // StartupPath + key 938656271 names no file, so the hidden "not found" message comes.
        Assert.Equal(new[] { "938656281" }, ModalDialogs.Seen);
    }

    [Fact]
    public void WebsiteIgnoresTheFailureToStartItsHiddenAddress()
    {
        Click("websiteMenuItem");

        Assert.Empty(ModalDialogs.Seen);
        Assert.False(form.IsDisposed);
    }

    [Fact]
    public void InstallStopsAtTheHiddenPostalConnectionText()
    {
        CopyInstallSources();

        Click("installPostalMenuItem", ModalDialogs.Answer(DialogResult.Yes), ModalDialogs.Answer(DialogResult.OK));

        // The question, then the failure: the connection text is key 938668002 + path + key 938648130.
        Assert.Equal(new[] { "938671487", "938671353" }, ModalDialogs.Seen);
        Assert.False(File.Exists(AppConfig.YubinFileSqlite));
    }

    [Fact]
    public void InstallCreatesThePostalDatabaseAndAsksBeforeOverwritingIt()
    {
        CopyInstallSources();
        // The postal connection as SetCurrentDatabase makes it for SQLite, with its hidden texts.
        AppContext.PostalConnectionString = "Data Source='" + AppContext.SqlitePostalPath + "'";

        Click("installPostalMenuItem", ModalDialogs.Answer(DialogResult.Yes), ModalDialogs.Answer(DialogResult.OK));
        Assert.Equal(new[] { "938671487", "938671244" }, ModalDialogs.Seen);
        var rows = new ReportQuery(Connection.SQLite, AppContext.PostalConnectionString).ExecuteScalar("SELECT COUNT(*) FROM yubin", true);
        Assert.Equal(File.ReadAllLines(AppConfig.DatabaseFile).Length, Convert.ToInt32(rows));

        Click("installPostalMenuItem", ModalDialogs.Answer(DialogResult.Yes), ModalDialogs.Answer(DialogResult.No));
        Assert.Equal(new[] { "938671487", "938667726" }, ModalDialogs.Seen);
    }
}
