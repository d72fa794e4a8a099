/*
 * Edits the rows of one table chosen at construction, with a record list on the left, bound fields
 * on the right and a RecordNavigator bar on top that runs add, edit, delete, save and close.
 * Form_Load loads the data, binds the controls to the navigator's DataView, and restores the
 * window layout and splitter position. The navigator raises NavigateRequested before an action,
 * where the form supplies audit and default values or cancels a delete. After the action it raises
 * Navigated, where the form updates which fields are enabled and may reload shared data.
 * FormClosing asks the navigator to close and saves the layout.
 */
#pragma warning disable 108

using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Resources;
using System.Text;
using System.Windows.Forms;

public sealed class DocumentEditorForm : System.Windows.Forms.Form
{
    private System.ComponentModel.IContainer components = null;
    private RecordNavigator navigator;
    private System.Windows.Forms.SplitContainer splitContainer;
    private System.Windows.Forms.ListBox recordListBox;
    private System.Windows.Forms.ComboBox userNameComboBox;
    private System.Windows.Forms.Label userNameLabel;
    private System.Windows.Forms.Label createdLabel;
    private System.Windows.Forms.TextBox createdTextBox;
    private System.Windows.Forms.TextBox passwordTextBox;
    private System.Windows.Forms.TextBox controllerTextBox;
    private System.Windows.Forms.Label passwordLabel;
    private System.Windows.Forms.Label verificationLabel;
    private System.Windows.Forms.Label controllerLabel;
    private System.Windows.Forms.TextBox verificationTextBox;

    /// <summary>
    /// Table the form edits; it is inserted into the SQL text and also picks the window title and
    /// the key column in CanDelete.
    /// </summary>
    private string tableName;
    /// <summary>
    /// Set from the navigator in LoadData and null before it, so UpdateControlStates must not run
    /// before Form_Load has called LoadData.
    /// </summary>
    private System.Data.DataView dataView;
    /// <summary>
    /// Set when the user name text changes; the next Edit request saves first and then clears it.
    /// </summary>
    private bool userNameChanged = false;

    /// <summary>
    /// Attached to the password and verification boxes in Form_Load, and detached on close unless
    /// the close is cancelled.
    /// </summary>
    private ChangeTracker changeTracker = new ChangeTracker();


    /// <summary>
    /// Only stores the table name; the data is loaded later in the Load event, because
    /// InitializeComponent runs before tableName is set.
    /// </summary>
    public DocumentEditorForm(System.String tableName)
    {
        InitializeComponent();

        this.tableName = tableName;
    }

