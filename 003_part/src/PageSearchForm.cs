/*
 * Shows the records of one database table in a list and lets the user view, edit and add rows
 * through bound text boxes and combo boxes, export the list to a text file, and fill code and term
 * fields from a lookup database. Form_Load runs the setup in order: InitializeData binds the
 * RecordNavigator and adds computed columns, LoadPageLookup opens the lookup, the saved layout is
 * restored, and control states are set. After that the navigator drives the form through two
 * events: NavigateRequested supplies audit and insert values, and Navigated refreshes enabled
 * states and shared data. The comboEdited flag is the one piece of state that passes between
 * handlers; comboBox_Leave sets it and a position change clears it. InitializeData must run before
 * UpdateControlState, because dataView is null until then, and LoadPageLookup must run before
 * InitializeControls, which reads pageLookup.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.Data.SQLite;
using System.IO;
using Microsoft.VisualBasic;

// --------------------------------------------------------------------------
// 検索・編集フォーム
// --------------------------------------------------------------------------
public sealed class PageSearchForm : System.Windows.Forms.Form
{
	// DataView
	private System.Data.DataView dataView;

	// コンボボックス編集後かどうか
	private bool comboEdited = false;

	// 検索辞書
	private PageLookup pageLookup = null;

	// コンポーネント デザイナ変数
	private System.ComponentModel.IContainer components;

	// ナビゲーションバー
	private RecordNavigator navigator;

	/// <summary>
	/// Left-hand record list. InitializeData binds it to dataView and shows the same column that
	/// nameTextBox is bound to, so selecting an item moves the current row for every bound control.
	/// </summary>
	private System.Windows.Forms.ListBox recordListBox;

	/// <summary>
	/// Panel1 holds the record list and Panel2 holds every edit control. UpdateControlState enables
	/// or disables the TextBox and ComboBox children of Panel2, and the splitter distance is saved
	/// to SettingsStore on close and read back on load.
	/// </summary>
	private System.Windows.Forms.SplitContainer splitContainer;
	private System.Windows.Forms.Label urlLabel;
	private System.Windows.Forms.Label mapLabel;
	private System.Windows.Forms.Label locationLabel;
	private System.Windows.Forms.Label nameKanaLabel;
	private System.Windows.Forms.Label termLabel;
	private System.Windows.Forms.Label codeLabel;
	private System.Windows.Forms.Button termLookupButton;
	private System.Windows.Forms.ToolTip toolTip;
	private System.Windows.Forms.Label keyLabel;
	private System.Windows.Forms.TextBox codeTextBox;
	private System.Windows.Forms.Label categoryLabel2;
	private System.Windows.Forms.ComboBox categoryComboBox1;
	private System.Windows.Forms.Label categoryLabel3;
	private System.Windows.Forms.Label noteLabel;
	private System.Windows.Forms.TextBox nameTextBox;
	private System.Windows.Forms.TextBox noteTextBox;
	private System.Windows.Forms.Label updatedLabel;
	private System.Windows.Forms.TextBox nameKanaTextBox;
	private System.Windows.Forms.TextBox keyTextBox;
	private System.Windows.Forms.Label nameLabel;
	private System.Windows.Forms.TextBox updatedTextBox;
	private System.Windows.Forms.ComboBox editorComboBox;
	private System.Windows.Forms.Label editorLabel;
	private System.Windows.Forms.TextBox termTextBox;
	private System.Windows.Forms.ComboBox categoryComboBox2;
	private System.Windows.Forms.ComboBox categoryComboBox3;
	private System.Windows.Forms.TextBox extraTextBox1;
	private System.Windows.Forms.TextBox extraTextBox2;
	private System.Windows.Forms.TextBox extraTextBox3;
	private System.Windows.Forms.TextBox locationTextBox;
	private System.Windows.Forms.TextBox mapTextBox;
	private System.Windows.Forms.TextBox urlTextBox;
	private System.Windows.Forms.Button codeLookupButton;
	private System.Windows.Forms.Button locationButton;
	private System.Windows.Forms.Button mapButton;
	private System.Windows.Forms.Button urlButton;
	private System.Windows.Forms.Label extraLabel1;
	private System.Windows.Forms.Label categoryLabel1;
	private System.Windows.Forms.Label extraLabel2;
	private System.Windows.Forms.Label extraLabel3;
	private System.Windows.Forms.TextBox subTermTextBox;
	private System.Windows.Forms.ToolStrip toolStrip;
	private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;

	/// <summary>
	/// Toolbar items. toolStrip_ItemClicked tells them apart by their index in toolStrip.Items, so
	/// the AddRange order in InitializeComponent decides which item each case handles.
	/// </summary>
	private System.Windows.Forms.ToolStripButton toolStripButton1;
	private System.Windows.Forms.ToolStripSplitButton toolStripSplitButton1;
	/// <summary>
	/// toolStrip.Items holds toolStripSeparator1 at index 0, toolStripButton1 at 1,
	/// toolStripSplitButton1 at 2 and this button at 3. Case 3 in toolStrip_ItemClicked therefore
	/// means a click on this button, which runs the export.
	/// </summary>
	private System.Windows.Forms.ToolStripButton toolStripButton2;
	private System.Windows.Forms.ToolStripMenuItem menuItem1;
	private System.Windows.Forms.ToolStripMenuItem menuItem2;
	private System.Windows.Forms.ToolStripMenuItem menuItem3;
	private System.Windows.Forms.ToolStripMenuItem menuItem4;

	// 入力変換
	private ChangeTracker changeTracker = new ChangeTracker();

	// --------------------------------------------------------------------------
	// コンストラクタ
	// --------------------------------------------------------------------------
	public PageSearchForm()
	{
		// Only builds the controls. Data binding waits for Form_Load, because it reads shared data
		// that AppContext.EnsureLoaded() loads first.
		InitializeComponent();
	}

	// --------------------------------------------------------------------------
	// 初期化処理
	// --------------------------------------------------------------------------
	private void InitializeData()
	{
		// データセット
		AppContext.EnsureLoaded();

		// The column list for Bind is made of nine resolved parts, and the order of the parts is
		// the order of the text. InitializeData is its only user.
		string columns;
		columns = StringResolver.Resolve(-1511820026);
		columns += StringResolver.Resolve(-1511819778);
		columns += StringResolver.Resolve(-1511820678);
		columns += StringResolver.Resolve(-1511820719);
		columns += StringResolver.Resolve(-1511820785);
		columns += StringResolver.Resolve(-1511820635);
		columns += StringResolver.Resolve(-1511820461);
		columns += StringResolver.Resolve(-1511820533);
		columns += StringResolver.Resolve(-1511821200);
		// バインド
		string[] keys;
		// The table name resolved here is used again as Bind's table argument, so the key field
		// names and the bound table come from the same name.
		keys = AppContext.GetFieldNames(StringResolver.Resolve(-1511821242), StringResolver.Resolve(-1511821237));
		// Bind has to come before GetDataView, because the DataView every later step uses is taken
		// from the navigator after binding.
		navigator.Bind(AppContext.Container,
			  AppContext.ConnectionString,
			  StringResolver.Resolve(-1511821242),
			  keys,
			  columns);

		// DataView
		dataView = navigator.GetDataView();

		//--------------------------------------------------
		// 計算列を追加
		//--------------------------------------------------
		System.Data.DataColumn column1 = new System.Data.DataColumn();
		// The name of this computed column is reused as the keyTextBox binding, as the first
		// export column in toolStrip_ItemClicked, and as the first part of expression3.
		column1.ColumnName = StringResolver.Resolve(-1511821250);
		column1.DataType = typeof(string);
		column1.Expression = StringResolver.Resolve(-1511821267);
		// Adding the column to the underlying table rather than to the view lets the list, the
		// bindings and the export all read it by name, like a stored column.
		dataView.Table.Columns.Add(column1);

		System.Data.DataColumn column2 = new System.Data.DataColumn();
		column2.ColumnName = StringResolver.Resolve(-1511821309);
		column2.DataType = typeof(string);
		column2.Expression = StringResolver.Resolve(-1511821057);
		dataView.Table.Columns.Add(column2);

		// column3 is a string expression built from seventeen resolved parts, starting with
		// column1's name. Its own name is what SetBaseFilter receives below.
		System.Data.DataColumn column3 = new System.Data.DataColumn();
		column3.ColumnName = StringResolver.Resolve(-1511821095);
		column3.DataType = typeof(string);
		string expression3;
		expression3 = StringResolver.Resolve(-1511821250);
		expression3 += StringResolver.Resolve(-1511821132);
		expression3 += StringResolver.Resolve(-1511821139);
		expression3 += StringResolver.Resolve(-1511821178);
		expression3 += StringResolver.Resolve(-1511820931);
		expression3 += StringResolver.Resolve(-1511820975);
		expression3 += StringResolver.Resolve(-1511821003);
		expression3 += StringResolver.Resolve(-1511821009);
		expression3 += StringResolver.Resolve(-1511821055);
		expression3 += StringResolver.Resolve(-1511820805);
		expression3 += StringResolver.Resolve(-1511820836);
		expression3 += StringResolver.Resolve(-1511820875);
		expression3 += StringResolver.Resolve(-1511820888);
		expression3 += StringResolver.Resolve(-1511820926);
		expression3 += StringResolver.Resolve(-1511829916);
		expression3 += StringResolver.Resolve(-1511829922);
		expression3 += StringResolver.Resolve(-1511829961);
		column3.Expression = expression3;
		dataView.Table.Columns.Add(column3);

		// デフォルト設定
		dataView.Table.Columns[StringResolver.Resolve(-1511829973)].DefaultValue = string.Empty;
		// Setting DefaultValue changes only rows created after this point. A row added through the
		// navigator then starts with empty strings in these columns instead of DBNull.
		dataView.Table.Columns[StringResolver.Resolve(-1511829989)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511830005)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511829767)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511829804)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511829817)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511829840)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511829855)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511829870)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511829886)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511829646)].DefaultValue = string.Empty;
		// The three columns bound to the category combo boxes get a different default, the same
		// resolved value that InitializeComponent gives the navigator's count and position texts.
		dataView.Table.Columns[StringResolver.Resolve(-1511820277)].DefaultValue = StringResolver.Resolve(-1511822409);
		dataView.Table.Columns[StringResolver.Resolve(-1511820059)].DefaultValue = StringResolver.Resolve(-1511822409);
		dataView.Table.Columns[StringResolver.Resolve(-1511820073)].DefaultValue = StringResolver.Resolve(-1511822409);
		dataView.Table.Columns[StringResolver.Resolve(-1511829652)].DefaultValue = string.Empty;
		dataView.Table.Columns[StringResolver.Resolve(-1511829668)].DefaultValue = string.Empty;

		// This runs after column3 has been added, so the name passed here already exists in the
		// table.
		navigator.SetBaseFilter(StringResolver.Resolve(-1511821095));

		// 並び順を設定
		navigator.SetSortExpression(StringResolver.Resolve(-1511829688));

		// 一覧にバインド
		navigator.SetRecordList(recordListBox);
		// DataView
		recordListBox.DataSource = dataView;
		// 表示メンバ
		recordListBox.DisplayMember = StringResolver.Resolve(-1511829973);

		//--------------------------------------------------
		// 個々のコントロールと DataView をバインド
		//--------------------------------------------------
		keyTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511821250));

		// Every text box binds the same property name to its own column. Edits go into the current
		// row of dataView and are written out only when the navigator ends the edit.
		nameTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829973));
		nameKanaTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829989));
		codeTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511830005));
		termTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829767));
		subTermTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829804));
		extraTextBox1.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829817));
		extraTextBox2.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829840));
		extraTextBox3.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829855));
		locationTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829870));
		mapTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829886));
		urlTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829646));

		noteTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829652));
		updatedTextBox.DataBindings.Add(StringResolver.Resolve(-1511819352), dataView, StringResolver.Resolve(-1511829739));

		// 各コンボボックス
		categoryComboBox1.DataBindings.Add(StringResolver.Resolve(-1511819377), dataView, StringResolver.Resolve(-1511820277));
		// The combo boxes bind a different property name than the text boxes, so each combo box
		// keeps its column in step through its value, not its shown text.
		categoryComboBox2.DataBindings.Add(StringResolver.Resolve(-1511819377), dataView, StringResolver.Resolve(-1511820059));
		categoryComboBox3.DataBindings.Add(StringResolver.Resolve(-1511819377), dataView, StringResolver.Resolve(-1511820073));
		editorComboBox.DataBindings.Add(StringResolver.Resolve(-1511819377), dataView, StringResolver.Resolve(-1511829668));

		// 各コンボボックスの定義
		DataViewManager viewManager = new DataViewManager(AppContext.MasterData);
		// Each list comes from its own MasterData table through a DataViewManager. All four lists
		// use the same two column names for value and display, so these tables must share those
		// column names.
		categoryComboBox1.DataSource = viewManager.CreateDataView(AppContext.MasterData.Tables[StringResolver.Resolve(-1511817336)]);
		categoryComboBox1.ValueMember = StringResolver.Resolve(-1511818612);
		categoryComboBox1.DisplayMember = StringResolver.Resolve(-1511818373);
		categoryComboBox2.DataSource = viewManager.CreateDataView(AppContext.MasterData.Tables[StringResolver.Resolve(-1511818177)]);
		categoryComboBox2.ValueMember = StringResolver.Resolve(-1511818612);
		categoryComboBox2.DisplayMember = StringResolver.Resolve(-1511818373);
		categoryComboBox3.DataSource = viewManager.CreateDataView(AppContext.MasterData.Tables[StringResolver.Resolve(-1511818002)]);
		categoryComboBox3.ValueMember = StringResolver.Resolve(-1511818612);
		categoryComboBox3.DisplayMember = StringResolver.Resolve(-1511818373);
		editorComboBox.DataSource = viewManager.CreateDataView(AppContext.MasterData.Tables[StringResolver.Resolve(-1511818083)]);
		editorComboBox.ValueMember = StringResolver.Resolve(-1511818612);
		editorComboBox.DisplayMember = StringResolver.Resolve(-1511818373);
	}

	// --------------------------------------------------------------------------
	// 次の番号を求める
	// --------------------------------------------------------------------------
	// <p_ret/> 次の番号の文字列
	// --------------------------------------------------------------------------
	private string GetNextNumber()
	{
		// DB アクセス
		DbSession session = new DbSession(AppContext.Container, AppContext.ConnectionString);
		// 最小番号
		int minNumber = 1;
		// 最大番号
		int maxNumber;
		// 次の番号
		int nextNumber;
		// SQL
		string sql;
		// The SELECT text is joined from resolved parts, and the caller-specific condition is
		// appended on the next line.
		sql = StringResolver.Resolve(-1511829759);
		sql += StringResolver.Resolve(-1511829532);
		// The editor id is joined into the SQL text, so the lookup only covers rows of
		// AppContext.CurrentUser.EditorId.
		sql = sql + StringResolver.Resolve(-1511829545) + AppContext.CurrentUser.EditorId.ToString() + StringResolver.Resolve(-1511821409);
		// MAX 取得
		object result = session.ExecuteScalar(sql, true);
		// NULL ならば
		if (result == System.DBNull.Value)
		{
			// ExecuteScalar gives DBNull when the aggregate finds no rows, so the first number for
			// an editor is minNumber, 1.
			nextNumber = minNumber;
		}
		else
		{
			// Convert.ToInt32 accepts the numeric types the provider may return for the aggregate,
			// such as a 64-bit integer.
			maxNumber = Convert.ToInt32(result);

			// 最小番号未満ならば
			if (maxNumber < minNumber)
			{
				// A stored maximum of 0 or less resets to 1, so a maximum of -5 gives 1, not -4.
				nextNumber = minNumber;
			}
			else
			{
				// For example, a maximum of 41 gives 42.
				nextNumber = maxNumber + 1;
			}
		}

		// The number is formatted with a resolved format string before it is returned.
		// navigator_NavigateRequested stores this string as a default value for new rows.
		return nextNumber.ToString(StringResolver.Resolve(-1511820255));
	}

	// --------------------------------------------------------------------------
	// データ入力チェック
	// --------------------------------------------------------------------------
	// <p_ret>保存の可否</p_ret>
	// --------------------------------------------------------------------------
	private bool ValidateInput()
	{
		// navigator_NavigateRequested cancels the Validate action only when this returns false.
		return true;
	}

	// --------------------------------------------------------------------------
	// 一覧のデータをファイルに保存する
	// --------------------------------------------------------------------------
	private void SaveToFile(string[] columns, string[] headers)
	{
		// データ行が無いならば
		if (dataView.Count == 0)
		{
			// With no rows, the message appears and the method returns before the save dialog
			// opens.
			MessageBox.Show(StringResolver.Resolve(-1511829553), StringResolver.Resolve(-1511822796), MessageBoxButtons.OK, MessageBoxIcon.Information);
			return;
		}
		// 保存場所
		string path;
		// The caller treats an empty string from the dialog as a cancel.
		path = FileDialogs.ShowSaveFileDialog(StringResolver.Resolve(-1511829610), string.Empty, string.Empty, StringResolver.Resolve(-1511829629));
		// キャンセルならば
		if (path == string.Empty)
		{
			// 処理中断
			return;
		}
		// カーソルの変更
		Cursor.Current = Cursors.WaitCursor;
		// 保存準備
		StreamWriter writer = new StreamWriter(path, false, Encoding.Default);
		// line collects one output row at a time. It is reused for the header row and then reset
		// for each data row.
		string line;
		line = string.Empty;
		// 見出し行の書き出し
		for (int i = 0; i < headers.Length; i++)
		{
			string header = headers[i];
			// Each header goes through three replacements: one resolved string, tabs turned into
			// spaces, and the field wrapper string. The wrapper string is replaced inside the text
			// before the text itself is wrapped.
			header = header.Replace(StringResolver.Resolve(-1511830434), StringResolver.Resolve(-1511822246));
			header = header.Replace('\t', ' ');
			header = header.Replace(StringResolver.Resolve(-1511830457), StringResolver.Resolve(-1511830449));

			// A separator is added only after the first field, so a row of n fields has n-1
			// separators.
			if (line != string.Empty)
			{
				line += StringResolver.Resolve(-1511830480);
			}

			// Every field is wrapped in the same resolved string on both sides, and the separator
			// from the previous step goes between fields.
			line = line + StringResolver.Resolve(-1511830457) + header + StringResolver.Resolve(-1511830457);
		}

		// The header row is written even when headers and columns differ in length. The two loops
		// do not check each other.
		writer.WriteLine(line);
		// 各行の書き出し
		for (int row = 0; row < dataView.Count; row++)
		{
			// 書き出し文字列の初期化処理
			line = string.Empty;
			// 書き出し
			for (int col = 0; col < columns.Length; col++)
			{
				// The DataView indexer follows the view's current sort and filter, so the file
				// lists rows in the same order and with the same filtering as the on-screen list.
				// Each value is read by column name and turned into text with ToString, so DBNull
				// becomes an empty string.
				string value = dataView[row][columns[col]].ToString();
				value = value.Replace(StringResolver.Resolve(-1511830434), StringResolver.Resolve(-1511822246));
				value = value.Replace('\t', ' ');
				value = value.Replace(StringResolver.Resolve(-1511830457), StringResolver.Resolve(-1511830449));

				if (line != string.Empty)
				{
					line += StringResolver.Resolve(-1511830480);
				}

				line = line + StringResolver.Resolve(-1511830457) + value + StringResolver.Resolve(-1511830457);
			}

			writer.WriteLine(line);
		}
		// 保存完了
		writer.Close();
		// カーソルの変更
		Cursor.Current = Cursors.Default;
		// メッセージ
		MessageBox.Show(StringResolver.Resolve(-1511830472), StringResolver.Resolve(-1511822796), MessageBoxButtons.OK, MessageBoxIcon.Information);

	}

	// --------------------------------------------------------------------------
	// 検索辞書を読み直す
	// --------------------------------------------------------------------------
	private void LoadPageLookup()
	{
		// ファイル存在チェック
		if (File.Exists(AppContext.SqlitePostalPath))
		{
			// The lookup object is created only when the file at SqlitePostalPath exists.
			// Otherwise pageLookup stays null.
			pageLookup = new PageLookup(AppContext.Container, AppContext.PostalConnectionString);
		}
		else
		{
			// When pageLookup is null, InitializeControls disables both lookup buttons. The button
			// handlers rely on that, because they call pageLookup without checking for null.
			pageLookup = null;
		}
	}

	// --------------------------------------------------------------------------
	// 検索結果の反映処理
	// --------------------------------------------------------------------------
	// <p_ret>true: 正常終了, false: キャンセル</p_ret>
	// --------------------------------------------------------------------------
	private bool ApplySearchResults(SearchResult[] results, bool merge)
	{
		// 結果
		bool succeeded = true;
		// 候補があるならば
		if (results != null)
		{
			// 候補が 1 つならば
			if (results.Length == 1)
			{
				// 各テキストボックスに表示
				codeTextBox.Text = results[0].GetZipCode();
				// The term is the concatenation of three parts. A fourth part, GetAddress(), is added
				// only when GetOther() is not empty.
				string term = results[0].GetPref() + results[0].GetCity() + results[0].GetTown();
				if (results[0].GetOther() != string.Empty)
				{
					term += results[0].GetAddress();
				}
				// Merging with the current term text happens only when merge is requested and
				// GetOther() is empty. Otherwise the term replaces the box text.
				if (merge && results[0].GetOther() == string.Empty)
				{
					// MergeAddress combines the current term text with the new term, so a term
					// search keeps what the user already typed, depending on how PageLookup
					// merges.
					termTextBox.Text = pageLookup.MergeAddress(termTextBox.Text, term);
				}
				else
				{
					termTextBox.Text = term;
				}
			}
			// 候補が複数ならば
			else
			{
				// Any length other than 1 reaches this branch, including an empty array, and the
				// user then picks a result from the candidate dialog.
				CandidateDialog dialog = new CandidateDialog(results);
				// The wait cursor set by the calling button handler is replaced by the default
				// cursor while the modal dialog is open, then restored. this.Update repaints the
				// form before the boxes change.
				System.Windows.Forms.Cursor savedCursor = System.Windows.Forms.Cursor.Current;
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
				dialog.ShowDialog(this);
				System.Windows.Forms.Cursor.Current = savedCursor;
				this.Update();

				if (dialog.DialogResult == System.Windows.Forms.DialogResult.OK)
				{
					// GetSelectedIndex() gives an index into results, so it must be within the array bounds.
					int index = dialog.GetSelectedIndex();
					codeTextBox.Text = results[index].GetZipCode();
					string term = results[index].GetPref() + results[index].GetCity() + results[index].GetTown();
					if (results[index].GetOther() != string.Empty)
					{
						term += results[index].GetAddress();
					}
					if (merge && results[index].GetOther() == string.Empty)
					{
						termTextBox.Text = pageLookup.MergeAddress(termTextBox.Text, term);
					}
					else
					{
						termTextBox.Text = term;
					}
				}
				else
				{
					// 処理中断
					succeeded = false;
				}
			}
		}
		else
		{
			// A null result array means nothing was found. The user is told, and the method
			// returns false.
			MessageBox.Show(StringResolver.Resolve(-1511830501), StringResolver.Resolve(-1511822796), MessageBoxButtons.OK, MessageBoxIcon.Information);
			succeeded = false;
		}

		// Both callers ignore this value. A false result only means the code and term boxes were
		// left as they were.
		return succeeded;
	}

	// --------------------------------------------------------------------------
	// 表示コントロールの使用可否を設定する
	// --------------------------------------------------------------------------
	private void UpdateControlState()
	{
		// Edit controls are enabled exactly when the view has at least one row.
		bool enabled = true;
		// データ行が無いならば
		if (dataView.Count == 0)
		{
			// Focus moves to the navigator before the split container is disabled, so it does not
			// stay on a control that is about to be disabled.
			enabled = false;
			// フォーカスを他に移動させる
			navigator.Focus();
		}
		splitContainer.Enabled = enabled;
		foreach (Control control in splitContainer.Panel2.Controls)
		{
			// The check compares exact types, so a control that derives from TextBox or ComboBox
			// is skipped. Labels and buttons are still disabled along with splitContainer.
			if (control.GetType() == typeof(TextBox) || control.GetType() == typeof(ComboBox))
			{
				control.Enabled = enabled;
				if (enabled)
				{
					// The background color is set by hand so that disabled boxes look like the
					// form surface and enabled boxes look like normal input.
					control.BackColor = SystemColors.Window;
				}
				else
				{
					control.BackColor = SystemColors.Control;
				}
			}
		}
	}

	// --------------------------------------------------------------------------
	// 表示コントロールの初期設定を行なう
	// --------------------------------------------------------------------------
	private void InitializeControls()
	{
		// モードに応じたボタンの使用可否設定
		string mode = Captions.Text2;
		// Captions.Text2 is compared with two resolved values. The first disables all three
		// toolbar items and all five field buttons; the second disables only toolStripButton1 and
		// the split button.
		if (mode == StringResolver.Resolve(-1511830316))
		{
			// ツールボタンの使用可否設定
			toolStripButton1.Enabled = false;
			toolStripSplitButton1.Enabled = false;
			toolStripButton2.Enabled = false;
			// ボタンの使用可否設定
			termLookupButton.Enabled = false;
			codeLookupButton.Enabled = false;
			locationButton.Enabled = false;
			mapButton.Enabled = false;
			urlButton.Enabled = false;
		}
		else if (mode == StringResolver.Resolve(-1511821747))
		{
			// ツールボタンの使用可否設定
			toolStripButton1.Enabled = false;
			toolStripSplitButton1.Enabled = false;
		}
		// This check applies in every mode. It runs after the mode checks, so a missing lookup
		// file turns off both lookup buttons even if the mode left them enabled.
		if (pageLookup == null)
		{
			termLookupButton.Enabled = false;
			codeLookupButton.Enabled = false;
		}

		// The IME mode is chosen per field. Hiragana is used for free-text fields, half-width
		// katakana for the reading field, and Off for keys, codes, paths and links.
		keyTextBox.ImeMode = ImeMode.Off;
		nameTextBox.ImeMode = ImeMode.Hiragana;
		nameKanaTextBox.ImeMode = ImeMode.KatakanaHalf;
		codeTextBox.ImeMode = ImeMode.Off;
		termTextBox.ImeMode = ImeMode.Hiragana;
		subTermTextBox.ImeMode = ImeMode.Hiragana;
		extraTextBox1.ImeMode = ImeMode.Off;
		extraTextBox2.ImeMode = ImeMode.Off;
		extraTextBox3.ImeMode = ImeMode.Off;
		locationTextBox.ImeMode = ImeMode.Off;
		mapTextBox.ImeMode = ImeMode.Off;
		urlTextBox.ImeMode = ImeMode.Off;
		categoryComboBox1.ImeMode = ImeMode.Hiragana;
		categoryComboBox2.ImeMode = ImeMode.Hiragana;
		categoryComboBox3.ImeMode = ImeMode.Hiragana;
		noteTextBox.ImeMode = ImeMode.Hiragana;
		editorComboBox.ImeMode = ImeMode.Off;
		updatedTextBox.ImeMode = ImeMode.Off;
	}

	// --------------------------------------------------------------------------
	// フォームイベントハンドラ
	// --------------------------------------------------------------------------
	private void Form_Load(object sender, EventArgs e)
	{
		// データセット
		AppContext.EnsureLoaded();

		// 初期化処理
		InitializeData();

		// 検索辞書の取得
		LoadPageLookup();

		// ウィンドウ情報取得
		WindowLayoutStore layout = new WindowLayoutStore();
		// Position and size come from WindowLayoutStore before the splitter is set, and
		// Form_FormClosing saves them again.
		layout.RestoreWindowPosition(this);
		layout.RestoreWindowSize(this);

		// 分割位置の取得
		SettingsStore settings = new SettingsStore();
		try
		{
			// The stored splitter distance falls back to the current one. A missing, non-numeric
			// or out-of-range value throws, the exception is swallowed, and the designer value of
			// 203 stays.
			splitContainer.SplitterDistance = int.Parse(settings.ReadValue(this.Name, StringResolver.Resolve(-1511819975), splitContainer.SplitterDistance.ToString()));
		}
		catch
		{
		}

		// 分割ウィンドウ最小サイズ
		splitContainer.Panel2MinSize = 273;

		// 表示状態の設定
		UpdateControlState();

		// ボタンの初期化
		InitializeControls();

		// 入力コントロールの変換設定
		changeTracker.Attach(ref nameTextBox, ref nameKanaTextBox);
	}

	/// <summary>
	/// ConfirmChanges lets the navigator ask about pending edits. Cancel stops the close, but the
	/// layout save and Detach below still run in that case.
	/// </summary>
	private void Form_FormClosing(object sender, FormClosingEventArgs e)
	{
		// 編集中データの確認
		ActionOutcome outcome = navigator.PerformAction(NavigationAction.ConfirmChanges);
		if (outcome == ActionOutcome.Cancel)
		{
			e.Cancel = true;
		}

		// ウィンドウ情報の保存
		WindowLayoutStore layout = new WindowLayoutStore();
		// 位置情報
		layout.SaveWindowPosition(this);
		// サイズ情報
		layout.SaveWindowSize(this);

		SettingsStore settings = new SettingsStore();
		// 通常表示ならば
		if (WindowState == FormWindowState.Normal)
		{
			// The distance is stored only in Normal state, so the value from a minimized window is
			// never saved.
			settings.WriteValue(this.Name, StringResolver.Resolve(-1511819975), splitContainer.SplitterDistance.ToString());
		}
		// Detach pairs with the Attach call at the end of Form_Load.
		changeTracker.Detach();
	}

	/// <summary>
	/// When the window is restored or resized, the splitter is pulled back to Panel1MinSize (150)
	/// if it is at or below that value. For example, 120 becomes 150.
	/// </summary>
	private void Form_Resize(object sender, EventArgs e)
	{
		// 最小化されていないならば
		if (WindowState != FormWindowState.Minimized)
		{
			// 分割位置が最小サイズ以下ならば
			if (splitContainer.SplitterDistance <= splitContainer.Panel1MinSize)
			{
				splitContainer.SplitterDistance = splitContainer.Panel1MinSize;
			}
		}
	}

	/// <summary>
	/// Called by the navigator before each action. The audit columns and values are set first for
	/// every action, and only AddNew adds insert defaults.
	/// </summary>
	private void navigator_NavigateRequested(object sender, DataEventArgs e)
	{
		// 更新者・更新日時
		string[] updateColumns;
		// These two names are the columns bound to editorComboBox and updatedTextBox, so the
		// editor and the timestamp the user sees are the audit values.
		updateColumns = new string[] {StringResolver.Resolve(-1511829668), StringResolver.Resolve(-1511829739),};
		e.SetAuditColumns(updateColumns);
		object[] updateValues;
		// The current time is normalized by AppContext and then converted back to a DateTime, so
		// stored timestamps follow AppContext's normalization.
		updateValues = new object[] {AppContext.CurrentUser.EditorId, Convert.ToDateTime(AppContext.NormalizeDateTime(DateTime.Now)),};
		e.SetAuditValues(updateValues);

		switch (e.GetAction())
		{
			// 新規追加
			case NavigationAction.AddNew:
				string[] insertColumns;
				object[] insertValues;
				// A new row gets four default columns, paired by position with insertValues: the
				// current editor id, the next number from GetNextNumber, and the editor and
				// timestamp again.
				insertColumns = new string[] {StringResolver.Resolve(-1511830336), StringResolver.Resolve(-1511830346), StringResolver.Resolve(-1511829668), StringResolver.Resolve(-1511829739),};
				// GetNextNumber runs a database query each time AddNew is requested.
				insertValues = new object[] {AppContext.CurrentUser.EditorId, GetNextNumber(), AppContext.CurrentUser.EditorId, Convert.ToDateTime(AppContext.NormalizeDateTime(DateTime.Now)),};
				e.SetDefaultColumns(insertColumns);
				e.SetDefaultValues(insertValues);
				break;
			// 入力チェック
			case NavigationAction.Validate:
				if (!ValidateInput())
				{
					e.SetCancel(true);
				}
				break;
			// 編集確定
			case NavigationAction.EndEdit:
				break;
			// 編集取消
			case NavigationAction.CancelEdit:
				break;
			// 行移動
			case NavigationAction.PositionChanged:
				// コンボボックス編集後ならば
				if (comboEdited)
				{
					// 編集確定
					navigator.PerformAction(NavigationAction.EndEdit);
					// The flag is cleared after one EndEdit, so a later row change without another
					// combo box leave does not commit again.
					comboEdited = false;
				}
				break;
		}
	}

	/// <summary>
	/// Called after each navigator action. UpdateControlState runs first, so adding the first row
	/// or deleting the last one switches the edit controls.
	/// </summary>
	private void navigator_Navigated(object sender, NavigatedEventArgs e)
	{
		// 表示状態設定
		UpdateControlState();

		NavigationAction action = e.GetAction();
		if (action == NavigationAction.AddNew)
		{
			// A new row puts the cursor in the name box, which changeTracker pairs with the
			// reading box.
			nameTextBox.Focus();
		}
		// AppContext.ReloadData() is called only when GetResult() is Changed.
		if (e.GetResult() == ChangeState.Changed)
		{
			AppContext.ReloadData();
		}
	}

	/// <summary>
	/// Only the three category combo boxes are wired to this handler, so the editor combo box never
	/// sets comboEdited.
	/// </summary>
	private void comboBox_Leave(object sender, EventArgs e)
	{
		// AutoSelect runs on the combo box that lost focus before the flag is set. The next row
		// change then commits the edit through navigator_NavigateRequested.
		ComboBoxHelper.AutoSelect((ComboBox)sender);
		// コンボボックス編集後
		comboEdited = true;
	}

	/// <summary>
	/// Every click except the split button's arrow first confirms pending edits. Only index 3, the
	/// export button, then does further work.
	/// </summary>
	private void toolStrip_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
	{
		// ドロップダウン部分の押下ならば
		if (e.ClickedItem == toolStripSplitButton1 && toolStripSplitButton1.DropDownButtonPressed)
		{
			return;
		}
		// 編集中データの確認
		ActionOutcome outcome = navigator.PerformAction(NavigationAction.ConfirmChanges);
		if (outcome == ActionOutcome.Cancel)
		{
			return;
		}
		// カーソルの変更
		Cursor.Current = Cursors.WaitCursor;

		// For example, a click on toolStripButton2 gives index 3 and runs the export. Clicks on
		// toolStripButton1 or the split button's main part match no case.
		switch (toolStrip.Items.IndexOf(e.ClickedItem))
		{
			// データ保存
			case 3:
				string[] columns;
				// The sixteen export columns pair with the sixteen headers by position. The first
				// column is the computed key column, and three columns near the end are not bound
				// to any control on this form.
				columns = new string[] {StringResolver.Resolve(-1511821250),
								  StringResolver.Resolve(-1511829973),
								  StringResolver.Resolve(-1511829989),
								  StringResolver.Resolve(-1511830005),
								  StringResolver.Resolve(-1511829767),
								  StringResolver.Resolve(-1511829804),
								  StringResolver.Resolve(-1511829817),
								  StringResolver.Resolve(-1511829840),
								  StringResolver.Resolve(-1511829855),
								  StringResolver.Resolve(-1511829870),
								  StringResolver.Resolve(-1511829886),
								  StringResolver.Resolve(-1511829646),
								  StringResolver.Resolve(-1511830364),
								  StringResolver.Resolve(-1511830379),
								  StringResolver.Resolve(-1511830394),
								  StringResolver.Resolve(-1511829652),};

				string[] headers;
				headers = new string[] {StringResolver.Resolve(-1511818382),
								   StringResolver.Resolve(-1511830153),
								   StringResolver.Resolve(-1511830150),
								   StringResolver.Resolve(-1511830167),
								   StringResolver.Resolve(-1511830184),
								   StringResolver.Resolve(-1511830195),
								   StringResolver.Resolve(-1511830222),
								   StringResolver.Resolve(-1511830237),
								   StringResolver.Resolve(-1511830244),
								   StringResolver.Resolve(-1511830259),
								   StringResolver.Resolve(-1511830020),
								   StringResolver.Resolve(-1511830045),
								   StringResolver.Resolve(-1511819950),
								   StringResolver.Resolve(-1511819961),
								   StringResolver.Resolve(-1511819980),
								   StringResolver.Resolve(-1511830059),};

				SaveToFile(columns, headers);
				break;
		}

		// カーソルの変更
		Cursor.Current = Cursors.Default;
	}

	private void toolStripSplitButton1_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
	{
	}

	/// <summary>
	/// The trimmed term is checked and searched. merge is true, so a single match whose GetOther()
	/// is empty is merged into the existing term text.
	/// </summary>
	private void termLookupButton_Click(object sender, EventArgs e)
	{
		if (termTextBox.Text.Trim() == string.Empty)
		{
			MessageBox.Show(StringResolver.Resolve(-1511830076), StringResolver.Resolve(-1511822796), MessageBoxButtons.OK, MessageBoxIcon.Information);
			return;
		}

		// カーソルの変更
		Cursor.Current = Cursors.WaitCursor;

		// 検索
		SearchResult[] results = pageLookup.FindByAddress(termTextBox.Text.Trim());

		// 検索結果の反映処理
		ApplySearchResults(results, true);

		// カーソルの変更
		Cursor.Current = Cursors.Default;
	}

	/// <summary>
	/// The check trims the code, but FindByZipCode receives the text as typed. merge is false, so
	/// any result replaces the term box text.
	/// </summary>
	private void codeLookupButton_Click(object sender, EventArgs e)
	{
		if (codeTextBox.Text.Trim() == string.Empty)
		{
			MessageBox.Show(StringResolver.Resolve(-1511830099), StringResolver.Resolve(-1511822796), MessageBoxButtons.OK, MessageBoxIcon.Information);
			return;
		}

		// カーソルの変更
		Cursor.Current = Cursors.WaitCursor;

		// 検索
		SearchResult[] results = pageLookup.FindByZipCode(codeTextBox.Text);

		// 検索結果の反映処理
		ApplySearchResults(results, false);

		// カーソルの変更
		Cursor.Current = Cursors.Default;
	}

	private void locationButton_Click(object sender, EventArgs e)
	{
		// The location text is appended to a fixed resolved prefix and passed to Process.Start.
		// The map button uses the same prefix.
		string location = locationTextBox.Text;
		if (location == string.Empty)
		{
			MessageBox.Show(StringResolver.Resolve(-1511830926), StringResolver.Resolve(-1511822796), MessageBoxButtons.OK, MessageBoxIcon.Information);
			return;
		}
		// カーソルの変更
		this.Cursor = Cursors.WaitCursor;
		// A short pause follows the cursor change, and any exception from Process.Start is
		// swallowed with another pause, so the cursor is always reset.
		System.Threading.Thread.Sleep(200);
		try
		{
			System.Diagnostics.Process.Start(StringResolver.Resolve(-1511830963) + location);
		}
		catch
		{
			System.Threading.Thread.Sleep(200);
		}
		this.Cursor = Cursors.Default;
	}

	private void mapButton_Click(object sender, EventArgs e)
	{
		string map = mapTextBox.Text;
		if (map == string.Empty)
		{
			MessageBox.Show(StringResolver.Resolve(-1511830926), StringResolver.Resolve(-1511822796), MessageBoxButtons.OK, MessageBoxIcon.Information);
			return;
		}

		// カーソルの変更
		this.Cursor = Cursors.WaitCursor;
		System.Threading.Thread.Sleep(200);
		try
		{
			System.Diagnostics.Process.Start(StringResolver.Resolve(-1511830963) + map);
		}
		catch
		{
			System.Threading.Thread.Sleep(200);
		}
		this.Cursor = Cursors.Default;
	}

	private void urlButton_Click(object sender, EventArgs e)
	{
		string url = urlTextBox.Text;
		if (url == string.Empty)
		{
			MessageBox.Show(StringResolver.Resolve(-1511830989), StringResolver.Resolve(-1511822796), MessageBoxButtons.OK, MessageBoxIcon.Information);
			return;
		}
		// 指定が無いならば先頭に付加する
		if (url.IndexOf(StringResolver.Resolve(-1511830800)) < 0 && url.IndexOf(StringResolver.Resolve(-1511830809)) < 0)
		{
			url = StringResolver.Resolve(-1511830809) + url;
		}

		// カーソルの変更
		this.Cursor = Cursors.WaitCursor;
		System.Threading.Thread.Sleep(200);
		try
		{
			System.Diagnostics.Process.Start(url);
		}
		catch
		{
			System.Threading.Thread.Sleep(200);
		}
		this.Cursor = Cursors.Default;
	}

	// フォーム後始末
	protected override void Dispose(bool disposing)
	{
		// Disposing components also disposes the ToolTip, which was created with that container.
		if (disposing)
		{
			if (components != null)
			{
				components.Dispose();
			}
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// Builds the controls, layout and event wiring. The navigator starts with no record list and
	/// an empty filter and sort, and InitializeData replaces these once data is loaded.
	/// </summary>
	private void InitializeComponent()
	{
		components = new System.ComponentModel.Container();
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PageSearchForm));
		this.recordListBox = new System.Windows.Forms.ListBox();
		this.splitContainer = new System.Windows.Forms.SplitContainer();
		this.urlLabel = new System.Windows.Forms.Label();
		this.mapLabel = new System.Windows.Forms.Label();
		this.locationLabel = new System.Windows.Forms.Label();
		this.nameKanaLabel = new System.Windows.Forms.Label();
		this.termLabel = new System.Windows.Forms.Label();
		this.codeLabel = new System.Windows.Forms.Label();
		this.termLookupButton = new System.Windows.Forms.Button();
		this.keyLabel = new System.Windows.Forms.Label();
		this.codeTextBox = new System.Windows.Forms.TextBox();
		this.categoryLabel2 = new System.Windows.Forms.Label();
		this.categoryComboBox1 = new System.Windows.Forms.ComboBox();
		this.categoryLabel3 = new System.Windows.Forms.Label();
		this.noteLabel = new System.Windows.Forms.Label();
		this.nameTextBox = new System.Windows.Forms.TextBox();
		this.noteTextBox = new System.Windows.Forms.TextBox();
		this.updatedLabel = new System.Windows.Forms.Label();
		this.nameKanaTextBox = new System.Windows.Forms.TextBox();
		this.keyTextBox = new System.Windows.Forms.TextBox();
		this.nameLabel = new System.Windows.Forms.Label();
		this.updatedTextBox = new System.Windows.Forms.TextBox();
		this.editorComboBox = new System.Windows.Forms.ComboBox();
		this.editorLabel = new System.Windows.Forms.Label();
		this.termTextBox = new System.Windows.Forms.TextBox();
		this.categoryComboBox2 = new System.Windows.Forms.ComboBox();
		this.categoryComboBox3 = new System.Windows.Forms.ComboBox();
		this.extraTextBox1 = new System.Windows.Forms.TextBox();
		this.extraTextBox2 = new System.Windows.Forms.TextBox();
		this.extraTextBox3 = new System.Windows.Forms.TextBox();
		this.locationTextBox = new System.Windows.Forms.TextBox();
		this.mapTextBox = new System.Windows.Forms.TextBox();
		this.urlTextBox = new System.Windows.Forms.TextBox();
		this.codeLookupButton = new System.Windows.Forms.Button();
		this.locationButton = new System.Windows.Forms.Button();
		this.mapButton = new System.Windows.Forms.Button();
		this.urlButton = new System.Windows.Forms.Button();
		this.extraLabel1 = new System.Windows.Forms.Label();
		this.categoryLabel1 = new System.Windows.Forms.Label();
		this.extraLabel2 = new System.Windows.Forms.Label();
		this.extraLabel3 = new System.Windows.Forms.Label();
		this.subTermTextBox = new System.Windows.Forms.TextBox();
		this.toolTip = new System.Windows.Forms.ToolTip(this.components);
		this.toolStrip = new System.Windows.Forms.ToolStrip();
		this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
		this.toolStripButton1 = new System.Windows.Forms.ToolStripButton();
		this.toolStripSplitButton1 = new System.Windows.Forms.ToolStripSplitButton();
		this.menuItem1 = new System.Windows.Forms.ToolStripMenuItem();
		this.menuItem2 = new System.Windows.Forms.ToolStripMenuItem();
		this.menuItem3 = new System.Windows.Forms.ToolStripMenuItem();
		this.menuItem4 = new System.Windows.Forms.ToolStripMenuItem();
		this.toolStripButton2 = new System.Windows.Forms.ToolStripButton();
		this.navigator = new RecordNavigator();
		this.splitContainer.Panel1.SuspendLayout();
		this.splitContainer.Panel2.SuspendLayout();
		this.splitContainer.SuspendLayout();
		this.toolStrip.SuspendLayout();
		this.SuspendLayout();
		//
		// recordListBox
		//
		this.recordListBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
		this.recordListBox.ItemHeight = 12;
		this.recordListBox.Location = new System.Drawing.Point(15, 15);
		this.recordListBox.Name = StringResolver.Resolve(-1511819085);
		this.recordListBox.ScrollAlwaysVisible = true;
		this.recordListBox.Size = new System.Drawing.Size(173, 436);
		this.recordListBox.TabIndex = 0;
		this.recordListBox.TabStop = false;
		this.recordListBox.Tag = string.Empty;
		//
		// splitContainer
		//
		this.splitContainer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.splitContainer.IsSplitterFixed = true;
		this.splitContainer.Location = new System.Drawing.Point(0, 25);
		this.splitContainer.Name = StringResolver.Resolve(-1511819067);
		//
		// splitContainer.Panel1
		//
		this.splitContainer.Panel1.Controls.Add(this.recordListBox);
		this.splitContainer.Panel1MinSize = 150;
		//
		// splitContainer.Panel2
		//
		this.splitContainer.Panel2.Controls.Add(this.urlLabel);
		this.splitContainer.Panel2.Controls.Add(this.mapLabel);
		this.splitContainer.Panel2.Controls.Add(this.locationLabel);
		this.splitContainer.Panel2.Controls.Add(this.nameKanaLabel);
		this.splitContainer.Panel2.Controls.Add(this.termLabel);
		this.splitContainer.Panel2.Controls.Add(this.codeLabel);
		this.splitContainer.Panel2.Controls.Add(this.termLookupButton);
		this.splitContainer.Panel2.Controls.Add(this.keyLabel);
		this.splitContainer.Panel2.Controls.Add(this.codeTextBox);
		this.splitContainer.Panel2.Controls.Add(this.categoryLabel2);
		this.splitContainer.Panel2.Controls.Add(this.categoryComboBox1);
		this.splitContainer.Panel2.Controls.Add(this.categoryLabel3);
		this.splitContainer.Panel2.Controls.Add(this.noteLabel);
		this.splitContainer.Panel2.Controls.Add(this.nameTextBox);
		this.splitContainer.Panel2.Controls.Add(this.noteTextBox);
		this.splitContainer.Panel2.Controls.Add(this.updatedLabel);
		this.splitContainer.Panel2.Controls.Add(this.nameKanaTextBox);
		this.splitContainer.Panel2.Controls.Add(this.keyTextBox);
		this.splitContainer.Panel2.Controls.Add(this.nameLabel);
		this.splitContainer.Panel2.Controls.Add(this.updatedTextBox);
		this.splitContainer.Panel2.Controls.Add(this.editorComboBox);
		this.splitContainer.Panel2.Controls.Add(this.editorLabel);
		this.splitContainer.Panel2.Controls.Add(this.termTextBox);
		this.splitContainer.Panel2.Controls.Add(this.categoryComboBox2);
		this.splitContainer.Panel2.Controls.Add(this.categoryComboBox3);
		this.splitContainer.Panel2.Controls.Add(this.extraTextBox1);
		this.splitContainer.Panel2.Controls.Add(this.extraTextBox2);
		this.splitContainer.Panel2.Controls.Add(this.extraTextBox3);
		this.splitContainer.Panel2.Controls.Add(this.locationTextBox);
		this.splitContainer.Panel2.Controls.Add(this.mapTextBox);
		this.splitContainer.Panel2.Controls.Add(this.urlTextBox);
		this.splitContainer.Panel2.Controls.Add(this.codeLookupButton);
		this.splitContainer.Panel2.Controls.Add(this.locationButton);
		this.splitContainer.Panel2.Controls.Add(this.mapButton);
		this.splitContainer.Panel2.Controls.Add(this.urlButton);
		this.splitContainer.Panel2.Controls.Add(this.extraLabel1);
		this.splitContainer.Panel2.Controls.Add(this.categoryLabel1);
		this.splitContainer.Panel2.Controls.Add(this.extraLabel2);
		this.splitContainer.Panel2.Controls.Add(this.extraLabel3);
		this.splitContainer.Panel2.Controls.Add(this.subTermTextBox);
		this.splitContainer.Size = new System.Drawing.Size(703, 466);
		this.splitContainer.SplitterDistance = 203;
		this.splitContainer.SplitterWidth = 1;
		this.splitContainer.TabIndex = 2;
		this.splitContainer.TabStop = false;
		//
		// urlLabel
		//
		this.urlLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.urlLabel.Location = new System.Drawing.Point(15, 265);
		this.urlLabel.Name = StringResolver.Resolve(-1511830827);
		this.urlLabel.Size = new System.Drawing.Size(90, 19);
		this.urlLabel.TabIndex = 25;
		this.urlLabel.Text = StringResolver.Resolve(-1511830045);
		this.urlLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// mapLabel
		//
		this.mapLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.mapLabel.Location = new System.Drawing.Point(15, 240);
		this.mapLabel.Name = StringResolver.Resolve(-1511830844);
		this.mapLabel.Size = new System.Drawing.Size(90, 19);
		this.mapLabel.TabIndex = 22;
		this.mapLabel.Text = StringResolver.Resolve(-1511830020);
		this.mapLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// locationLabel
		//
		this.locationLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.locationLabel.Location = new System.Drawing.Point(15, 215);
		this.locationLabel.Name = StringResolver.Resolve(-1511830859);
		this.locationLabel.Size = new System.Drawing.Size(90, 19);
		this.locationLabel.TabIndex = 19;
		this.locationLabel.Text = StringResolver.Resolve(-1511830259);
		this.locationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// nameKanaLabel
		//
		this.nameKanaLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.nameKanaLabel.Location = new System.Drawing.Point(265, 40);
		this.nameKanaLabel.Name = StringResolver.Resolve(-1511830874);
		this.nameKanaLabel.Size = new System.Drawing.Size(65, 19);
		this.nameKanaLabel.TabIndex = 4;
		this.nameKanaLabel.Text = StringResolver.Resolve(-1511830150);
		this.nameKanaLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// termLabel
		//
		this.termLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.termLabel.Location = new System.Drawing.Point(16, 90);
		this.termLabel.Name = StringResolver.Resolve(-1511830889);
		this.termLabel.Size = new System.Drawing.Size(90, 44);
		this.termLabel.TabIndex = 9;
		this.termLabel.Text = StringResolver.Resolve(-1511830910);
		this.termLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// codeLabel
		//
		this.codeLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.codeLabel.Location = new System.Drawing.Point(16, 65);
		this.codeLabel.Name = StringResolver.Resolve(-1511830667);
		this.codeLabel.Size = new System.Drawing.Size(90, 19);
		this.codeLabel.TabIndex = 6;
		this.codeLabel.Text = StringResolver.Resolve(-1511830167);
		this.codeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// termLookupButton
		//
		this.termLookupButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.termLookupButton.Location = new System.Drawing.Point(263, 64);
		this.termLookupButton.Name = StringResolver.Resolve(-1511830684);
		this.termLookupButton.Size = new System.Drawing.Size(60, 21);
		this.termLookupButton.TabIndex = 8;
		this.termLookupButton.TabStop = false;
		this.termLookupButton.Text = StringResolver.Resolve(-1511830703);
		this.toolTip.SetToolTip(this.termLookupButton, StringResolver.Resolve(-1511830716));
		this.termLookupButton.Click += new System.EventHandler(this.termLookupButton_Click);
		//
		// keyLabel
		//
		this.keyLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.keyLabel.Location = new System.Drawing.Point(15, 15);
		this.keyLabel.Name = StringResolver.Resolve(-1511818768);
		this.keyLabel.Size = new System.Drawing.Size(90, 19);
		this.keyLabel.TabIndex = 0;
		this.keyLabel.Text = StringResolver.Resolve(-1511818382);
		this.keyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// codeTextBox
		//
		this.codeTextBox.Location = new System.Drawing.Point(109, 65);
		this.codeTextBox.Name = StringResolver.Resolve(-1511830745);
		this.codeTextBox.Size = new System.Drawing.Size(150, 19);
		this.codeTextBox.TabIndex = 7;
		//
		// categoryLabel2
		//
		this.categoryLabel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.categoryLabel2.Location = new System.Drawing.Point(15, 316);
		this.categoryLabel2.Name = StringResolver.Resolve(-1511830761);
		this.categoryLabel2.Size = new System.Drawing.Size(90, 18);
		this.categoryLabel2.TabIndex = 30;
		this.categoryLabel2.Text = StringResolver.Resolve(-1511830784);
		this.categoryLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// categoryComboBox1
		//
		this.categoryComboBox1.Location = new System.Drawing.Point(109, 290);
		this.categoryComboBox1.MaxDropDownItems = 20;
		this.categoryComboBox1.Name = StringResolver.Resolve(-1511830537);
		this.categoryComboBox1.Size = new System.Drawing.Size(150, 20);
		this.categoryComboBox1.TabIndex = 29;
		this.categoryComboBox1.Leave += new System.EventHandler(this.comboBox_Leave);
		//
		// categoryLabel3
		//
		this.categoryLabel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.categoryLabel3.Location = new System.Drawing.Point(15, 341);
		this.categoryLabel3.Name = StringResolver.Resolve(-1511830560);
		this.categoryLabel3.Size = new System.Drawing.Size(90, 19);
		this.categoryLabel3.TabIndex = 32;
		this.categoryLabel3.Text = StringResolver.Resolve(-1511830575);
		this.categoryLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// noteLabel
		//
		this.noteLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.noteLabel.Location = new System.Drawing.Point(15, 365);
		this.noteLabel.Name = StringResolver.Resolve(-1511830592);
		this.noteLabel.Size = new System.Drawing.Size(90, 60);
		this.noteLabel.TabIndex = 34;
		this.noteLabel.Text = StringResolver.Resolve(-1511830059);
		this.noteLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// nameTextBox
		//
		this.nameTextBox.Location = new System.Drawing.Point(109, 40);
		this.nameTextBox.Name = StringResolver.Resolve(-1511830607);
		this.nameTextBox.Size = new System.Drawing.Size(150, 19);
		this.nameTextBox.TabIndex = 3;
		this.nameTextBox.Tag = string.Empty;
		//
		// noteTextBox
		//
		this.noteTextBox.Location = new System.Drawing.Point(109, 365);
		this.noteTextBox.Multiline = true;
		this.noteTextBox.Name = StringResolver.Resolve(-1511830623);
		this.noteTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
		this.noteTextBox.Size = new System.Drawing.Size(375, 60);
		this.noteTextBox.TabIndex = 35;
		//
		// updatedLabel
		//
		this.updatedLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.updatedLabel.Location = new System.Drawing.Point(265, 432);
		this.updatedLabel.Name = StringResolver.Resolve(-1511819112);
		this.updatedLabel.Size = new System.Drawing.Size(90, 19);
		this.updatedLabel.TabIndex = 38;
		this.updatedLabel.Text = StringResolver.Resolve(-1511818891);
		this.updatedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// nameKanaTextBox
		//
		this.nameKanaTextBox.Location = new System.Drawing.Point(333, 40);
		this.nameKanaTextBox.Name = StringResolver.Resolve(-1511830639);
		this.nameKanaTextBox.Size = new System.Drawing.Size(150, 19);
		this.nameKanaTextBox.TabIndex = 5;
		this.nameKanaTextBox.Tag = string.Empty;
		//
		// keyTextBox
		//
		this.keyTextBox.BackColor = System.Drawing.SystemColors.Window;
		this.keyTextBox.Location = new System.Drawing.Point(109, 15);
		this.keyTextBox.Name = StringResolver.Resolve(-1511818937);
		this.keyTextBox.ReadOnly = true;
		this.keyTextBox.Size = new System.Drawing.Size(150, 19);
		this.keyTextBox.TabIndex = 1;
		this.keyTextBox.TabStop = false;
		this.keyTextBox.Tag = string.Empty;
		//
		// nameLabel
		//
		this.nameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.nameLabel.Location = new System.Drawing.Point(15, 40);
		this.nameLabel.Name = StringResolver.Resolve(-1511830655);
		this.nameLabel.Size = new System.Drawing.Size(90, 19);
		this.nameLabel.TabIndex = 2;
		this.nameLabel.Text = StringResolver.Resolve(-1511830153);
		this.nameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// updatedTextBox
		//
		this.updatedTextBox.BackColor = System.Drawing.SystemColors.Window;
		this.updatedTextBox.ForeColor = System.Drawing.SystemColors.WindowText;
		this.updatedTextBox.Location = new System.Drawing.Point(358, 432);
		this.updatedTextBox.Name = StringResolver.Resolve(-1511818908);
		this.updatedTextBox.ReadOnly = true;
		this.updatedTextBox.Size = new System.Drawing.Size(125, 19);
		this.updatedTextBox.TabIndex = 39;
		this.updatedTextBox.TabStop = false;
		//
		// editorComboBox
		//
		this.editorComboBox.BackColor = System.Drawing.SystemColors.Window;
		this.editorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple;
		this.editorComboBox.ForeColor = System.Drawing.SystemColors.WindowText;
		this.editorComboBox.Location = new System.Drawing.Point(109, 431);
		this.editorComboBox.Name = StringResolver.Resolve(-1511817742);
		this.editorComboBox.Size = new System.Drawing.Size(150, 20);
		this.editorComboBox.TabIndex = 37;
		this.editorComboBox.TabStop = false;
		//
		// editorLabel
		//
		this.editorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.editorLabel.Location = new System.Drawing.Point(15, 432);
		this.editorLabel.Name = StringResolver.Resolve(-1511819090);
		this.editorLabel.Size = new System.Drawing.Size(90, 19);
		this.editorLabel.TabIndex = 36;
		this.editorLabel.Text = StringResolver.Resolve(-1511817846);
		this.editorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// termTextBox
		//
		this.termTextBox.Location = new System.Drawing.Point(109, 90);
		this.termTextBox.Name = StringResolver.Resolve(-1511831438);
		this.termTextBox.Size = new System.Drawing.Size(310, 19);
		this.termTextBox.TabIndex = 10;
		//
		// categoryComboBox2
		//
		this.categoryComboBox2.Location = new System.Drawing.Point(109, 315);
		this.categoryComboBox2.MaxDropDownItems = 20;
		this.categoryComboBox2.Name = StringResolver.Resolve(-1511831443);
		this.categoryComboBox2.Size = new System.Drawing.Size(150, 20);
		this.categoryComboBox2.TabIndex = 31;
		this.categoryComboBox2.Leave += new System.EventHandler(this.comboBox_Leave);
		//
		// categoryComboBox3
		//
		this.categoryComboBox3.Location = new System.Drawing.Point(109, 340);
		this.categoryComboBox3.MaxDropDownItems = 20;
		this.categoryComboBox3.Name = StringResolver.Resolve(-1511831458);
		this.categoryComboBox3.Size = new System.Drawing.Size(150, 20);
		this.categoryComboBox3.TabIndex = 33;
		this.categoryComboBox3.Leave += new System.EventHandler(this.comboBox_Leave);
		//
		// extraTextBox1
		//
		this.extraTextBox1.Location = new System.Drawing.Point(109, 140);
		this.extraTextBox1.Name = StringResolver.Resolve(-1511831473);
		this.extraTextBox1.Size = new System.Drawing.Size(150, 19);
		this.extraTextBox1.TabIndex = 14;
		//
		// extraTextBox2
		//
		this.extraTextBox2.Location = new System.Drawing.Point(109, 165);
		this.extraTextBox2.Name = StringResolver.Resolve(-1511831516);
		this.extraTextBox2.Size = new System.Drawing.Size(150, 19);
		this.extraTextBox2.TabIndex = 16;
		//
		// extraTextBox3
		//
		this.extraTextBox3.Location = new System.Drawing.Point(109, 190);
		this.extraTextBox3.Name = StringResolver.Resolve(-1511831535);
		this.extraTextBox3.Size = new System.Drawing.Size(150, 19);
		this.extraTextBox3.TabIndex = 18;
		//
		// locationTextBox
		//
		this.locationTextBox.Location = new System.Drawing.Point(109, 215);
		this.locationTextBox.Name = StringResolver.Resolve(-1511831538);
		this.locationTextBox.Size = new System.Drawing.Size(310, 19);
		this.locationTextBox.TabIndex = 20;
		//
		// mapTextBox
		//
		this.mapTextBox.Location = new System.Drawing.Point(109, 240);
		this.mapTextBox.Name = StringResolver.Resolve(-1511831298);
		this.mapTextBox.Size = new System.Drawing.Size(310, 19);
		this.mapTextBox.TabIndex = 23;
		//
		// urlTextBox
		//
		this.urlTextBox.Location = new System.Drawing.Point(109, 265);
		this.urlTextBox.Name = StringResolver.Resolve(-1511831314);
		this.urlTextBox.Size = new System.Drawing.Size(310, 19);
		this.urlTextBox.TabIndex = 26;
		//
		// codeLookupButton
		//
		this.codeLookupButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.codeLookupButton.Location = new System.Drawing.Point(423, 89);
		this.codeLookupButton.Name = StringResolver.Resolve(-1511831332);
		this.codeLookupButton.Size = new System.Drawing.Size(60, 44);
		this.codeLookupButton.TabIndex = 12;
		this.codeLookupButton.TabStop = false;
		this.codeLookupButton.Text = StringResolver.Resolve(-1511830703);
		this.toolTip.SetToolTip(this.codeLookupButton, StringResolver.Resolve(-1511831349));
		this.codeLookupButton.Click += new System.EventHandler(this.codeLookupButton_Click);
		//
		// locationButton
		//
		this.locationButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.locationButton.Location = new System.Drawing.Point(423, 213);
		this.locationButton.Name = StringResolver.Resolve(-1511831402);
		this.locationButton.Size = new System.Drawing.Size(60, 21);
		this.locationButton.TabIndex = 21;
		this.locationButton.TabStop = false;
		this.locationButton.Text = StringResolver.Resolve(-1511831424);
		this.toolTip.SetToolTip(this.locationButton, StringResolver.Resolve(-1511831177));
		this.locationButton.Click += new System.EventHandler(this.locationButton_Click);
		//
		// mapButton
		//
		this.mapButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.mapButton.Location = new System.Drawing.Point(423, 238);
		this.mapButton.Name = StringResolver.Resolve(-1511831188);
		this.mapButton.Size = new System.Drawing.Size(60, 21);
		this.mapButton.TabIndex = 24;
		this.mapButton.TabStop = false;
		this.mapButton.Text = StringResolver.Resolve(-1511831424);
		this.toolTip.SetToolTip(this.mapButton, StringResolver.Resolve(-1511831177));
		this.mapButton.Click += new System.EventHandler(this.mapButton_Click);
		//
		// urlButton
		//
		this.urlButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.urlButton.Location = new System.Drawing.Point(423, 263);
		this.urlButton.Name = StringResolver.Resolve(-1511831202);
		this.urlButton.Size = new System.Drawing.Size(60, 21);
		this.urlButton.TabIndex = 27;
		this.urlButton.TabStop = false;
		this.urlButton.Text = StringResolver.Resolve(-1511831218);
		this.toolTip.SetToolTip(this.urlButton, StringResolver.Resolve(-1511831235));
		this.urlButton.Click += new System.EventHandler(this.urlButton_Click);
		//
		// extraLabel1
		//
		this.extraLabel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.extraLabel1.Location = new System.Drawing.Point(15, 140);
		this.extraLabel1.Name = StringResolver.Resolve(-1511831254);
		this.extraLabel1.Size = new System.Drawing.Size(90, 19);
		this.extraLabel1.TabIndex = 13;
		this.extraLabel1.Text = StringResolver.Resolve(-1511831296);
		this.extraLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// categoryLabel1
		//
		this.categoryLabel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.categoryLabel1.Location = new System.Drawing.Point(15, 291);
		this.categoryLabel1.Name = StringResolver.Resolve(-1511831053);
		this.categoryLabel1.Size = new System.Drawing.Size(90, 18);
		this.categoryLabel1.TabIndex = 28;
		this.categoryLabel1.Text = StringResolver.Resolve(-1511831060);
		this.categoryLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// extraLabel2
		//
		this.extraLabel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.extraLabel2.Location = new System.Drawing.Point(15, 165);
		this.extraLabel2.Name = StringResolver.Resolve(-1511831085);
		this.extraLabel2.Size = new System.Drawing.Size(90, 19);
		this.extraLabel2.TabIndex = 15;
		this.extraLabel2.Text = StringResolver.Resolve(-1511831095);
		this.extraLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// extraLabel3
		//
		this.extraLabel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.extraLabel3.Location = new System.Drawing.Point(15, 190);
		this.extraLabel3.Name = StringResolver.Resolve(-1511831132);
		this.extraLabel3.Size = new System.Drawing.Size(90, 19);
		this.extraLabel3.TabIndex = 17;
		this.extraLabel3.Text = StringResolver.Resolve(-1511831150);
		this.extraLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		// subTermTextBox
		//
		this.subTermTextBox.Location = new System.Drawing.Point(109, 115);
		this.subTermTextBox.Name = StringResolver.Resolve(-1511831155);
		this.subTermTextBox.Size = new System.Drawing.Size(310, 19);
		this.subTermTextBox.TabIndex = 11;
		//
		// toolStrip
		//
		this.toolStrip.Dock = System.Windows.Forms.DockStyle.None;
		this.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
		this.toolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
															  this.toolStripSeparator1,
															  this.toolStripButton1,
															  this.toolStripSplitButton1,
															  this.toolStripButton2});
		this.toolStrip.Location = new System.Drawing.Point(487, 0);
		this.toolStrip.Name = StringResolver.Resolve(-1511823315);
		this.toolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
		this.toolStrip.Size = new System.Drawing.Size(87, 25);
		this.toolStrip.TabIndex = 1;
		this.toolStrip.Text = StringResolver.Resolve(-1511823315);
		this.toolStrip.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.toolStrip_ItemClicked);
		//
		// toolStripSeparator1
		//
		this.toolStripSeparator1.Name = StringResolver.Resolve(-1511823768);
		this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
		//
		// toolStripButton1
		//
		this.toolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
		this.toolStripButton1.Image = ((System.Drawing.Image)(resources.GetObject(StringResolver.Resolve(-1511831944))));
		this.toolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.toolStripButton1.Name = StringResolver.Resolve(-1511831974);
		this.toolStripButton1.Size = new System.Drawing.Size(23, 22);
		this.toolStripButton1.ToolTipText = StringResolver.Resolve(-1511832002);
		//
		// toolStripSplitButton1
		//
		this.toolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
		this.toolStripSplitButton1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
																	  this.menuItem1,
																	  this.menuItem2,
																	  this.menuItem3,
																	  this.menuItem4});
		this.toolStripSplitButton1.Image = ((System.Drawing.Image)(resources.GetObject(StringResolver.Resolve(-1511832017))));
		this.toolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.toolStripSplitButton1.Name = StringResolver.Resolve(-1511831817);
		this.toolStripSplitButton1.Size = new System.Drawing.Size(32, 22);
		this.toolStripSplitButton1.ToolTipText = StringResolver.Resolve(-1511831855);
		this.toolStripSplitButton1.DropDownItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.toolStripSplitButton1_DropDownItemClicked);
		//
		// menuItem1
		//
		this.menuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
		this.menuItem1.Name = StringResolver.Resolve(-1511831870);
		this.menuItem1.Size = new System.Drawing.Size(455, 22);
		this.menuItem1.Text = StringResolver.Resolve(-1511831874);
		//
		// menuItem2
		//
		this.menuItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
		this.menuItem2.Name = StringResolver.Resolve(-1511831917);
		this.menuItem2.Size = new System.Drawing.Size(455, 22);
		this.menuItem2.Text = StringResolver.Resolve(-1511831921);
		//
		// menuItem3
		//
		this.menuItem3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
		this.menuItem3.Name = StringResolver.Resolve(-1511831710);
		this.menuItem3.Size = new System.Drawing.Size(455, 22);
		this.menuItem3.Text = StringResolver.Resolve(-1511831714);
		//
		// menuItem4
		//
		this.menuItem4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
		this.menuItem4.Name = StringResolver.Resolve(-1511831759);
		this.menuItem4.Size = new System.Drawing.Size(455, 22);
		this.menuItem4.Text = StringResolver.Resolve(-1511831763);
		//
		// toolStripButton2
		//
		this.toolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
		this.toolStripButton2.Image = ((System.Drawing.Image)(resources.GetObject(StringResolver.Resolve(-1511831808))));
		this.toolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.toolStripButton2.Name = StringResolver.Resolve(-1511831577);
		this.toolStripButton2.Size = new System.Drawing.Size(23, 22);
		this.toolStripButton2.ToolTipText = StringResolver.Resolve(-1511831592);
		//
		// navigator
		//
		this.navigator.SetPosition(-1);
		this.navigator.Location = new System.Drawing.Point(0, 0);
		this.navigator.Name = StringResolver.Resolve(-1511818795);
		this.navigator.SetRecordList(null);
		this.navigator.SetCountText(StringResolver.Resolve(-1511822409));
		this.navigator.SetPositionText(StringResolver.Resolve(-1511822409));
		this.navigator.SetBaseFilter(string.Empty);
		this.navigator.SetFilterText(string.Empty);
		this.navigator.Size = new System.Drawing.Size(704, 25);
		this.navigator.SetFilterChecked(false);
		this.navigator.SetSortExpression(string.Empty);
		this.navigator.TabIndex = 0;
		this.navigator.AddNavigateRequestedHandler(new DataEventHandler(this.navigator_NavigateRequested));
		this.navigator.AddNavigatedEventHandler(new NavigatedEventHandler(this.navigator_Navigated));
		//
		// PageSearchForm
		//
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
		this.ClientSize = new System.Drawing.Size(704, 492);
		this.Controls.Add(this.toolStrip);
		this.Controls.Add(this.navigator);
		this.Controls.Add(this.splitContainer);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
		this.Icon = ((System.Drawing.Icon)(resources.GetObject(StringResolver.Resolve(-1511818815))));
		this.KeyPreview = true;
		this.MaximizeBox = false;
		this.Name = StringResolver.Resolve(-1511831607);
		this.ShowInTaskbar = false;
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
		this.Text = StringResolver.Resolve(-1511831621);
		this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Form_FormClosing);
		this.Load += new System.EventHandler(this.Form_Load);
		this.Resize += new System.EventHandler(this.Form_Resize);
		this.splitContainer.Panel1.ResumeLayout(false);
		this.splitContainer.Panel2.ResumeLayout(false);
		this.splitContainer.Panel2.PerformLayout();
		this.splitContainer.ResumeLayout(false);
		this.toolStrip.ResumeLayout(false);
		this.toolStrip.PerformLayout();
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}
