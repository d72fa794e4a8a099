using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

/// <summary>
/// The main list (class MainForm) as MainForm2 opens it, on a company table the test makes. Its
/// query and field names are visible; saving a row needs TableAdapter's hidden SQL (the row check
/// at TableAdapter.vb:541 and the insert text at 1204), so every change stops there.
/// </summary>
public class MainListTests : SolvaZoSession
{
    private readonly TestDatabase database = new TestDatabase(
        "CREATE TABLE privivan_t_rec_company (lngCompanyId INTEGER PRIMARY KEY AUTOINCREMENT, lngPid INTEGER, lngUseid INTEGER, lngAreaId INTEGER, txtMarkFlag BOOLEAN, txtRecnumber TEXT, txtStoreName TEXT, txtYubin TEXT, txtAddress TEXT, txtComName TEXT, txtYagou TEXT, txtTantou TEXT, txtFax TEXT, txtTel1 TEXT, txtTel2 TEXT, txtUrl TEXT, txtPref TEXT, txtEPref TEXT, txtEAddress TEXT, txtPR TEXT, lngEditorId TEXT, dtmUpdate DATETIME, txtPrefectureFullName TEXT, txtAreaFullName TEXT, ePidContingency TEXT)",
        "INSERT INTO privivan_t_rec_company VALUES (1, 5, 7, 1, 0, 'R-001', 'Store \"A\"', '1000004', '東京都千代田区大手町', 'Com A', 'Yagou A', 'Tantou A', '03-0000-0001', '03-1111-0001', '03-2222-0001', 'www.a.example', '13', '1', '1', 'pr a', '7', '2020-01-01 00:00:00', 'Tokyo', 'Chiyoda', 'h1')",
        "INSERT INTO privivan_t_rec_company VALUES (2, 6, 7, 1, 0, 'R-002', 'Store B', '', '', 'Com B', '', '', '', '', '', '', '13', '1', '1', '', '7', '2020-01-01 00:00:00', 'Tokyo', 'Chiyoda', 'h2')",
        "INSERT INTO privivan_t_rec_company VALUES (3, 9, 8, 2, 0, 'R-003', 'Store C', '', '', 'Com C', '', '', '', '', '', '', '27', '2', '1', '', '8', '2020-01-01 00:00:00', 'Osaka', 'Kita', 'h3')",
        "INSERT INTO privivan_t_rec_company VALUES (4, 10, 7, 1, 1, 'R-004', 'Marked', '', '', '', '', '', '', '', '', '', '13', '1', '1', '', '7', '2020-01-01 00:00:00', '', '', '')",
        "INSERT INTO privivan_t_rec_company VALUES (5, 11, 7, NULL, 0, 'R-005', 'No area', '', '', '', '', '', '', '', '', '', '13', '1', '1', '', '7', '2020-01-01 00:00:00', '', '', '')",
        "CREATE TABLE privivan_m_prefecture (txtYubun TEXT, txtYubunName TEXT)",
        "INSERT INTO privivan_m_prefecture VALUES ('13', 'Tokyo'), ('27', 'Osaka')",
        "CREATE TABLE privivan_m_area (txtYubun TEXT, txtYubunName TEXT)",
        "INSERT INTO privivan_m_area VALUES ('1', 'Chiyoda'), ('2', 'Kita')",
        "CREATE TABLE DataContingency (txtYubun TEXT, txtYubunName TEXT)",
        "INSERT INTO DataContingency VALUES ('1', 'none')",
        "CREATE TABLE DataContingency01 (txtYubun TEXT, txtYubunName TEXT)",
        "INSERT INTO DataContingency01 VALUES ('7', 'Sato'), ('8', 'Suzuki')");
    private Form list;
    private RecordNavigator navigator;

    public MainListTests()
    {
        File.Delete(AppConfig.YubinFileSqlite);
        OpenAs(database, SolvaZo.AppEditMode.General);
    }

