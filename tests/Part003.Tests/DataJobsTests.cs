extern alias part003;

using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SolvaZo;
using Xunit;

namespace Part003Tests
{
using AppContext = part003::AppContext;
using DataEventHandler = part003::DataEventHandler;
using DocumentEditorForm = part003::DocumentEditorForm;
using MainForm = part003::MainForm;
using NavigationAction = part003::NavigationAction;
using PageSearchForm = part003::PageSearchForm;
using PasswordChangeForm = part003::PasswordChangeForm;
using RecordNavigator = part003::RecordNavigator;
using TableManager = part003::TableManager;

/// <summary>
/// The data jobs of 003's main window, each run from its menu on a database the test makes. Every
/// grid and editor binds through TableManager, whose schema read is a hidden select
/// (TableManager.cs:875); it fails, so LoadData answers false, no TableManager code throws and
/// those jobs stop in their Load, where they use the view they did not get.
/// </summary>
public class DataJobsTests : IDisposable
{
    private readonly TestDatabase database = new TestDatabase(
        "CREATE TABLE accessdefault (loginname TEXT, password TEXT)",
        "INSERT INTO accessdefault VALUES ('admin', 'secret')",
        "CREATE TABLE accessuser (CONTROLLER_ID TEXT, USERNAME TEXT)",
        "CREATE TABLE USER (CONTROLLER_ID TEXT, USERNAME TEXT)",
        "INSERT INTO USER VALUES ('000000000000001', 'Anna')",
        "CREATE TABLE USERROLE (CONTROLLER_ID TEXT, UNIT_ID TEXT, COUNTRY_ID TEXT)",
        "CREATE TABLE [Kampf Einzel] (DATAROW_ID INTEGER PRIMARY KEY, CONTROLLER_ID TEXT, PASSWORD TEXT, VERIFY TEXT, USERNAME TEXT, CREATED TEXT, EDITED TEXT)",
        "INSERT INTO [Kampf Einzel] VALUES (1, '000000000000001', 'pw', 'pw', '000000000000001', '2020-01-01 00:00:00', NULL)");
    private readonly List<Exception> thrown = new List<Exception>();
    private MainForm form;

    public DataJobsTests()
    {
        Application.ThreadException += OnThreadException;
        AppConfig.Settings = new AppSettings();
        form = new MainForm();
        form.Show();
    }

    public void Dispose()
    {
        form.Dispose();
        Application.ThreadException -= OnThreadException;
        database.Dispose();
    }

    /// <summary>
    /// Under Mono an exception in a form's Load reaches Application.ThreadException, and the form
    /// stays open.
    /// </summary>
    private void OnThreadException(object sender, System.Threading.ThreadExceptionEventArgs e)
    {
        thrown.Add(e.Exception);
    }

    private void AssertThrownIn<T>(string method) where T : Exception
    {
        Assert.Contains(thrown, exception => exception is T && exception.StackTrace.Contains(method));
    }

    /// <summary>
    /// The state a successful Open and login leave: an Admin editor, the connection set, then
    /// menus and status updated. Open stops before the login (see below), so the test sets the
    /// text of its database.
    /// </summary>
    private void Connect()
    {
        AppContext.Settings.EditMode = AppEditMode.Admin;
        AppContext.Settings.EditorId = "7";
        AppContext.UserName = "admin";
        FormMembers.Call(form, "SetConnection", true, database.ConnectionString);
        FormMembers.Call(form, "UpdateMenus");
        FormMembers.Call(form, "UpdateStatus");
    }

    private void Click(string item, params Action<Form>[] answers)
    {
        ModalDialogs.Run(() => FormMembers.Get<ToolStripItem>(form, item).PerformClick(), answers);
    }

    private static void ClickButton(Form child, string button, string textBox, string text)
    {
        FormMembers.Get<TextBox>(child, textBox).Text = text;
        ModalDialogs.Run(() => FormMembers.Get<Button>(child, button).PerformClick(), ModalDialogs.Answer(DialogResult.OK));
    }

