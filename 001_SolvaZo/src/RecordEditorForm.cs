/*
 * Edits the records of one kind, chosen by the constructor argument. A navigation bar loads them
 * with a query filtered on that kind, and the list box, text boxes and combo box are all bound to
 * the view it returns. The navigation bar calls back into the two NavigationBar_Action overloads,
 * which stamp editor and time values on actions, supply defaults for new rows, veto reused codes
 * and refresh control states. Load must run LoadRecords before UpdateControlStates, since
 * recordView is null until then. Window layout and splitter position are restored on load and
 * saved on a close that is not cancelled.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System.ComponentModel;
using System.Data;

public sealed class RecordEditorForm : System.Windows.Forms.Form
{
	private System.ComponentModel.IContainer components;
	private NavigationBar navigationBar;
	private System.Windows.Forms.SplitContainer splitContainer;
	private System.Windows.Forms.ListBox recordListBox;
	private System.Windows.Forms.ComboBox editorComboBox;
	private System.Windows.Forms.Label editorLabel;
	private System.Windows.Forms.Label dateLabel;
	private System.Windows.Forms.TextBox dateTextBox;
	private System.Windows.Forms.TextBox nameTextBox;
	private System.Windows.Forms.TextBox codeTextBox;
	private System.Windows.Forms.Label nameLabel;
	private System.Windows.Forms.Label detailLabel;
	private System.Windows.Forms.Label codeLabel;
	private System.Windows.Forms.TextBox detailTextBox;
	/// <summary>
	/// Kind passed to the constructor; it filters the load and next-code queries, picks the window
	/// title and picks the table checked for code reuse.
	/// </summary>
	private string recordKind;
	/// <summary>
	/// View returned by the navigation bar after LoadData; it is null until LoadRecords runs, so
	/// every method reading it depends on that call.
	/// </summary>
	private DataView recordView;
	/// <summary>
	/// Set when the editor combo box loses focus, and cleared once the next Change action has
	/// pushed it through an Update.
	/// </summary>
	private bool editorChanged;
	private ImeController imeController = new ImeController();

	public RecordEditorForm(string kind) : base()
	{
		//This call is required by the Windows Form Designer.
		InitializeComponent();

		recordKind = kind;
	}

	protected override void Dispose(bool disposing)
	{
		if (disposing)
		{
			if (this.components != null) {
				this.components.Dispose();
			}
		}
		base.Dispose(disposing);
	}

	//NOTE: The following procedure is required by the Windows Form Designer
	//It can be modified using the Windows Form Designer.
	//Do not modify it using the code editor.
	private void InitializeComponent()
	{
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RecordEditorForm));
		this.splitContainer = new System.Windows.Forms.SplitContainer();
		this.recordListBox = new System.Windows.Forms.ListBox();
		this.editorComboBox = new System.Windows.Forms.ComboBox();
		this.editorLabel = new System.Windows.Forms.Label();
		this.dateLabel = new System.Windows.Forms.Label();
		this.dateTextBox = new System.Windows.Forms.TextBox();
		this.nameTextBox = new System.Windows.Forms.TextBox();
		this.codeTextBox = new System.Windows.Forms.TextBox();
		this.nameLabel = new System.Windows.Forms.Label();
		this.detailLabel = new System.Windows.Forms.Label();
		this.codeLabel = new System.Windows.Forms.Label();
		this.detailTextBox = new System.Windows.Forms.TextBox();
		this.navigationBar = new NavigationBar();
		this.splitContainer.Panel1.SuspendLayout();
		this.splitContainer.Panel2.SuspendLayout();
		this.splitContainer.SuspendLayout();
		this.SuspendLayout();
		this.splitContainer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.splitContainer.Dock = System.Windows.Forms.DockStyle.Fill;
		this.splitContainer.Location = new System.Drawing.Point(0, 25);
		this.splitContainer.Name = StringResources.GetString(938645493);
		this.splitContainer.Panel1.Controls.Add(this.recordListBox);
		this.splitContainer.Panel1MinSize = 150;
		this.splitContainer.Panel2.Controls.Add(this.editorComboBox);
		this.splitContainer.Panel2.Controls.Add(this.editorLabel);
		this.splitContainer.Panel2.Controls.Add(this.dateLabel);
		this.splitContainer.Panel2.Controls.Add(this.dateTextBox);
		this.splitContainer.Panel2.Controls.Add(this.nameTextBox);
		this.splitContainer.Panel2.Controls.Add(this.codeTextBox);
		this.splitContainer.Panel2.Controls.Add(this.nameLabel);
		this.splitContainer.Panel2.Controls.Add(this.detailLabel);
		this.splitContainer.Panel2.Controls.Add(this.codeLabel);
		this.splitContainer.Panel2.Controls.Add(this.detailTextBox);
		this.splitContainer.Size = new System.Drawing.Size(592, 398);
		this.splitContainer.SplitterDistance = 203;
		this.splitContainer.SplitterWidth = 1;
		this.splitContainer.TabIndex = 1;
		this.splitContainer.TabStop = false;
		this.recordListBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
		this.recordListBox.ItemHeight = 12;
		this.recordListBox.Location = new System.Drawing.Point(15, 15);
		this.recordListBox.Name = StringResources.GetString(938645443);
		this.recordListBox.ScrollAlwaysVisible = true;
		this.recordListBox.Size = new System.Drawing.Size(173, 364);
		this.recordListBox.TabIndex = 0;
		this.recordListBox.TabStop = false;
		this.recordListBox.Tag = string.Empty;
		this.editorComboBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
		this.editorComboBox.BackColor = System.Drawing.SystemColors.Window;
		this.editorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple;
		this.editorComboBox.ForeColor = System.Drawing.SystemColors.WindowText;
		this.editorComboBox.Location = new System.Drawing.Point(110, 89);
		this.editorComboBox.Name = StringResources.GetString(938641453);
		this.editorComboBox.Size = new System.Drawing.Size(260, 20);
		this.editorComboBox.TabIndex = 7;
		this.editorComboBox.TabStop = false;
		this.editorComboBox.Leave += new System.EventHandler(this.EditorComboBox_Changed);
		this.editorLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.editorLabel.Location = new System.Drawing.Point(15, 90);
		this.editorLabel.Name = StringResources.GetString(938645292);
		this.editorLabel.Size = new System.Drawing.Size(90, 19);
		this.editorLabel.TabIndex = 6;
		this.editorLabel.Text = StringResources.GetString(938641478);
		this.editorLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		this.dateLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.dateLabel.Location = new System.Drawing.Point(15, 115);
		this.dateLabel.Name = StringResources.GetString(938645310);
		this.dateLabel.Size = new System.Drawing.Size(90, 19);
		this.dateLabel.TabIndex = 8;
		this.dateLabel.Text = StringResources.GetString(938645253);
		this.dateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		this.dateTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
		this.dateTextBox.BackColor = System.Drawing.SystemColors.Window;
		this.dateTextBox.Location = new System.Drawing.Point(110, 115);
		this.dateTextBox.Name = StringResources.GetString(938645274);
		this.dateTextBox.ReadOnly = true;
		this.dateTextBox.Size = new System.Drawing.Size(261, 19);
		this.dateTextBox.TabIndex = 9;
		this.dateTextBox.TabStop = false;
		this.nameTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
		this.nameTextBox.Location = new System.Drawing.Point(110, 40);
		this.nameTextBox.Name = StringResources.GetString(938645350);
		this.nameTextBox.Size = new System.Drawing.Size(261, 19);
		this.nameTextBox.TabIndex = 3;
		this.nameTextBox.Tag = string.Empty;
		this.codeTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
		this.codeTextBox.BackColor = System.Drawing.SystemColors.Window;
		this.codeTextBox.Location = new System.Drawing.Point(110, 15);
		this.codeTextBox.Name = StringResources.GetString(938645367);
		this.codeTextBox.ReadOnly = true;
		this.codeTextBox.Size = new System.Drawing.Size(261, 19);
		this.codeTextBox.TabIndex = 1;
		this.codeTextBox.TabStop = false;
		this.codeTextBox.Tag = string.Empty;
		this.nameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.nameLabel.Location = new System.Drawing.Point(15, 40);
		this.nameLabel.Name = StringResources.GetString(938645322);
		this.nameLabel.Size = new System.Drawing.Size(90, 19);
		this.nameLabel.TabIndex = 2;
		this.nameLabel.Text = StringResources.GetString(938645338);
		this.nameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		this.detailLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.detailLabel.Location = new System.Drawing.Point(15, 65);
		this.detailLabel.Name = StringResources.GetString(938645161);
		this.detailLabel.Size = new System.Drawing.Size(90, 19);
		this.detailLabel.TabIndex = 4;
		this.detailLabel.Text = StringResources.GetString(938645177);
		this.detailLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		this.codeLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.codeLabel.Location = new System.Drawing.Point(15, 15);
		this.codeLabel.Name = StringResources.GetString(938645126);
		this.codeLabel.Size = new System.Drawing.Size(90, 19);
		this.codeLabel.TabIndex = 0;
		this.codeLabel.Text = StringResources.GetString(938642519);
		this.codeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		this.detailTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
		this.detailTextBox.Location = new System.Drawing.Point(110, 65);
		this.detailTextBox.Name = StringResources.GetString(938645140);
		this.detailTextBox.Size = new System.Drawing.Size(261, 19);
		this.detailTextBox.TabIndex = 5;
		this.detailTextBox.Tag = string.Empty;
		this.navigationBar.SetRecordIndex(-1);
		this.navigationBar.Location = new System.Drawing.Point(0, 0);
		this.navigationBar.Name = StringResources.GetString(938645221);
		this.navigationBar.SetListBox(null);
		this.navigationBar.SetTargetTable(StringResources.GetString(938648643));
		this.navigationBar.SetSourceTable(StringResources.GetString(938648643));
		this.navigationBar.SetSearchColumn(string.Empty);
		this.navigationBar.SetFilter(string.Empty);
		this.navigationBar.Size = new System.Drawing.Size(592, 25);
		this.navigationBar.SetReadOnly(false);
		this.navigationBar.SetSortColumn(string.Empty);
		this.navigationBar.TabIndex = 0;
		this.navigationBar.SetNavigationHandler(new NavigationHandler(this.NavigationBar_Action));
		this.navigationBar.SetClosingHandler(new ClosingHandler(this.NavigationBar_Action));
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
		this.ClientSize = new System.Drawing.Size(592, 423);
		this.Controls.Add(this.splitContainer);
		this.Controls.Add(this.navigationBar);
		this.Icon = (System.Drawing.Icon) resources.GetObject(StringResources.GetString(938645233));
		this.KeyPreview = true;
		this.Name = StringResources.GetString(938645184);
		this.ShowInTaskbar = false;
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
		this.Text = StringResources.GetString(938645202);
		this.Load += new System.EventHandler(this.RecordEditorForm_Load);
		this.FormClosing += new FormClosingEventHandler(this.RecordEditorForm_FormClosing);
		this.Resize += new System.EventHandler(this.RecordEditorForm_Resize);
		this.splitContainer.Panel1.ResumeLayout(false);
		this.splitContainer.Panel2.ResumeLayout(false);
		this.splitContainer.Panel2.PerformLayout();
		this.splitContainer.ResumeLayout(false);
		this.ResumeLayout(false);
	}

	private void LoadRecords()
	{
		// Lookups are loaded first because the editor combo box at the end of this method takes
		// its rows from AppContext.Lookups.
		AppContext.LoadLookups();

		string sql = StringResources.GetString(938645053);
		sql += StringResources.GetString(938645088);
		sql += StringResources.GetString(938645068);
		// The kind goes through EscapeSql, so any single quote in it is doubled inside the quoted
		// literal.
		sql += StringResources.GetString(938644886) + EscapeSql(this.recordKind) + StringResources.GetString(938644982);
		sql += StringResources.GetString(938644786);
		string[] fieldNames = AppContext.GetFieldNames(StringResources.GetString(938643942), StringResources.GetString(938643713));
		this.navigationBar.LoadData(AppContext.ConnectionString, AppContext.DatabaseType, StringResources.GetString(938643942), fieldNames, sql);
		this.recordView = this.navigationBar.GetView();
		// Create a data column to hold string composites of each row's data.
		DataColumn ResultColumn = new DataColumn();
		ResultColumn.ColumnName = StringResources.GetString(938644832);
		ResultColumn.DataType = typeof(System.String);
		string ColumnExpression = StringResources.GetString(938644186);
		ColumnExpression += StringResources.GetString(938644813);
		ColumnExpression += StringResources.GetString(938644820);
		ColumnExpression += StringResources.GetString(938644668);
		ResultColumn.Expression = ColumnExpression;
		// Add the column to the table and set the other default values.
		this.recordView.Table.Columns.Add(ResultColumn);
		// New rows get empty strings in these columns rather than DBNull.
		this.recordView.Table.Columns[StringResources.GetString(938644170)].DefaultValue = string.Empty;
		this.recordView.Table.Columns[StringResources.GetString(938644608)].DefaultValue = string.Empty;
		this.recordView.Table.Columns[StringResources.GetString(938644624)].DefaultValue = string.Empty;
		this.recordView.Table.Columns[StringResources.GetString(938644705)].DefaultValue = string.Empty;
		// Format the data sources of controls.
		this.navigationBar.SetSearchColumn(StringResources.GetString(938644832));
		this.navigationBar.SetSortColumn(StringResources.GetString(938644685));
		this.navigationBar.SetListBox(this.recordListBox);
		// The list box and the bound text boxes use the same recordView object as data source, so
		// they share one position in the form's binding context: selecting a list item moves every
		// bound box to that row.
		this.recordListBox.DataSource = this.recordView;
		this.recordListBox.DisplayMember = StringResources.GetString(938644170);
		this.codeTextBox.DataBindings.Add(StringResources.GetString(938644526), this.recordView, StringResources.GetString(938644186));
		this.nameTextBox.DataBindings.Add(StringResources.GetString(938644526), this.recordView, StringResources.GetString(938644170));
		this.detailTextBox.DataBindings.Add(StringResources.GetString(938644526), this.recordView, StringResources.GetString(938644624));
		this.dateTextBox.DataBindings.Add(StringResources.GetString(938644526), this.recordView, StringResources.GetString(938644515));
		this.editorComboBox.DataBindings.Add(StringResources.GetString(938644495), this.recordView, StringResources.GetString(938644705));
		var viewManager = new DataViewManager(AppContext.Lookups);
		// The combo box list comes from a view over a lookup table, with one column as value and
		// another as display text.
		this.editorComboBox.DataSource = viewManager.CreateDataView(AppContext.Lookups.Tables[StringResources.GetString(938641662)]);
		this.editorComboBox.ValueMember = StringResources.GetString(938644186);
		this.editorComboBox.DisplayMember = StringResources.GetString(938644170);
	}

	/// <summary>
	/// Queries the highest code stored for this kind and returns the next one as a formatted
	/// string. DBNull or a result below 1 gives 1, so an empty set yields 1 and a highest code of
	/// 41 yields 42; Convert.ToInt32 turns a null result into 0, which also ends at 1.
	/// </summary>
	private string GetNextCode()
	{
		// Create a string for the new code.
		DatabaseHelper database = new DatabaseHelper(AppContext.DatabaseType, AppContext.ConnectionString);
		int firstCode = 1;
		object value;
		string sql = StringResources.GetString(938644507);
		sql += StringResources.GetString(938644604);
		sql = sql + StringResources.GetString(938644553) + EscapeSql(this.recordKind) + StringResources.GetString(938648130);
		// Returns type Integer.
		value = database.ExecuteScalar(sql, true);
		int nextCode;
		if (value == System.DBNull.Value) {
			nextCode = firstCode;
		}
		else {
			int highestCode = System.Convert.ToInt32(value);
			if (highestCode < firstCode) {
				nextCode = firstCode;
			}
			else {
				nextCode = highestCode + 1;
			}
		}
		return nextCode.ToString(StringResources.GetString(938644561));
	}

	/// <summary>
	/// Returns true only when the count query reports zero rows using the current row's code in the
	/// table chosen by recordKind. No current row, a null result or a nonzero count all return
	/// false, and only the nonzero case shows a message; the VerifyField branch of
	/// NavigationBar_Action marks the action done on any false.
	/// </summary>
	private bool IsCodeUnused()
	{
		DatabaseHelper database = new DatabaseHelper(AppContext.DatabaseType, AppContext.ConnectionString);
		DataRowView view = this.navigationBar.GetCurrentRow();
		if (view == null) {
			return false;
		}
		string targetTable = string.Empty;
		string codeValue;
		if (this.recordKind == StringResources.GetString(938646437)) {
			targetTable = StringResources.GetString(938644216);
		}
		else if (this.recordKind == StringResources.GetString(938646463)) {
			targetTable = StringResources.GetString(938644031);
		}
		else if (this.recordKind == StringResources.GetString(938646449)) {
			targetTable = StringResources.GetString(938643996);
		}
		// Count the rows of the target table that already use the code.
		codeValue = view[StringResources.GetString(938644186)].ToString();
		string sql = StringResources.GetString(938646411);
		sql += targetTable;
		sql += StringResources.GetString(938646498);
		sql += EscapeSql(codeValue);
		sql += StringResources.GetString(938648130);
		object value;
		// Returns type Integer.
		value = database.ExecuteScalar(sql, true);
		if ((value == null)) {
			return false;
		}
		else if (int.Parse(value.ToString()) == 0) {
			return true;
		}
		else {
			string message = StringResources.GetString(938646519);
			Interaction.MsgBox(message, MsgBoxStyle.OkOnly | MsgBoxStyle.Information, StringResources.GetString(938649030));
			return false;
		}
	}

	private void UpdateControlStates()
	{
		// Disable all acceptable editing controls if there are no records.
		bool rowStatus = true;
		// An empty view disables the whole split container and moves focus to the navigation bar,
		// which stays enabled.
		if (this.recordView.Count == 0) {
			rowStatus = false;
			this.navigationBar.Focus();
		}
		this.splitContainer.Enabled = rowStatus;
		foreach (Control eControl in this.splitContainer.Panel2.Controls) {
			 // The exact-type check skips labels and any subclass of TextBox or ComboBox;
			 // read-only boxes are toggled too.
			 if ((eControl.GetType() == typeof(TextBox)) || (eControl.GetType() == typeof(ComboBox))) {
				eControl.Enabled = rowStatus;
				if (rowStatus) {
					eControl.BackColor = System.Drawing.SystemColors.Window;
				}
				else {
					eControl.BackColor = System.Drawing.SystemColors.Control;
				}
			}
		}
	}

	private void RecordEditorForm_Load(object sender, System.EventArgs e)
	{
		FormLayoutStore layoutStore;
		SettingsStore cregistry;
		string kind = this.recordKind;
		if (string.Compare(kind, StringResources.GetString(938646437), false) == 0) {
			this.Text = StringResources.GetString(938644197);
		}
		else if (string.Compare(kind, StringResources.GetString(938646463), false) == 0) {
			this.Text = StringResources.GetString(938644008);
		}
		else if (string.Compare(kind, StringResources.GetString(938646449), false) == 0) {
			this.Text = StringResources.GetString(938643977);
		}
		// LoadRecords must come before UpdateControlStates below, which reads recordView.Count.
		this.LoadRecords();
		// Restore the window layout.
		layoutStore = new FormLayoutStore();
		layoutStore.RestoreWindowPosition(this);
		layoutStore.RestoreWindowSize(this);
		layoutStore.RestoreWindowState(this);
		// Open the settings file.
		cregistry = new SettingsStore();
		// Get previous settings from the settings file.
		try {
			// The stored distance is read with the current one as default; a missing or unparsable
			// value throws into the empty catch and leaves the designer distance of 203.
			this.splitContainer.SplitterDistance = int.Parse(cregistry.ReadValue(this.Name, StringResources.GetString(938646330), Conversions.ToString(this.splitContainer.SplitterDistance)));
		}
		catch {
		}
		this.splitContainer.Panel2MinSize = 273;
		// Set Enabled property for text boxes.
		this.UpdateControlStates();
		// The IME controller gets both editable text boxes by reference and is detached in
		// RecordEditorForm_FormClosing.
		this.imeController.Attach(ref this.nameTextBox, ref this.detailTextBox);
	}

	private void RecordEditorForm_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
	{
		// Cancel closing if the data in the text boxes is bad.
		DialogAnswer answer;
		// A data error cancels the close and skips the layout, splitter and IME steps below.
		answer = this.navigationBar.PerformAction(ActionKind.Close);
		if (answer == DialogAnswer.DataError) {
			e.Cancel = true;
			return;
		}
		// Save the window layout.
		FormLayoutStore layoutStore;
		layoutStore = new FormLayoutStore();
		layoutStore.SaveWindowPosition(this);
		layoutStore.SaveWindowSize(this);
		layoutStore.SaveWindowState(this);
		// Open the settings file.
		SettingsStore cregistry;
		cregistry = new SettingsStore();
		// Save settings if the window's WindowState is Normal.
		if (WindowState == FormWindowState.Normal) {
			cregistry.WriteValue(this.Name, StringResources.GetString(938646330), Conversions.ToString(this.splitContainer.SplitterDistance));
		}
		this.imeController.Detach();
	}

	private void RecordEditorForm_Resize(object sender, System.EventArgs e)
	{
		// Don't save the widths if the window is being minimized.
		if ((WindowState != System.Windows.Forms.FormWindowState.Minimized)) {
			// Limit panel1 minimum width to panel1's minimum width.
			if (this.splitContainer.SplitterDistance <= this.splitContainer.Panel1MinSize) {
				// With Panel1MinSize 150, a distance of 120 is raised to 150; an equal distance is
				// reassigned unchanged.
				this.splitContainer.SplitterDistance = this.splitContainer.Panel1MinSize;
			}
		}
	}

	/// <summary>
	/// Handles actions raised by the navigation bar. The names and values set first apply to every
	/// action kind, while AddNew also gets the full column set for a new row.
	/// </summary>
	private void NavigationBar_Action(object sender, ActionContext e)
	{
		// Set the editor and time values written with every change.
		e.SetNames(new string[]{StringResources.GetString(938644705), StringResources.GetString(938644515)});
		e.SetValues(new object[]{AppContext.CurrentUser.EditorId, System.Convert.ToDateTime(AppContext.TrimDateTime(System.DateTime.Now))});
		ActionKind action = e.GetSource();
		if (action == ActionKind.AddNew) {
			// Create new record for the incoming kind.
			string[] newFields = new string[]{StringResources.GetString(938646275), StringResources.GetString(938644186), StringResources.GetString(938644705), StringResources.GetString(938644515)};
			// The new row gets this form's kind, the next code from GetNextCode, the current
			// editor and the trimmed current time.
			object[] newValues = new object[]{this.recordKind, this.GetNextCode(), AppContext.CurrentUser.EditorId, System.Convert.ToDateTime(AppContext.TrimDateTime(System.DateTime.Now))};
			e.SetColumnNames(newFields);
			e.SetColumnValues(newValues);
		}
		else if (action == ActionKind.VerifyField) {
			// If the code is already used, then cancel.
			if (!this.IsCodeUnused()) {
				e.SetIsDone(true);
			}
		}
		else if (action == ActionKind.Change) {
			// A pending editor change from the combo box Leave event is written with an explicit
			// Update, then the flag is cleared so it is sent once.
			if (this.editorChanged) {
				this.navigationBar.PerformAction(ActionKind.Update);
				this.editorChanged = false;
			}
		}
	}

	/// <summary>
	/// Receives the action kind and the remaining record count, keeping the enabled state in step
	/// with whether rows remain.
	/// </summary>
	private void NavigationBar_Action(object sender, ItemEventArgs e)
	{
		// Set Enabled property for text boxes.
		this.UpdateControlStates();
		if (e.GetAction() == ActionKind.AddNew) {
			// Put cursor into the first editable box.
			this.nameTextBox.Focus();
		}
		// When no records remain, the master data is reloaded.
		if (e.GetRecordCount() == 0) {
			AppContext.ReloadMasterData();
		}
	}

	/// <summary>
	/// Wired to Leave, not a selection event, so the flag is raised whenever the combo box loses
	/// focus, even if the value did not change.
	/// </summary>
	private void EditorComboBox_Changed(object sender, System.EventArgs e)
	{
		ComboBoxHelper.AutoSelect((ComboBox) sender);
		this.editorChanged = true;
	}

	private static string EscapeSql(string value)
	{
		// Doubles each single quote so the value can sit inside a quoted SQL literal, as in a'b
		// becoming a''b; null stays null.
		return value == null ? null : value.Replace("'", "''");
	}
}
