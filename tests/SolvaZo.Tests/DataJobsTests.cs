using System;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

/// <summary>
/// The data jobs of MainForm2's menus other than the main list, each run as far as its own code
/// goes; where a hidden string stops a job, the test says where.
/// </summary>
public class DataJobsTests : SolvaZoSession
{
    private readonly TestDatabase database = new TestDatabase("CREATE TABLE filler (data BLOB)");

    public override void Dispose()
    {
        base.Dispose();
        database.Dispose();
    }

    /// <summary>
    /// The SQLite file dialog gets the hidden filter 938667961 (MainForm2.cs:391), which Mono's
    /// dialog refuses with an ArgumentException; the handler's catch shows its failure message.
    /// </summary>
    [Fact]
    public void OpenStopsAtTheHiddenFileFilter()
    {
        Click("openMenuItem");

        Assert.Equal(new[] { "938670585" }, ModalDialogs.Seen);
        Assert.Equal(string.Empty, AppContext.ConnectionString);
        Assert.False(FormMembers.Get<ToolStripItem>(form, "mainListMenuItem").Enabled);
    }

    /// <summary>
    /// On SQL Server the tool button asks for the connection and keeps it; the application check
    /// needs the hidden SQL 938640196 (MainForm2.cs:931), and no server answers here, so the
    /// database is refused as not the application's.
    /// </summary>
    [Fact]
    public void OpenOnSqlServerRefusesWhatIsNotTheApplicationDatabase()
    {
        Click("databaseTypeMenuItem", dialog =>
        {
            FormMembers.Find<ListBox>(dialog).SelectedIndex = 1;
            dialog.DialogResult = DialogResult.OK;
        });
        const string typed = "Data Source=127.0.0.1,1;Initial Catalog=SolvaZo;Connect Timeout=1";

        ModalDialogs.Run(() => FormMembers.Get<ToolStripItem>(form, "openToolButton").PerformClick(), dialog =>
        {
            FormMembers.Find<TextBox>(dialog).Text = typed;
            FormMembers.Get<Button>(dialog, "buttonOk").PerformClick();
        });

        Assert.Equal(new[] { "938671904", "938667687" }, ModalDialogs.Seen);
        Assert.Equal(typed, AppContext.Settings.AppDatabaseConnectionStringSql);
        Assert.Equal(string.Empty, AppContext.ConnectionString);
    }

    /// <summary>
    /// The same hidden filter stops Create at its save dialog (MainForm2.cs:478), before any file
    /// is made.
    /// </summary>
    [Fact]
    public void CreateStopsAtTheHiddenFileFilter()
    {
        Click("createMenuItem");

        Assert.Equal(new[] { "938670585" }, ModalDialogs.Seen);
    }

    /// <summary>
    /// Maintain runs the provider's VACUUM on the open database, which gives back the pages of
    /// deleted rows, and reports success.
    /// </summary>
    [Fact]
    public void MaintainShrinksTheOpenDatabase()
    {
        database.Execute(
            "WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 50) INSERT INTO filler SELECT randomblob(20000) FROM n",
            "DELETE FROM filler");
        long before = new FileInfo(database.File).Length;
        OpenAs(database, SolvaZo.AppEditMode.General);

        Click("maintainMenuItem");

        Assert.Equal(new[] { "938670457" }, ModalDialogs.Seen);
        Assert.True(new FileInfo(database.File).Length < before / 10);
    }

    /// <summary>
    /// A record editor loads the hidden table 938643942 with hidden SQL (RecordEditorForm.cs:225);
    /// TableAdapter finds no such table (TableAdapter.vb:965), so Fill fails and the form reads a
    /// view it never got. Its editor box marks the pending change when left.
    /// </summary>
    [Fact]
    public void RecordEditorStopsAtTheHiddenTable()
    {
        OpenAs(database, SolvaZo.AppEditMode.Admin);

        Click("recordEditor1MenuItem");

        var editor = Assert.IsType<RecordEditorForm>(Assert.Single(form.MdiChildren));
        AssertThrownIn<NullReferenceException>("RecordEditorForm.LoadRecords");
        Assert.DoesNotContain(thrown, exception => exception.StackTrace.Contains("TableAdapter."));
        FormMembers.Call(FormMembers.Get<ComboBox>(editor, "editorComboBox"), "OnLeave", EventArgs.Empty);
        Assert.True(FormMembers.Get<bool>(editor, "editorChanged"));
    }