    /// <summary>
    /// Answers Mono's file dialog with a file name and the named button.
    /// </summary>
    private static Action<Form> ChooseFile(string file, string button)
    {
        return dialog =>
        {
            var controls = new List<Control> { dialog };
            for (int i = 0; i < controls.Count; i++)
            {
                controls.AddRange(controls[i].Controls.Cast<Control>());
            }
            controls.OfType<ComboBox>().First(box => box.GetType() == typeof(ComboBox) && box.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
            controls.OfType<Button>().First(candidate => candidate.Text == button).PerformClick();
        };
    }

    private static string UiText(string name)
    {
        return (string)typeof(MainForm).Assembly.GetType("UiText").GetField(name).GetValue(null);
    }

    private T OpenChild<T>(string item) where T : Form
    {
        Click(item);
        return Assert.IsType<T>(Assert.Single(form.MdiChildren));
    }

    /// <summary>
    /// Opens the single editor and hears each request its navigator hands it, after the editor.
    /// </summary>
    private DocumentEditorForm OpenSingleEditor(DataEventHandler observer)
    {
        DocumentEditorForm editor = OpenChild<DocumentEditorForm>("singleEditorMenuItem");
        FormMembers.Get<RecordNavigator>(editor, "navigator").AddNavigateRequestedHandler(observer);
        return editor;
    }

    private static void ClickNavigator(Form child, string button, params Action<Form>[] answers)
    {
        ModalDialogs.ClickToolItem(FormMembers.Get<ToolStripItem>(FormMembers.Get<RecordNavigator>(child, "navigator"), button), answers);
    }

    /// <summary>
    /// The signature columns the check compares are hidden (MainForm.cs:922), so the file is
    /// never recognized and the login is not reached.
    /// </summary>
    [Fact]
    public void OpenShowsTheFileIsNotRecognized()
    {
        Click("openDatabaseMenuItem", ChooseFile(database.File, "Open"), ModalDialogs.Answer(DialogResult.OK));

        Assert.Equal(new[] { UiText("SelectDatabaseTitle"), UiText("DatabaseNotRecognized") }, ModalDialogs.Seen);
        Assert.Equal(string.Empty, AppContext.ConnectionString);
        Assert.False(FormMembers.Get<ToolStripItem>(form, "pageSearchMenuItem").Enabled);
    }

    /// <summary>
    /// The verifier takes the file from the quoted value of the connection text, so it creates
    /// the chosen file, not one named after a quoted word of the suffix in the working folder;
    /// every table and row statement is hidden (MainForm.cs:662-766), so the run ends with the
    /// failure message.
    /// </summary>
    [Fact]
    public void CreateFailsAtTheHiddenStatements()
    {
        string folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Part003Tests_" + Guid.NewGuid().ToString("N"))).FullName;
        string chosen = Path.Combine(folder, "new.jj3");
        string working = Environment.CurrentDirectory;
        Environment.CurrentDirectory = folder;
        try
        {
            Click("createDatabaseMenuItem", ChooseFile(chosen, "Save"), ModalDialogs.Answer(DialogResult.OK));

            Assert.Equal(new[] { UiText("SelectDatabaseTitle"), UiText("OperationFailed") }, ModalDialogs.Seen);
            Assert.True(File.Exists(chosen));
            Assert.False(File.Exists(Path.Combine(folder, "index")));
        }
        finally
        {
            Environment.CurrentDirectory = working;
            System.Data.SQLite.SQLiteConnection.ClearAllPools();
            Directory.Delete(folder, true);
        }
    }

    /// <summary>
    /// The check compacts the open SQLite file (VACUUM) and shows UiText.ConnectionChecked, whose
    /// text reads "does not exist" although it is the success message.
    /// </summary>
    [Fact]
    public void CheckConnectionCompactsTheDatabase()
    {
        database.Execute("CREATE TABLE filler (data BLOB)", "INSERT INTO filler VALUES (zeroblob(200000))", "DELETE FROM filler");
        Connect();
        Assert.NotEqual(0L, database.Scalar("PRAGMA freelist_count"));

        Click("checkConnectionMenuItem", ModalDialogs.Answer(DialogResult.OK));

        Assert.Equal(new[] { UiText("ConnectionChecked") }, ModalDialogs.Seen);
        Assert.Equal(0L, database.Scalar("PRAGMA freelist_count"));
    }

    /// <summary>
    /// Load stops at the navigator's Bind (PageSearchForm.cs:122), before the lookup file is read
    /// and the buttons are set; the empty-field checks still answer with their (hidden) messages.
    /// </summary>
    [Fact]
    public void PageSearchStopsInLoadAndAsksForEmptyFields()
    {
        Connect();
        PageSearchForm search = OpenChild<PageSearchForm>("pageSearchMenuItem");
        AssertThrownIn<NullReferenceException>("PageSearchForm.InitializeData");

        var seen = new List<string>();
        foreach (var field in new[] { ("termLookupButton", "termTextBox"), ("codeLookupButton", "codeTextBox"), ("locationButton", "locationTextBox"), ("mapButton", "mapTextBox"), ("urlButton", "urlTextBox") })
        {
            ClickButton(search, field.Item1, field.Item2, string.Empty);
            seen.AddRange(ModalDialogs.Seen);
        }

        Assert.Equal(new[] { "-1511830076", "-1511830099", "-1511830926", "-1511830926", "-1511830989" }, seen);
    }

    /// <summary>
    /// With text the links go to Process.Start, which fails here and is passed over in silence;
    /// the lookups and the export need what Load never made: the lookup (PageSearchForm.cs:829)
    /// and the data view (PageSearchForm.cs:313, where the empty-list message would come).
    /// </summary>
    [Fact]
    public void PageSearchFilledFieldsStopWhereLoadStopped()
    {
        Connect();
        PageSearchForm search = OpenChild<PageSearchForm>("pageSearchMenuItem");

        ClickButton(search, "urlButton", "urlTextBox", "rpgdb.example");
        ClickButton(search, "mapButton", "mapTextBox", "Nordhafen");
        Assert.Empty(ModalDialogs.Seen);
        Assert.Throws<NullReferenceException>(() => ClickButton(search, "termLookupButton", "termTextBox", "Nordhafen"));
        var export = Assert.Throws<System.Reflection.TargetInvocationException>(() => ModalDialogs.ClickToolItem(FormMembers.Get<ToolStripItem>(search, "toolStripButton2")));
        Assert.IsType<NullReferenceException>(export.InnerException);
        Assert.Contains("PageSearchForm.SaveToFile", export.InnerException.StackTrace);
    }

    /// <summary>
    /// The editor binds its own table with its columns; the bind fails without an exception, and
    /// Load stops at its Jet-style list expression (DocumentEditorForm.cs:263). Add still
    /// asks the editor for its insert values: the next controller id query mixes a DataColumn
    /// CONVERT and a hidden fragment into its SQL (DocumentEditorForm.cs:302-303) and fails, the
    /// null it gets is taken as 0 (DocumentEditorForm.cs:315), so it offers id 1, which the table
    /// already holds. Delete is refused before the USERROLE count: the navigator has no current
    /// row (DocumentEditorForm.cs:336).
    /// </summary>
    [Fact]
    public void SingleEditorStopsInLoadAndOffersTheFirstId()
    {
        Connect();
        object[] insertValues = null;
        bool deleteCancelled = false;
        DocumentEditorForm editor = OpenSingleEditor((sender, e) =>
        {
            if (e.GetAction() == NavigationAction.Add) insertValues = e.GetInsertValues();
            if (e.GetAction() == NavigationAction.Delete) deleteCancelled = e.GetCancel();
        });
        AssertThrownIn<EvaluateException>("DocumentEditorForm.LoadData");
        Assert.DoesNotContain(thrown, exception => exception.StackTrace.Contains("TableManager."));
        TableManager store = FormMembers.Get<TableManager>(FormMembers.Get<RecordNavigator>(editor, "navigator"), "privivanDataManager");
        Assert.Equal(UiText("SingleEncounterTitle"), store.GetTableName());
        Assert.Equal(new[] { "DATAROW_ID", "CONTROLLER_ID", "PASSWORD", "VERIFY", "USERNAME", "CREATED", "EDITED" }, store.GetUpdatableColumns());

        ClickNavigator(editor, "btnUpdAdd");
        ClickNavigator(editor, "btnUpdDelete");

        Assert.Equal("000000000000001", insertValues[1]);
        Assert.Equal("7", insertValues[2]);
        Assert.True(deleteCancelled);
        Assert.Empty(ModalDialogs.Seen);
    }

    /// <summary>
    /// A user name typed marks the row; the next Edit request (the navigator's Update) saves
    /// first and clears the mark.
    /// </summary>
    [Fact]
    public void TypedUserNameIsSavedBeforeTheNextUpdate()
    {
        Connect();
        var actions = new List<NavigationAction>();
        DocumentEditorForm editor = OpenSingleEditor((sender, e) => actions.Add(e.GetAction()));

        FormMembers.Get<ComboBox>(editor, "userNameComboBox").Text = "Anna";
        Assert.True(FormMembers.Get<bool>(editor, "userNameChanged"));
        ClickNavigator(editor, "btnUpdOK");

        Assert.Equal(new List<NavigationAction> { NavigationAction.Save, NavigationAction.Update }, actions);
        Assert.False(FormMembers.Get<bool>(editor, "userNameChanged"));
    }

    /// <summary>
    /// Each button and the jump box hand their action to the editor; with no bound store the
    /// navigator then stops, so nothing moves, and the filter never reaches its garbled clause
    /// (RecordNavigator.cs:787). A record list attached to the unbound navigator can be entered.
    /// </summary>
    [Fact]
    public void NavigatorActionsReachTheEditorButMoveNothing()
    {
        Connect();
        var actions = new List<NavigationAction>();
        DocumentEditorForm editor = OpenSingleEditor((sender, e) => actions.Add(e.GetAction()));
        RecordNavigator navigator = FormMembers.Get<RecordNavigator>(editor, "navigator");

        foreach (string button in new[] { "btnCfFirst", "btnCfBack", "btnCfNext", "btnCfLast", "btnUpdAdd", "btnUpdDelete", "btnUpdOK", "btnFlOn", "btnCfFind", "btnCfCls" })
        {
            ClickNavigator(editor, button);
        }
        navigator.SetPositionText("2");
        FormMembers.Call(FormMembers.Get<TextBox>(navigator, "txtCurrent"), "OnLeave", EventArgs.Empty);
        var recordList = new ListBox();
        navigator.SetRecordList(recordList);
        FormMembers.Call(recordList, "OnEnter", EventArgs.Empty);

        Assert.Equal(new List<NavigationAction> { NavigationAction.First, NavigationAction.Previous, NavigationAction.Next, NavigationAction.Last, NavigationAction.Add, NavigationAction.Delete, NavigationAction.Update, NavigationAction.Sort, NavigationAction.Filter, NavigationAction.ClearFilter, NavigationAction.Jump }, actions);
        Assert.Null(navigator.GetDataView());
        Assert.Equal(-1, navigator.GetPosition());
        Assert.Empty(ModalDialogs.Seen);
    }

    /// <summary>
    /// LoadData answers false and Load stops at the grid's hidden column names
    /// (RecordListForm.cs:43); Cancel rejects the empty view and closes, OK saves the empty table
    /// and reloads the master data.
    /// </summary>
    [Fact]
    public void RecordListCancelKeepsAndOkReloadsTheMasterData()
    {
        Connect();
        AppContext.EnsureLoaded();
        database.Execute("INSERT INTO USER VALUES ('000000000000002', 'Bert')");
        Exception cancelError = null;

        Click("recordListMenuItem", dialog =>
        {
            try { dialog.DialogResult = DialogResult.Cancel; }
            catch (NullReferenceException e) { cancelError = e; dialog.Hide(); }
        });
        Assert.Null(cancelError);
        Assert.Single(AppContext.MasterData.Tables["USER"].Rows);
        Click("recordListMenuItem", ModalDialogs.Answer(DialogResult.OK));

        AssertThrownIn<NullReferenceException>("RecordListForm.RecordListForm_Load");
        Assert.DoesNotContain(thrown, exception => exception.StackTrace.Contains("TableManager."));
        Assert.Equal(2, AppContext.MasterData.Tables["USER"].Rows.Count);
    }

    /// <summary>
    /// The current password is read with UiText.PrimaryPasswordQuery, "Datenbank existiert
    /// nicht.", as SQL; it fails and its null is read (MainForm.cs:855), before the dialog.
    /// </summary>
    [Fact]
    public void ChangePasswordsStopsAtThePasswordQuery()
    {
        Connect();

        var error = Assert.Throws<NullReferenceException>(() => Click("changePasswordMenuItem"));

        Assert.Contains("MainForm.ChangePasswords", error.StackTrace);
        Assert.Empty(ModalDialogs.Seen);
    }
}

/// <summary>
/// PasswordChangeForm's checks on OK, as MainForm would open it with the two current passwords.
/// The form is shown modeless and closed by the test, so its messages are answered outside the
/// dialog's own loop.
/// </summary>
public class PasswordChangeFormTests : IDisposable
{
    private readonly PasswordChangeForm dialog = new PasswordChangeForm("first", "second");

