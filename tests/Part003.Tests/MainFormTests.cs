/*
 * Tests for the program's main window that drive its menu items, using reflection to reach private
 * controls and methods and answering any modal dialog through ModalDialogs. Each test starts from
 * a deleted settings file, fresh AppSettings and a newly shown MainForm, and Dispose disposes the
 * form. Expected texts are read at run time from the program's UiText fields, so the tests follow
 * its wording. AppConfig.Settings, AppContext and ModalDialogs.Seen are static and shared, which
 * is why the assembly attribute turns off parallel test runs.
 */
extern alias part003;

using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using SolvaZo;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Part003Tests
{
// App has a MainForm too; these are the program's own types.
using AboutForm = part003::AboutForm;
using AppContext = part003::AppContext;
using Captions = part003::Captions;
using MainForm = part003::MainForm;

/// <summary>
/// The jobs of 003's main window, driven through its menus as Program.cs starts it.
/// </summary>
public class MainFormTests : IDisposable
{
    /// <summary>
    /// The path is read from the private field of the stream the program itself saves through, so
    /// the tests delete and read the very file the program writes.
    /// </summary>
    private readonly string settingsFile = FormMembers.Get<string>(AppConfig.SettingsStream, "filePath");
    private MainForm form;

    public MainFormTests()
    {
        // File.Delete does not throw when the file is absent; removing it keeps one test's saved
        // settings from reaching the next start.
        File.Delete(settingsFile);
        // Settings are static, so they are replaced before each start rather than left over from
        // the previous test.
        AppConfig.Settings = new AppSettings();
        form = StartMainForm();
    }

    public void Dispose()
    {
        form.Dispose();
    }

    private static MainForm StartMainForm()
    {
        MainForm mainForm = new MainForm();
        mainForm.Show();
        return mainForm;
    }

    /// <summary>
    /// Settings are reset before the new start, so whatever the new form shows must have been read
    /// back from the file and not kept in memory.
    /// </summary>
    private void Restart()
    {
        form.Close();
        AppConfig.Settings = new AppSettings();
        form = StartMainForm();
    }

    private void Click(string item, params Action<Form>[] answers)
    {
        ModalDialogs.Run(() => FormMembers.Get<ToolStripItem>(form, item).PerformClick(), answers);
    }

    /// <summary>
    /// The state a successful Open leaves: the connection set, then menus and status updated.
    /// </summary>
    private void Connect()
    {
        // Only the connection text is passed; SetConnection comes first because UpdateMenus and
        // UpdateStatus read the connection state it leaves.
        FormMembers.Call(form, "SetConnection", true, "Data Source=" + Path.Combine(Path.GetTempPath(), "part003.jj3"));
        FormMembers.Call(form, "UpdateMenus");
        FormMembers.Call(form, "UpdateStatus");
    }

    private Form[] OpenChildren(int count)
    {
        Form[] children = new Form[count];
        for (int i = 0; i < count; i++)
        {
            // Plain forms of equal size make the cascade and tile results comparable by position
            // alone.
            children[i] = new Form { MdiParent = form, Size = new Size(300, 200) };
            children[i].Show();
        }
        return children;
    }

    private static string UiText(string name)
    {
        // Assembly.GetType returns null for an unknown type and GetField returns null for an
        // unknown field, so a wrong name fails here with a NullReferenceException.
        return (string)typeof(MainForm).Assembly.GetType("UiText").GetField(name).GetValue(null);
    }

    [Fact]
    public void StartLoadsTheSavedSettings()
    {
        // The constructor's form is closed before the file is written, so the new start reads
        // exactly these saved values.
        form.Close();
        AppConfig.SettingsStream.Save(new AppSettings { EditMode = AppEditMode.Admin, EditorId = "3" });
        form = StartMainForm();

        Assert.Equal(AppEditMode.Admin, AppContext.Settings.EditMode);
        Assert.Equal("3", AppContext.Settings.EditorId);
    }

    [Fact]
    public void ExitSavesSettingsAndKeepsTheLayout()
    {
        AppContext.Settings.EditorId = "7";
        form.Bounds = new Rectangle(40, 30, 900, 600);
        Click("exitMenuItem");

        Assert.True(form.IsDisposed);
        Assert.Contains("<EditorId>7</EditorId>", File.ReadAllText(settingsFile));
        // A new form that shares only the main window's Name gets the saved Location, which shows
        // the layout is looked up by that name.
        Form restored = new Form { Name = form.Name };
        new WindowLayoutSettings().RestoreWindowPosition(restored);
        Assert.Equal(new Point(40, 30), restored.Location);
        // Size is checked on the restarted main form, where the saved 900 by 600 bounds and
        // EditorId 7 must come back together.
        Restart();
        Assert.Equal(new Size(900, 600), form.Size);
        Assert.Equal("7", AppContext.Settings.EditorId);
    }

    [Fact]
    public void CloseDatabaseClearsTheConnection()
    {
        Connect();
        OpenChildren(1);
        Assert.True(FormMembers.Get<ToolStripItem>(form, "closeDatabaseMenuItem").Enabled);

        Click("closeDatabaseMenuItem");

        Assert.Equal(string.Empty, AppContext.ConnectionString);
        Assert.Empty(form.MdiChildren);
        Assert.False(FormMembers.Get<ToolStripItem>(form, "closeDatabaseMenuItem").Enabled);
        // With no database open, the status shows the prefix followed by the SQLite type text.
        Assert.Equal(UiText("StatusPrefix") + UiText("DatabaseTypeSQLite"), FormMembers.Get<ToolStripItem>(form, "statusLabel").Text);
    }

    [Fact]
    public void WindowMenuArrangesAndClosesTheChildren()
    {
        Connect();
        Form[] children = OpenChildren(2);

        // Cascade offsets each child down and to the right, tile vertical puts them side by side
        // with the same Top, and tile horizontal stacks them with the same Left.
        Click("cascadeMenuItem");
        Assert.True(children[1].Left > children[0].Left && children[1].Top > children[0].Top);
        Click("tileVerticalMenuItem");
        Assert.True(children[0].Top == children[1].Top && children[0].Left != children[1].Left);
        Click("tileHorizontalMenuItem");
        Assert.True(children[0].Left == children[1].Left && children[0].Top != children[1].Top);
        Form active = form.ActiveMdiChild;
        // Only the active child is closed, so one of the two stays open.
        Click("closeWindowMenuItem");

        Assert.True(active.IsDisposed);
        Assert.Single(form.MdiChildren);
    }

    [Fact]
    public void HelpWithoutReadmeShowsItsMessage()
    {
        // The help path is StartupPath joined directly to the HelpFile text with no separator
        // added, so deleting it ensures the missing-file branch runs.
        File.Delete(Application.StartupPath + UiText("HelpFile"));
        Click("helpMenuItem", ModalDialogs.Answer(DialogResult.OK));

        Assert.Equal(new[] { UiText("HelpFileMissing") }, ModalDialogs.Seen);
    }

    /// <summary>
    /// A failure to start the browser is ignored without a message.
    /// </summary>
    [Fact]
    public void HomepageShowsNoMessage()
    {
        Click("homepageMenuItem");

        Assert.Empty(ModalDialogs.Seen);
    }

    [Fact]
    public void AboutShowsTheAboutWindow()
    {
        Form shown = null;
        string message = null, link = null;
        // The answer reads the texts while the dialog is still open and only then closes it with
        // OK.
        Click("aboutMenuItem", dialog =>
        {
            shown = dialog;
            message = FormMembers.Get<RichTextBox>(dialog, "richTextBox").Text;
            link = FormMembers.Get<LinkLabel>(dialog, "linkLabel").Text;
            dialog.DialogResult = DialogResult.OK;
        });

        Assert.IsType<AboutForm>(shown);
        Assert.Equal(Captions.Text1, shown.Text);
        Assert.StartsWith(UiText("AboutVersion"), message);
        Assert.Equal(UiText("HomepageUrl"), link);
    }
}
}