    public override void Dispose()
    {
        base.Dispose();
        database.Dispose();
        File.Delete(AppConfig.YubinFileSqlite);
    }

    private void OpenList(string item = "mainListMenuItem")
    {
        Click(item);
        list = Assert.Single(form.MdiChildren);
        navigator = FormMembers.Get<RecordNavigator>(list, "privivan");
        // Under Mono the bindings leave the row on show marked as edited, so the first request
        // saves it and is turned back at the hidden row check. The list's tool strip synchronizes
        // the same way before each of its actions; here it is done once so the tests start from a
        // clean row.
        navigator.PerformAction(ActionKind.Leave);
    }

    private void ClickNavigator(string button, params Action<Form>[] answers)
    {
        ModalDialogs.ClickToolItem(FormMembers.Get<ToolStripItem>(navigator, button), answers);
    }

    private void ClickList(string item, params Action<Form>[] answers)
    {
        ModalDialogs.ClickToolItem(FormMembers.Get<ToolStripItem>(list, item), answers);
    }

    private void ClickButton(string button, params Action<Form>[] answers)
    {
        ModalDialogs.Run(() => FormMembers.Get<Button>(list, button).PerformClick(), answers);
    }

    private TextBox Field(string name)
    {
        return FormMembers.Get<TextBox>(list, name);
    }

    private string[] Numbers()
    {
        return navigator.GetDataView().Cast<DataRowView>().Select(row => row["txtRecnumber"].ToString()).ToArray();
    }

    /// <summary>
    /// Builds the postal-code database where the list looks for it, as the install job does.
    /// </summary>
    private static void MakePostalDatabase()
    {
        Assert.True(new DatabaseSetupTask(Telsano.Data.AwDatabaseType.SQLite, string.Empty, "Data Source='" + AppConfig.YubinFileSqlite + "'", Path.Combine(testFolder, "yubin_template.sql"), Path.Combine(testFolder, "yubin.csv")).Run());
    }

    /// <summary>
    /// The list tool button shows the unmarked rows that have an area, in company order; the
    /// navigator moves through them, and a combo left marks an edit that the next move ends.
    /// </summary>
    [Fact]
    public void ListShowsTheVisibleQueryAndMoves()
    {
        OpenList("listToolButton");

        Assert.IsType(typeof(MainForm2).Assembly.GetType("MainForm"), list);
        Assert.Equal("3", navigator.GetCountText());
        Assert.Equal(new[] { "R-001", "R-002", "R-003" }, Numbers());
        Assert.Equal("R-001", Field("txt33").Text);
        Assert.Equal("Store \"A\"", Field("txt26").Text);

        ClickNavigator("btnMoveNext");
        Assert.Equal("R-002", Field("txt33").Text);
        ClickNavigator("btnMoveLast");
        Assert.Equal("R-003", Field("txt33").Text);
        Assert.Equal("Osaka", FormMembers.Get<ComboBox>(list, "cmbEPref").Text);
        ClickNavigator("btnMovePrev");
        Assert.Equal("R-002", Field("txt33").Text);
        ClickNavigator("btnMoveFirst");
        Assert.Equal("R-001", Field("txt33").Text);

        FormMembers.Call(FormMembers.Get<ComboBox>(list, "cmbPref"), "OnLeave", EventArgs.Empty);
        Assert.True(FormMembers.Get<bool>(list, "blComboEdited"));
        ClickNavigator("btnMoveNext");
        Assert.False(FormMembers.Get<bool>(list, "blComboEdited"));
        Assert.Equal("R-002", Field("txt33").Text);
    }

    /// <summary>
    /// The list loads as well where lngEditorId is numeric, as its name says.
    /// </summary>
    [Fact]
    public void ListLoadsWithANumericEditorId()
    {
        database.Execute("ALTER TABLE privivan_t_rec_company DROP COLUMN lngEditorId", "ALTER TABLE privivan_t_rec_company ADD COLUMN lngEditorId INTEGER");

        OpenList();

        Assert.Empty(thrown);
        Assert.Equal(new[] { "R-001", "R-002", "R-003" }, Numbers());
    }