    public PasswordChangeFormTests()
    {
        dialog.Show();
    }

    public void Dispose()
    {
        dialog.Dispose();
    }

    private string Field(string name)
    {
        return FormMembers.Get<TextBox>(dialog, name).Text;
    }

    private void PressOk(string current, string newPassword, string confirmation, params Action<Form>[] answers)
    {
        FormMembers.Get<TextBox>(dialog, "currentPasswordTextBox").Text = current;
        FormMembers.Get<TextBox>(dialog, "newPasswordTextBox").Text = newPassword;
        FormMembers.Get<TextBox>(dialog, "confirmPasswordTextBox").Text = confirmation;
        ModalDialogs.Run(() =>
        {
            FormMembers.Get<Button>(dialog, "okButton").PerformClick();
            dialog.Close();
        }, answers);
    }

    [Fact]
    public void WrongCurrentPasswordIsRefusedAndTheDialogStays()
    {
        PressOk("second", "new", "new", ModalDialogs.Answer(DialogResult.OK));

        Assert.Equal(new[] { "-1511818489" }, ModalDialogs.Seen);
        Assert.False(dialog.IsDisposed);
        Assert.Equal(new[] { string.Empty, string.Empty, string.Empty }, new[] { Field("currentPasswordTextBox"), Field("newPasswordTextBox"), Field("confirmPasswordTextBox") });
        Assert.Equal("first", dialog.GetPrimaryPassword());
    }

    [Fact]
    public void OnlyTheChosenPasswordChanges()
    {
        FormMembers.Get<RadioButton>(dialog, "secondaryRadioButton").Checked = true;
        PressOk("second", "new", "new");

        Assert.True(dialog.IsDisposed);
        Assert.Empty(ModalDialogs.Seen);
        Assert.Equal("first", dialog.GetPrimaryPassword());
        Assert.Equal("new", dialog.GetSecondaryPassword());
    }

    /// <summary>
    /// An empty new password is asked about; No refuses it like a wrong entry, Yes takes it.
    /// </summary>
    [Fact]
    public void EmptyNewPasswordNeedsAYes()
    {
        PressOk("first", string.Empty, string.Empty, ModalDialogs.Answer(DialogResult.No), ModalDialogs.Answer(DialogResult.OK));
        Assert.Equal(new[] { "-1511818406", "-1511818489" }, ModalDialogs.Seen);
        Assert.False(dialog.IsDisposed);

        PressOk("first", string.Empty, string.Empty, ModalDialogs.Answer(DialogResult.Yes));

        Assert.True(dialog.IsDisposed);
        Assert.Equal(string.Empty, dialog.GetPrimaryPassword());
    }
}
}