    protected override void Dispose(System.Boolean disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DocumentEditorForm));
        this.splitContainer = new System.Windows.Forms.SplitContainer();
        this.recordListBox = new System.Windows.Forms.ListBox();
        this.userNameComboBox = new System.Windows.Forms.ComboBox();
        this.userNameLabel = new System.Windows.Forms.Label();
        this.createdLabel = new System.Windows.Forms.Label();
        this.createdTextBox = new System.Windows.Forms.TextBox();
        this.passwordTextBox = new System.Windows.Forms.TextBox();
        this.controllerTextBox = new System.Windows.Forms.TextBox();
        this.passwordLabel = new System.Windows.Forms.Label();
        this.verificationLabel = new System.Windows.Forms.Label();
        this.controllerLabel = new System.Windows.Forms.Label();
        this.verificationTextBox = new System.Windows.Forms.TextBox();
        this.navigator = new RecordNavigator();
        this.splitContainer.Panel1.SuspendLayout();
        this.splitContainer.Panel2.SuspendLayout();
        this.splitContainer.SuspendLayout();
        this.SuspendLayout();

        this.splitContainer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.splitContainer.Dock = System.Windows.Forms.DockStyle.Fill;
        this.splitContainer.Location = new System.Drawing.Point(0, 25);
        this.splitContainer.Name = "MasterData";
        this.splitContainer.Panel1.Controls.Add(this.recordListBox);
        this.splitContainer.Panel1MinSize = 150;
        this.splitContainer.Panel2.Controls.Add(this.userNameComboBox);
        this.splitContainer.Panel2.Controls.Add(this.userNameLabel);
        this.splitContainer.Panel2.Controls.Add(this.createdLabel);
        this.splitContainer.Panel2.Controls.Add(this.createdTextBox);
        this.splitContainer.Panel2.Controls.Add(this.passwordTextBox);
        this.splitContainer.Panel2.Controls.Add(this.controllerTextBox);
        this.splitContainer.Panel2.Controls.Add(this.passwordLabel);
        this.splitContainer.Panel2.Controls.Add(this.verificationLabel);
        this.splitContainer.Panel2.Controls.Add(this.controllerLabel);
        this.splitContainer.Panel2.Controls.Add(this.verificationTextBox);
        this.splitContainer.Size = new System.Drawing.Size(592, 398);
        this.splitContainer.SplitterDistance = 203;
        this.splitContainer.SplitterWidth = 1;
        this.splitContainer.TabIndex = 1;
        this.splitContainer.TabStop = false;

        this.recordListBox.Anchor = (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right);
        this.recordListBox.ItemHeight = 12;
        this.recordListBox.Location = new System.Drawing.Point(15, 15);
        this.recordListBox.Name = "lbData";
        this.recordListBox.ScrollAlwaysVisible = true;
        this.recordListBox.Size = new System.Drawing.Size(173, 364);
        this.recordListBox.TabIndex = 0;
        this.recordListBox.TabStop = false;
        this.recordListBox.Tag = "";

        this.userNameComboBox.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right);
        this.userNameComboBox.BackColor = System.Drawing.SystemColors.Window;
        this.userNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple;
        this.userNameComboBox.ForeColor = System.Drawing.SystemColors.WindowText;
        this.userNameComboBox.Location = new System.Drawing.Point(110, 89);
        this.userNameComboBox.Name = "cbUserName";
        this.userNameComboBox.Size = new System.Drawing.Size(260, 20);
        this.userNameComboBox.TabIndex = 7;
        this.userNameComboBox.TabStop = false;

        this.userNameLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.userNameLabel.Location = new System.Drawing.Point(15, 90);
        this.userNameLabel.Name = "lblUserName";
        this.userNameLabel.Size = new System.Drawing.Size(90, 19);
        this.userNameLabel.TabIndex = 6;
        this.userNameLabel.Text = "User Name";
        this.userNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

        this.createdLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.createdLabel.Location = new System.Drawing.Point(15, 115);
        this.createdLabel.Name = "lblCreated";
        this.createdLabel.Size = new System.Drawing.Size(90, 19);
        this.createdLabel.TabIndex = 8;
        this.createdLabel.Text = "Created";
        this.createdLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

        this.createdTextBox.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right);
        this.createdTextBox.BackColor = System.Drawing.SystemColors.Window;
        this.createdTextBox.Location = new System.Drawing.Point(110, 115);
        this.createdTextBox.Name = "tbCreated";
        this.createdTextBox.ReadOnly = true;
        this.createdTextBox.Size = new System.Drawing.Size(261, 19);
        this.createdTextBox.TabIndex = 9;
        this.createdTextBox.TabStop = false;

        this.passwordTextBox.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right);
        this.passwordTextBox.Location = new System.Drawing.Point(110, 40);
        this.passwordTextBox.Name = "tbPassword";
        this.passwordTextBox.Size = new System.Drawing.Size(261, 19);
        this.passwordTextBox.TabIndex = 3;
        this.passwordTextBox.Tag = "";

        this.controllerTextBox.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right);
        this.controllerTextBox.BackColor = System.Drawing.SystemColors.Window;
        this.controllerTextBox.Location = new System.Drawing.Point(110, 15);
        this.controllerTextBox.Name = "tbController";
        this.controllerTextBox.ReadOnly = true;
        this.controllerTextBox.Size = new System.Drawing.Size(261, 19);
        this.controllerTextBox.TabIndex = 1;
        this.controllerTextBox.TabStop = false;
        this.controllerTextBox.Tag = "";

        this.passwordLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.passwordLabel.Location = new System.Drawing.Point(15, 40);
        this.passwordLabel.Name = "lblPassword";
        this.passwordLabel.Size = new System.Drawing.Size(90, 19);
        this.passwordLabel.TabIndex = 2;
        this.passwordLabel.Text = "Password";
        this.passwordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

        this.verificationLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.verificationLabel.Location = new System.Drawing.Point(15, 65);
        this.verificationLabel.Name = "lblVerification";
        this.verificationLabel.Size = new System.Drawing.Size(90, 19);
        this.verificationLabel.TabIndex = 4;
        this.verificationLabel.Text = "Verify";
        this.verificationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

        this.controllerLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.controllerLabel.Location = new System.Drawing.Point(15, 15);
        this.controllerLabel.Name = "lblController";
        this.controllerLabel.Size = new System.Drawing.Size(90, 19);
        this.controllerLabel.TabIndex = 0;
        this.controllerLabel.Text = "Controller ID";
        this.controllerLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

        this.verificationTextBox.Anchor = ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right);
        this.verificationTextBox.Location = new System.Drawing.Point(110, 65);
        this.verificationTextBox.Name = "tbVerification";
        this.verificationTextBox.Size = new System.Drawing.Size(261, 19);
        this.verificationTextBox.TabIndex = 5;
        this.verificationTextBox.Tag = "";

        this.navigator.SetPosition(-1);
        this.navigator.Location = new System.Drawing.Point(0, 0);
        this.navigator.Name = "navigator";
        this.navigator.SetRecordList(null);
        this.navigator.SetCountText(StringResolver.Resolve(-1511822409));
        this.navigator.SetPositionText(StringResolver.Resolve(-1511822409));
        this.navigator.SetBaseFilter(string.Empty);
        this.navigator.SetFilterText(string.Empty);
        this.navigator.Size = new System.Drawing.Size(592, 25);
        this.navigator.SetFilterChecked(false);
        this.navigator.SetSortExpression(string.Empty);
        this.navigator.TabIndex = 0;

        this.navigator.AddNavigateRequestedHandler(new DataEventHandler(Navigator_NavigateRequested));
        this.navigator.AddNavigatedEventHandler(new NavigatedEventHandler(Navigator_Navigated));

        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
        this.ClientSize = new System.Drawing.Size(592, 423);
        this.Controls.Add(this.splitContainer);
        this.Controls.Add(this.navigator);
        this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
        this.KeyPreview = true;
        this.Name = "Master";
        this.ShowInTaskbar = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = "Master";

        this.Load += new System.EventHandler(Form_Load);
        this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(Form_FormClosing);
        this.Resize += new System.EventHandler(Form_Resize);
        this.userNameComboBox.TextChanged += new System.EventHandler(UserNameComboBox_TextChanged);

        splitContainer.Panel1.ResumeLayout(false);
        splitContainer.Panel2.ResumeLayout(false);
        splitContainer.Panel2.PerformLayout();
        splitContainer.ResumeLayout(false);
        this.ResumeLayout(false);
    }

    /// <summary>
    /// Builds the query, binds the navigator, then adds a display column and binds each control to
    /// the navigator's view. EnsureLoaded must come first because the later steps read AppContext
    /// data.
    /// </summary>
    private void LoadData()
    {
        AppContext.EnsureLoaded();

        string sql = "SELECT A.DATAROW_ID, A.CONTROLLER_ID, A.PASSWORD,";
        sql = sql + " A.VERIFY, A.USERNAME,";
        sql = sql + " A.CREATED, A.EDITED";
        sql = sql + " FROM " + tableName + " AS A";
        sql = sql + " ORDER BY A.CONTROLLER_ID;";
        // These column names go to Bind along with the query.
        string[] checkColumns = AppContext.GetFieldNames(tableName, StringResolver.Resolve(-1511818599));

        navigator.Bind(AppContext.Container, AppContext.ConnectionString, tableName, checkColumns, sql);
        // The view is only available after Bind, so this call has to come after it.
        this.dataView = navigator.GetDataView();

        // LIST_TEXT joins user name, formatted creation time and edit marker, and a part becomes
        // empty when its column is null. The navigator uses it as its base filter.
        System.Data.DataColumn listColumn = new System.Data.DataColumn();
        listColumn.ColumnName = "LIST_TEXT";
        listColumn.DataType = typeof(string);
        string expression = "";
        expression = expression + "IIF(ISNULL([USERNAME]), '', [USERNAME] & '; ') &";
        expression = expression + "IIF(ISNULL([CREATED]), '', FORMAT([CREATED],'yyyy-MM-dd h:mm:ss')) &";
        expression = expression + "IIF(ISNULL([EDITED]), '', ' (' & [EDITED] & ')')";
        listColumn.Expression = expression;
       
        // The column is added to the underlying table, so every view of that table shows it.
        this.dataView.Table.Columns.Add(listColumn);

        // Empty-string defaults stop new rows from carrying DBNull into the bound text boxes.
        this.dataView.Table.Columns["CONTROLLER_ID"].DefaultValue = "";
        this.dataView.Table.Columns["PASSWORD"].DefaultValue = "";
        this.dataView.Table.Columns["VERIFY"].DefaultValue = "";
        this.dataView.Table.Columns["USERNAME"].DefaultValue = "";

        this.navigator.SetBaseFilter("LIST_TEXT");
        this.navigator.SetSortExpression("DataRow_ID");
        this.navigator.SetRecordList(this.recordListBox);
        this.recordListBox.DataSource = this.dataView;
        this.recordListBox.DisplayMember = "CONTROLLER_ID";
        this.controllerTextBox.DataBindings.Add("Text", this.dataView, "CONTROLLER_ID");
        this.passwordTextBox.DataBindings.Add("Text", this.dataView, "PASSWORD");
        this.verificationTextBox.DataBindings.Add("Text", this.dataView, "VERIFY");
        this.createdTextBox.DataBindings.Add("Text", this.dataView, "CREATED");
        this.userNameComboBox.DataBindings.Add("Text", this.dataView, "USERNAME");
        // The combo box lists controller ids from the shared USER table, and its Text is bound to
        // USERNAME, so the id that is picked or typed is written to the current row.
        System.Data.DataViewManager viewManager = new System.Data.DataViewManager(AppContext.MasterData);
        this.userNameComboBox.DataSource = viewManager.CreateDataView(AppContext.MasterData.Tables["USER"]);
        this.userNameComboBox.ValueMember = "CONTROLLER_ID";
        this.userNameComboBox.DisplayMember = "CONTROLLER_ID";

    }

    /// <summary>
    /// Returns one more than the largest numeric CONTROLLER_ID, as a 15-digit zero-padded string.
    /// An empty table (DBNull) or a maximum below 1 gives 1. For example, a maximum of 41 returns
    /// "000000000000042". A maximum above Int32.MaxValue makes Convert.ToInt32 throw.
    /// </summary>
    private System.String GetNextControllerId()
    {
        DbSession session = new DbSession(AppContext.Container, AppContext.ConnectionString);
        int firstId = 1;
        int maxId, nextId;
        string sql = "SELECT CONVERT(MAX(A.CONTROLLER_ID), 'System.Int64')";
        sql = sql + StringResolver.Resolve(-1511820194);
        sql = sql + " FROM " + tableName + " AS A;";

        object result = session.ExecuteScalar(sql, true);
        if (result == System.DBNull.Value)
        {
            nextId = firstId;
        }
        else
        {
            maxId = System.Convert.ToInt32(result);
            if (maxId < firstId)
            {
                nextId = firstId;
            }
            else
            {
                nextId = maxId + 1;
            }
        }
        return nextId.ToString("000000000000000");
    }

    /// <summary>
    /// Returns true only when a row is selected and no USERROLE rows reference its CONTROLLER_ID
    /// through the key column. When references exist, it shows a message and returns false.
    /// </summary>
    private System.Boolean CanDelete()
    {
        DbSession session = new DbSession(AppContext.Container, AppContext.ConnectionString);
        System.Data.DataRowView row = navigator.GetCurrentRow();
        if (row == null)
        {
            return false;
        }

        string keyColumn = string.Empty;
        string controllerId, sql;
        // For a table name other than these three, keyColumn stays empty.
        if (tableName == "USER")
        {
            keyColumn = "CONTROLLER_ID";
        }
        else if (tableName == "UNIT") { keyColumn = "UNIT_ID"; }
        else if (tableName == "COUNTRY") { keyColumn = "COUNTRY_ID"; }
        controllerId = row["CONTROLLER_ID"].ToString();
        string[] parts = new string[5];
        parts[0] = "SELECT COUNT(*) FROM USERROLE AS A WHERE A.";
        parts[1] = keyColumn;
        parts[2] = " = '";
        // Doubling the quotes keeps the id inside the SQL literal, so O'B becomes O''B.
        parts[3] = controllerId.Replace("'", "''");
        parts[4] = "';";
        sql = string.Concat(parts);
        // A null result means the count could not be read, and deletion is refused.
        object result = session.ExecuteScalar(sql, true);
        if (result == null)
        {
            return false;
        }
        if (int.Parse(result.ToString()) == 0)
        {
            return true;
        }
        System.Windows.Forms.MessageBox.Show("The controller has roles assigned and cant be deleted", "Controller", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        return false;
    }

    /// <summary>
    /// With no rows, it disables the split container and greys out its text boxes and combo boxes.
    /// Otherwise it re-enables them with the window background colour.
    /// </summary>
    private void UpdateControlStates()
    {
        bool enabled = true;
        if (dataView.Count == 0)
        {
            enabled = false;
            navigator.Focus();
        }
        splitContainer.Enabled = enabled;
        foreach (System.Windows.Forms.Control control in splitContainer.Panel2.Controls)
        {
            // These are exact type checks, so subclasses of TextBox or ComboBox are left
            // unchanged.
            if ((control.GetType() == typeof(System.Windows.Forms.TextBox))
                || (control.GetType() == typeof(System.Windows.Forms.ComboBox)))
            {
                control.Enabled = enabled;
                if (enabled)
                {
                    control.BackColor = System.Drawing.SystemColors.Window;
                }
                else
                {
                    control.BackColor = System.Drawing.SystemColors.Control;
                }
            }
        }
    }

    /// <summary>
    /// Sets the title, loads the data, restores position and size, then the splitter distance.
    /// Panel2MinSize is set only after the restore.
    /// </summary>
    private void Form_Load(System.Object sender, System.EventArgs e)
    {
        if (tableName == "USER")
        {
            this.Text = "Users";
        }
        else if (tableName == "UNIT")
        {
            this.Text = "Units";
        }
        else if (tableName == "COUNTRY")
        {
            this.Text = "Countrys";
        }
        LoadData();

        WindowLayoutStore layoutStore = new WindowLayoutStore();
        layoutStore.RestoreWindowPosition(this);
        layoutStore.RestoreWindowSize(this);

        SettingsStore settings = new SettingsStore();
        try
        {
            // If the stored value is missing or does not parse, the catch keeps the designer
            // distance.
            this.splitContainer.SplitterDistance = System.Int32.Parse(settings.ReadValue(this.Name, "SplitterDistance", this.splitContainer.SplitterDistance.ToString()));
        }
        catch { ; }

        splitContainer.Panel2MinSize = 273;
        UpdateControlStates();
        // Attached after LoadData, once the boxes are bound.
        this.changeTracker.Attach(ref passwordTextBox, ref verificationTextBox);
    }

    private void Form_FormClosing(System.Object sender, System.Windows.Forms.FormClosingEventArgs e)
    {
        // A Cancel result from the navigator keeps the form open.
        ActionOutcome outcome = this.navigator.PerformAction(NavigationAction.Close);
        if (outcome == ActionOutcome.Cancel)
        {
            e.Cancel = true;
        }

        // Layout is saved even when the close was cancelled.
        WindowLayoutStore layoutStore = new WindowLayoutStore();
        layoutStore.SaveWindowPosition(this);
        layoutStore.SaveWindowSize(this);

        SettingsStore settings = new SettingsStore();
        // The splitter is only saved in Normal state, so a maximized or minimized distance is not
        // stored.
        if (this.WindowState == System.Windows.Forms.FormWindowState.Normal)
        {
            settings.WriteValue(this.Name, "SplitterDistance", this.splitContainer.SplitterDistance.ToString());
        }
        // A cancelled close keeps the form open, so the change tracker stays attached.
        if (!e.Cancel)
        {
            this.changeTracker.Detach();
        }
    }

    private void Form_Resize(System.Object sender, System.EventArgs e)
    {
        if (this.WindowState != System.Windows.Forms.FormWindowState.Minimized)
        {
            // Keeps the left panel at least Panel1MinSize wide after a resize that is not a
            // minimize.
            if (this.splitContainer.SplitterDistance <= this.splitContainer.Panel1MinSize)
            {
                this.splitContainer.SplitterDistance = this.splitContainer.Panel1MinSize;
            }
        }
    }

    /// <summary>
    /// Sets audit columns USERNAME and CREATED for every action, with the current editor id and
    /// normalized current time. It then adds action-specific handling: defaults for Add, a
    /// reference check for Delete and a pending save for Edit.
    /// </summary>
    private void Navigator_NavigateRequested(System.Object sender, DataEventArgs e)
    {
        string[] defaultColumns;
        object[] defaultValues;

        string[] auditColumns = new string[2];
        auditColumns[0] = "USERNAME";
        auditColumns[1] = "CREATED";
        e.SetAuditColumns(auditColumns);

        object[] auditValues = new object[2];
        auditValues[0] = AppContext.CurrentUser.EditorId;
        auditValues[1] = Convert.ToDateTime(AppContext.NormalizeDateTime(System.DateTime.Now));
        e.SetAuditValues(auditValues);

        switch (e.GetAction())
        {
            // A new row gets defaults, including a fresh id from GetNextControllerId and the same
            // editor and time values as the audit columns.
            case NavigationAction.Add:
                defaultColumns = new string[4];
                defaultColumns[0] = "CONTROLLER_ID";
                defaultColumns[1] = "CONTROLLER_ID";
                defaultColumns[2] = "USERNAME";
                defaultColumns[3] = "CREATED";

                defaultValues = new object[4];
                defaultValues[0] = this.tableName;
                defaultValues[1] = this.GetNextControllerId();
                defaultValues[2] = AppContext.CurrentUser.EditorId;
                defaultValues[3] = Convert.ToDateTime(AppContext.NormalizeDateTime(System.DateTime.Now));
                e.SetDefaultColumns(defaultColumns);
                e.SetDefaultValues(defaultValues);
                break;
            case NavigationAction.Delete:
                // Setting Cancel stops the navigator from deleting a row that is still referenced.
                if (!this.CanDelete())
                {
                    e.SetCancel(true);
                }
                break;
            case NavigationAction.Edit:
                if (this.userNameChanged)
                {
                    // A pending user name change is saved before editing continues.
                    this.navigator.PerformAction(NavigationAction.Save);
                    this.userNameChanged = false;
                }
                break;
        }
    }

    private void Navigator_Navigated(System.Object sender, NavigatedEventArgs e)
    {
        // Runs after every action, so deleting the last row disables the fields.
        this.UpdateControlStates();
        NavigationAction action = e.GetAction();
        if (action == NavigationAction.Add)
        {
            this.passwordTextBox.Focus();
        }
        // A Changed result reloads shared master data so other forms see the change.
        if (e.GetResult() == ChangeState.Changed)
        {
            AppContext.ReloadData();
        }
    }

    private void UserNameComboBox_TextChanged(System.Object sender, System.EventArgs e)
    {
        // AutoSelect runs before the flag is set, and the next Edit request saves the change.
        ComboBoxHelper.AutoSelect(((System.Windows.Forms.ComboBox)sender));
        this.userNameChanged = true;
    }

}