    /// <summary>
    /// A full-width space typed in the number box (WM_CHAR 12288) is copied to the store name as
    /// two narrow spaces in the narrow kana mode and kept in the wide one.
    /// </summary>
    [Fact]
    public void FullWidthSpaceIsCopiedInTheKanaModesWidth()
    {
        OpenList();
        var ime = FormMembers.Get<ImeController>(list, "clInputHistory");
        var filter = FormMembers.Get<IMessageFilter>(ime, "objIMEInput");
        var typed = Message.Create(Field("txt33").Handle, 0x102, (IntPtr)12288, IntPtr.Zero);
        Field("txt33").Focus();

        filter.PreFilterMessage(ref typed);
        Assert.Equal("  Store \"A\"", Field("txt26").Text);
        ime.SetKanaMode(KanaMode.Wide);
        filter.PreFilterMessage(ref typed);
        Assert.Equal("\u3000  Store \"A\"", Field("txt26").Text);
    }

    /// <summary>
    /// New gets the editor's next lngPid from the visible max query (over all of the editor's
    /// rows, 11 here) and the editor stamps; writing it stops at the hidden insert text
    /// (TableAdapter.vb:1204), so the database keeps its five rows.
    /// </summary>
    [Fact]
    public void NewTakesTheEditorsNextPidUpToTheHiddenInsert()
    {
        OpenList();

        ClickNavigator("btnInsert");

        DataRow added = navigator.GetDataView().Table.Select(null, null, DataViewRowState.Added).Single();
        Assert.Equal(12L, added["lngPid"]);
        Assert.Equal(7L, added["lngUseid"]);
        Assert.Equal("7", added["lngEditorId"]);
        Assert.IsType<DateTime>(added["dtmUpdate"]);
        Assert.Equal(5L, database.Scalar("SELECT COUNT(*) FROM privivan_t_rec_company"));
    }

    /// <summary>
    /// Delete asks first; Yes and the save of an edit both go to the row check, whose SQL is
    /// hidden (TableAdapter.vb:541), so the rows stay as they are.
    /// </summary>
    [Fact]
    public void DeleteAndSaveStopAtTheHiddenRowCheck()
    {
        OpenList();

        ClickNavigator("btnDelete", ModalDialogs.Answer(DialogResult.No));
        Assert.Equal(new[] { "削除しますか？" }, ModalDialogs.Seen);
        ClickNavigator("btnDelete", ModalDialogs.Answer(DialogResult.Yes));
        Assert.Equal(new[] { "削除しますか？" }, ModalDialogs.Seen);
        Assert.Equal(new[] { "R-001", "R-002", "R-003" }, Numbers());

        DataRow row = navigator.GetCurrentRow().Row;
        row["txtStoreName"] = "edited";
        ClickNavigator("btnUpdate");

        Assert.Equal(DataRowState.Modified, row.RowState);
        Assert.Equal("Store \"A\"", database.Scalar("SELECT txtStoreName FROM privivan_t_rec_company WHERE lngCompanyId = 1"));
        Assert.Equal(5L, database.Scalar("SELECT COUNT(*) FROM privivan_t_rec_company"));
        row.RejectChanges();
    }

    /// <summary>
    /// Each lookup asks for its field. As Open leaves it, the postal connection text is hidden
    /// (MainForm2.cs:988), so a code that is there is not found.
    /// </summary>
    [Fact]
    public void LookupsAskForTheirFieldThenStopAtTheHiddenPostalConnection()
    {
        MakePostalDatabase();
        OpenList();

        Field("txt20").Text = string.Empty;
        ClickButton("mapConfirm");
        Assert.Equal(new[] { "住所が入力されていません。" }, ModalDialogs.Seen);
        Field("txt1").Text = string.Empty;
        ClickButton("btnConfMark28");
        Assert.Equal(new[] { "郵便番号が入力されていません。" }, ModalDialogs.Seen);

        Field("txt1").Text = "1000004";
        ClickButton("btnConfMark28");
        Assert.Equal(new[] { "該当する郵便番号がありませんので参照できません。" }, ModalDialogs.Seen);
    }