    /// <summary>
    /// The filtered list reads its rows with hidden SQL (FilteredListForm.cs:131) and, that
    /// failure ignored, stops building its pages (GroupIndex.cs:120). Its preview still
    /// zooms, keeps the hand mode for the next time, and prints through the range dialog: the
    /// "all" choice starts at the hidden page text 938648703 and is refused, a typed range is
    /// taken (no printer answers here, which Print ignores).
    /// </summary>
    [Fact]
    public void FilteredListStopsAtItsHiddenSqlWhileItsPreviewZoomsAndPrints()
    {
        OpenAs(database, SolvaZo.AppEditMode.General);
        AppContext.Settings.HandCursorEnabled = false;

        Click("filteredListMenuItem");

        var listForm = Assert.IsType<FilteredListForm>(Assert.Single(form.MdiChildren));
        AssertThrownIn<NullReferenceException>("GroupIndex..ctor");
        var preview = FormMembers.Get<PagePreviewControl>(listForm, "previewControl");
        FormMembers.Get<ToolStripItem>(preview, "zoomInToolStripButton").PerformClick();
        Assert.Equal(1.25f, preview.GetZoomFactor());
        Assert.False(preview.GetHandMode());
        FormMembers.Get<ToolStripItem>(preview, "handToolStripMenuItem").PerformClick();

        ModalDialogs.Run(() => FormMembers.Get<ToolStripItem>(preview, "printToolStripButton").PerformClick(), OkWith(dialog => { }, dialog =>
        {
            FormMembers.Get<TextBox>(dialog, "TextSelectFromPage").Text = "1";
            FormMembers.Get<TextBox>(dialog, "TextSelectToPage").Text = "1";
        }));
        Assert.Equal(2, ModalDialogs.Seen.Count);
        Assert.Equal("938654625", ModalDialogs.Seen[1]);
        PrinterSettings printed = FormMembers.Get<PrintDocument>(preview, "printDocument").PrinterSettings;
        Assert.Equal(1, printed.FromPage);
        Assert.Equal(1, printed.ToPage);

        listForm.Close();
        Assert.True(AppContext.Settings.HandCursorEnabled);
    }

    /// <summary>
    /// A detail window reads a column list as SQL (PageLayoutForm.vb:80) and matches its hidden
    /// kind to no report (299).
    /// </summary>
    [Fact]
    public void DetailWindowStopsAtItsColumnList()
    {
        OpenAs(database, SolvaZo.AppEditMode.General);

        Click("detail1MenuItem");

        Assert.IsType<PageLayoutForm>(Assert.Single(form.MdiChildren));
        AssertThrownIn<NullReferenceException>("PageLayoutForm.PageLayoutForm_Load");
    }

    /// <summary>
    /// The editor list loads the hidden table 938643942 (SearchDialog.cs:120, failing as the record
    /// editor's does), so its view is empty and Load stops at the hidden column names
    /// (SearchDialog.cs:133): OK saves nothing and reloads the master data; any other close
    /// rejects the edits on that empty view (SearchDialog.cs:152).
    /// </summary>
    [Fact]
    public void EditorListStopsAtTheHiddenTable()
    {
        OpenAs(database, SolvaZo.AppEditMode.Admin);

        Click("searchMenuItem", OkWith(dialog => { }));
        AssertThrownIn<NullReferenceException>("SearchDialog.SearchDialog_Load");

        Click("searchMenuItem", CancelAnswer());
        Assert.DoesNotContain(thrown, exception => exception.StackTrace.Contains("SearchDialog_FormClosing"));
        Assert.Empty(Application.OpenForms.OfType<SearchDialog>());
    }

    /// <summary>
    /// Change secrets reads both codes with hidden SQL (MainForm2.cs:881); the failed read gives
    /// null, whose ToString throws before the dialog opens.
    /// </summary>
    [Fact]
    public void ChangeSecretsStopsAtTheHiddenQuery()
    {
        OpenAs(database, SolvaZo.AppEditMode.Admin);

        var exception = Assert.Throws<NullReferenceException>(() => Click("secretMenuItem"));

        Assert.Contains("MainForm2.ChangeSecrets", exception.StackTrace);
        Assert.Empty(ModalDialogs.Seen);
    }
}