    /// <summary>
    /// With the postal connection text Open would make from its real strings, a code fills the
    /// address, several matches are offered for a choice, and an address gives its code and keeps
    /// what was typed after the town.
    /// </summary>
    [Fact]
    public void LookupsFillTheFieldsAndOfferSeveralMatches()
    {
        MakePostalDatabase();
        AppContext.PostalConnectionString = "Data Source='" + AppContext.SqlitePostalPath + "'";
        OpenList();
        TextBox code = Field("txt1");
        TextBox address = Field("txt20");

        code.Text = "100-0004";
        ClickButton("btnConfMark28");
        Assert.Empty(ModalDialogs.Seen);
        Assert.Equal("1000004", code.Text);
        Assert.Equal("東京都千代田区大手町", address.Text);

        code.Text = "3991501";
        ClickButton("btnConfMark28", dialog =>
        {
            FormMembers.Find<ListBox>(dialog).SelectedIndex = 2;
            FormMembers.Get<Button>(dialog, "buttonOk").PerformClick();
        });
        Assert.Equal(new[] { "曖昧過ぎます。単語の候補とその数(3語)" }, ModalDialogs.Seen);
        Assert.Equal("長野県下伊那郡阿南町西條", address.Text);

        address.Text = "大阪府大阪市北区梅田1-1";
        ClickButton("mapConfirm");
        Assert.Empty(ModalDialogs.Seen);
        Assert.Equal("5300001", code.Text);
        Assert.Equal("大阪府大阪市北区梅田1-1", address.Text);
    }

    [Fact]
    public void PhoneSearchAndWebNeedTheirField()
    {
        OpenList();
        string[] buttons = { "btnConfMapP28", "btnConfMapP25", "btnConfMarkAWS" };
        string[] fields = { "txt13", "txt15", "txt17" };
        string[] messages = { "電話番号が入力されていません。", "電話番号が入力されていません。", "URLが入力されていません。" };

        for (int i = 0; i < buttons.Length; i++)
        {
            string filled = Field(fields[i]).Text;
            Field(fields[i]).Text = string.Empty;
            ClickButton(buttons[i]);
            Assert.Equal(new[] { messages[i] }, ModalDialogs.Seen);

            // With its field filled the button goes on to Process.Start, which Mono 6.8 refuses
            // for an http address; the button ignores that, as it ignores any failure.
            Field(fields[i]).Text = filled;
            ClickButton(buttons[i]);
            Assert.Empty(ModalDialogs.Seen);
        }
    }

    /// <summary>
    /// The save dialog opens with the CSV filter; the list is written quoted, in
    /// the order of its captions, and an empty list is refused.
    /// </summary>
    [Fact]
    public void CsvExportWritesTheListAndRefusesAnEmptyOne()
    {
        OpenList();
        string file = Path.Combine(Path.GetTempPath(), "SolvaZoTests_" + Guid.NewGuid().ToString("N") + ".csv");
        try
        {
            navigator.SetSearchText("nobody");
            ClickNavigator("btnSearch");
            ClickList("btnPrintCsv");
            Assert.Equal(new[] { "データがありません。" }, ModalDialogs.Seen);

            ClickNavigator("btnSearchClear");
            ClickList("btnPrintCsv", SaveAs(file));

            Assert.Equal("データをファイルに保存しました。", ModalDialogs.Seen.Last());
            string[] lines = File.ReadAllLines(file, System.Text.Encoding.Default);
            Assert.Equal(4, lines.Length);
            Assert.StartsWith("\"求人詳細番号\",\"求人番号\",\"郵便番号\"", lines[0]);
            Assert.Equal("\"5\",\"R-001\",\"Store \"\"A\"\"\",\"1000004\",\"東京都千代田区大手町\",\"Com A\",\"Yagou A\",\"Tantou A\",\"03-0000-0001\",\"03-1111-0001\",\"03-2222-0001\",\"www.a.example\",\"Tokyo\",\"Chiyoda\",\"h1\",\"pr a\"", lines[1]);
            Assert.StartsWith("\"9\",\"R-003\"", lines[3]);
        }
        finally
        {
            File.Delete(file);
        }
    }

    /// <summary>
    /// The filter dialog stops loading at its first hidden master table (FilterDialog.cs:514), so
    /// only its first picker has fields. A field without a match type is refused and the dialog
    /// stays; a whole entry becomes the picker code with hidden field names, which RowFilter
    /// cannot read (FilterDialog.cs:787), so the list keeps its rows.
    /// </summary>
    [Fact]
    public void FilterChecksItsEntryThenStopsAtThePickerCodes()
    {
        OpenList();

        ClickList("btnOpenNew", OkWith(dialog =>
        {
            var picker = FormMembers.Get<ConnectionSelector>(dialog, "ComboEntry19");
            FormMembers.Get<ComboBox>(picker, "ComboBox2").SelectedIndex = 2;
        }, dialog =>
        {
            var picker = FormMembers.Get<ConnectionSelector>(dialog, "ComboEntry19");
            FormMembers.Get<ComboBox>(picker, "ComboBox1").SelectedIndex = 1;
            FormMembers.Get<TextBox>(picker, "TextBox1").Text = "Store";
        }));

        AssertThrownIn<DataException>("FilterDialog.FillEntries");
        Assert.Equal(new[] { "条件検索", "938644059" }, ModalDialogs.Seen);
        AssertThrownIn<SyntaxErrorException>("FilterDialog.FilterDialog_FormClosing");
        Assert.Equal(string.Empty, navigator.GetDataView().RowFilter);
        Assert.Equal(3, navigator.GetDataView().Count);
    }

    /// <summary>
    /// The button captioned as a save button clears the entries; with none, OK takes away
    /// any filter, so the list shows all its rows again.
    /// </summary>
    [Fact]
    public void FilterWithItsEntriesClearedShowsAllRows()
    {
        OpenList();
        navigator.SetSearchText("R-003");
        ClickNavigator("btnSearch");
        Assert.Equal(new[] { "R-003" }, Numbers());

        ClickList("btnOpenNew", OkWith(dialog =>
        {
            var picker = FormMembers.Get<ConnectionSelector>(dialog, "ComboEntry19");
            FormMembers.Get<ComboBox>(picker, "ComboBox2").SelectedIndex = 2;
            FormMembers.Get<ComboBox>(picker, "ComboBox1").SelectedIndex = 1;
            FormMembers.Get<Button>(dialog, "Btn_Save").PerformClick();
        }));

        Assert.Equal(new[] { "条件検索" }, ModalDialogs.Seen);
        Assert.Equal(new[] { "R-001", "R-002", "R-003" }, Numbers());
    }

    /// <summary>
    /// The face of the search button opens the filtered list, which stops at its hidden SQL
    /// (FilteredListForm.cs:131, then GroupIndex.cs:120 on the missing view); the drop-down's
    /// detail window stops at its column list (PageLayoutForm.vb:80, then 299).
    /// </summary>
    [Fact]
    public void PreviewAndDetailWindowsStopAtTheirData()
    {
        OpenList();

        ClickList("btnSearch");
        AssertThrownIn<NullReferenceException>("GroupIndex..ctor");
        Assert.Contains(form.MdiChildren, child => child is FilteredListForm);

        thrown.Clear();
        ClickList("miSearchNewOpen");
        AssertThrownIn<NullReferenceException>("PageLayoutForm.PageLayoutForm_Load");
        Assert.Contains(form.MdiChildren, child => child is PageLayoutForm && (string)child.Tag == "EditorNew");
    }
}
