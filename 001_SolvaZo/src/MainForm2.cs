/*
 * Main MDI window that keeps one application database at a time for one of four types (SQLite, SQL
 * Server, SQL Server Compact or Jet) and lets the user open, create, compact and seed it, install
 * a postal database, and open child list, editor and detail windows. The chosen type and the SQL
 * Server connection strings live in AppContext.Settings and are saved through
 * AppContext.SettingsStore. The open database is AppContext.ConnectionString, while
 * AppContext.Provider and AppContext.PostalConnectionString are derived from the type by
 * SetCurrentDatabase. Nearly every menu handler first asks MdiWindowHelper.CloseChildren to close
 * the child windows and stops if that fails, then runs its action and refreshes menu states with
 * UpdateControls and the status text with UpdateStatus. MainForm2_Load must run first, because it
 * builds the type-name array that UpdateStatus and the type dialog index into.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

using Telsano.Data;
using SolvaZo;

/// <summary>
/// Sealed MDI container whose only state of its own is the type-name list and the selected index;
/// everything else is read and written through the static AppContext.
/// </summary>
public sealed class MainForm2 : System.Windows.Forms.Form
{
    /// <summary>
    /// InitializeComponent never assigns this container, so it stays null unless something else
    /// sets it; Dispose checks for that before disposing it.
    /// </summary>
    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.MenuStrip menuStrip;
    private System.Windows.Forms.ToolStripMenuItem fileMenuItem;
    private System.Windows.Forms.ToolStripMenuItem exitMenuItem;
    private System.Windows.Forms.ToolStripMenuItem helpMenuItem;
    private System.Windows.Forms.ToolStripMenuItem manualMenuItem;
    private System.Windows.Forms.ToolStripMenuItem websiteMenuItem;
    private System.Windows.Forms.ToolStripMenuItem aboutMenuItem;
    private System.Windows.Forms.ToolStripMenuItem openMenuItem;
    private System.Windows.Forms.ToolStripMenuItem closeMenuItem;
    private System.Windows.Forms.ToolStripSeparator fileSeparator1;
    private System.Windows.Forms.ToolStripMenuItem createMenuItem;
    private System.Windows.Forms.ToolStripMenuItem maintainMenuItem;
    private System.Windows.Forms.ToolStripSeparator fileSeparator2;
    private System.Windows.Forms.ToolStripMenuItem installPostalMenuItem;
    private System.Windows.Forms.ToolStripSeparator fileSeparator3;
    private System.Windows.Forms.ToolStripMenuItem listMenuItem;
    private System.Windows.Forms.ToolStripMenuItem mainListMenuItem;
    private System.Windows.Forms.ToolStripSeparator listSeparator;
    private System.Windows.Forms.ToolStripMenuItem recordEditor1MenuItem;
    private System.Windows.Forms.ToolStripMenuItem recordEditor2MenuItem;
    private System.Windows.Forms.ToolStripMenuItem recordEditor3MenuItem;
    private System.Windows.Forms.ToolStripMenuItem detailMenuItem;
    private System.Windows.Forms.ToolStripMenuItem filteredListMenuItem;
    private System.Windows.Forms.ToolStripMenuItem detail1MenuItem;
    private System.Windows.Forms.ToolStripMenuItem detail2MenuItem;
    private System.Windows.Forms.ToolStripMenuItem detail3MenuItem;
    private System.Windows.Forms.ToolStripMenuItem settingsMenuItem;
    private System.Windows.Forms.ToolStripMenuItem searchMenuItem;
    private System.Windows.Forms.ToolStripMenuItem secretMenuItem;
    private System.Windows.Forms.ToolStrip toolStrip;
    private System.Windows.Forms.ToolStripButton openToolButton;
    private System.Windows.Forms.ToolStripButton listToolButton;
    private System.Windows.Forms.ToolStripButton manualToolButton;
    private System.Windows.Forms.StatusStrip statusStrip;
    private System.Windows.Forms.ToolStripStatusLabel statusLabel;
    private System.Windows.Forms.ToolStripSeparator detailSeparator;
    private System.Windows.Forms.ToolStripMenuItem databaseTypeMenuItem;
    private System.Windows.Forms.ToolStripMenuItem appConnectionMenuItem;
    private System.Windows.Forms.ToolStripMenuItem postalConnectionMenuItem;
    private System.Windows.Forms.ToolStripSeparator settingsSeparator;
    private System.Windows.Forms.ToolStripMenuItem systemConnectionMenuItem;

    /// <summary>
    /// Display names for the type dialog and the status bar, built in Load. There are four entries
    /// on x86 and three otherwise, and positions 0 to 3 stand for SQLite, SQL Server, SQL Server
    /// Compact and Jet, as SelectDatabaseType and UpdateStatus map them. The field is null until
    /// Load runs.
    /// </summary>
    private string[] databaseTypeNames;
    /// <summary>
    /// Position in databaseTypeNames of the current type. Load sets it from the saved type, and
    /// SelectDatabaseType updates it when the user picks another entry.
    /// </summary>
    private int databaseTypeIndex = 0;

    /// <summary>
    /// Only builds the controls. Settings, the type list and the initial database state are set up
    /// later in MainForm2_Load, and UpdateStatus and SelectDatabaseType depend on the array built
    /// there.
    /// </summary>
    public MainForm2()
    {
        InitializeComponent();
    }

    /// <summary>
    /// The component container is disposed only on an explicit dispose; the base call then disposes
    /// the form and the controls it holds.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    /// <summary>
    /// Builds the menu, tool and status strips and wires every Click handler, plus Load and
    /// FormClosing, between SuspendLayout and ResumeLayout so layout is worked out once at the end.
    /// The form is an MDI container with AutoScaleMode None, so all sizes are fixed pixels.
    /// listToolButton starts hidden and UpdateControls shows it only while a database is open.
    /// Every name, caption, tooltip and resource key comes from StringResources.DecodeString.
    /// </summary>
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm2));

        menuStrip = new System.Windows.Forms.MenuStrip();
        fileMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        openMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        closeMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        fileSeparator1 = new System.Windows.Forms.ToolStripSeparator();
        createMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        maintainMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        fileSeparator2 = new System.Windows.Forms.ToolStripSeparator();
        installPostalMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        fileSeparator3 = new System.Windows.Forms.ToolStripSeparator();
        exitMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        listMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        mainListMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        listSeparator = new System.Windows.Forms.ToolStripSeparator();
        recordEditor1MenuItem = new System.Windows.Forms.ToolStripMenuItem();
        recordEditor2MenuItem = new System.Windows.Forms.ToolStripMenuItem();
        recordEditor3MenuItem = new System.Windows.Forms.ToolStripMenuItem();
        detailMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        filteredListMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        detailSeparator = new System.Windows.Forms.ToolStripSeparator();
        detail1MenuItem = new System.Windows.Forms.ToolStripMenuItem();
        detail2MenuItem = new System.Windows.Forms.ToolStripMenuItem();
        detail3MenuItem = new System.Windows.Forms.ToolStripMenuItem();
        settingsMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        databaseTypeMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        systemConnectionMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        appConnectionMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        postalConnectionMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        settingsSeparator = new System.Windows.Forms.ToolStripSeparator();
        searchMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        secretMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        helpMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        manualMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        websiteMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        aboutMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        toolStrip = new System.Windows.Forms.ToolStrip();
        openToolButton = new System.Windows.Forms.ToolStripButton();
        listToolButton = new System.Windows.Forms.ToolStripButton();
        manualToolButton = new System.Windows.Forms.ToolStripButton();
        statusStrip = new System.Windows.Forms.StatusStrip();
        statusLabel = new System.Windows.Forms.ToolStripStatusLabel();
        menuStrip.SuspendLayout();
        toolStrip.SuspendLayout();
        statusStrip.SuspendLayout();
        this.SuspendLayout();

        // Menu Strip
        // 
        menuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        fileMenuItem,
        listMenuItem,
        detailMenuItem,
        settingsMenuItem,
        helpMenuItem});
        menuStrip.Location = new System.Drawing.Point(0, 0);
        menuStrip.Name = StringResources.DecodeString(938665572);
        menuStrip.Size = new System.Drawing.Size(1184, 26);
        menuStrip.TabIndex = 0;
        menuStrip.Text = StringResources.DecodeString(938665572);
        fileMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        openMenuItem,
        closeMenuItem,
        fileSeparator1,
        createMenuItem,
        maintainMenuItem,
        fileSeparator2,
        installPostalMenuItem,
        fileSeparator3,
        exitMenuItem});
        fileMenuItem.Name = StringResources.DecodeString(938665591);
        fileMenuItem.Size = new System.Drawing.Size(85, 22);
        fileMenuItem.Text = StringResources.DecodeString(938665540);
        openMenuItem.Name = StringResources.DecodeString(938665389);
        openMenuItem.Size = new System.Drawing.Size(250, 22);
        openMenuItem.Text = StringResources.DecodeString(938665401);
        openMenuItem.Click += new System.EventHandler(this.openMenuItem_Click);
        closeMenuItem.Name = StringResources.DecodeString(938665350);
        closeMenuItem.Size = new System.Drawing.Size(250, 22);
        closeMenuItem.Text = StringResources.DecodeString(938665453);
        closeMenuItem.Click += new System.EventHandler(this.closeMenuItem_Click);
        fileSeparator1.Name = StringResources.DecodeString(938665460);
        fileSeparator1.Size = new System.Drawing.Size(247, 6);
        createMenuItem.Name = StringResources.DecodeString(938665408);
        createMenuItem.Size = new System.Drawing.Size(250, 22);
        createMenuItem.Text = StringResources.DecodeString(938665263);
        createMenuItem.Click += new System.EventHandler(this.createMenuItem_Click);
        maintainMenuItem.Name = StringResources.DecodeString(938665230);
        maintainMenuItem.Size = new System.Drawing.Size(250, 22);
        maintainMenuItem.Text = StringResources.DecodeString(938665237);
        maintainMenuItem.Click += new System.EventHandler(this.maintainMenuItem_Click);
        fileSeparator2.Name = StringResources.DecodeString(938665334);
        fileSeparator2.Size = new System.Drawing.Size(247, 6);
        installPostalMenuItem.Name = StringResources.DecodeString(938665282);
        installPostalMenuItem.Size = new System.Drawing.Size(250, 22);
        installPostalMenuItem.Text = StringResources.DecodeString(938665124);
        installPostalMenuItem.Click += new System.EventHandler(this.installPostalMenuItem_Click);
        fileSeparator3.Name = StringResources.DecodeString(938665119);
        fileSeparator3.Size = new System.Drawing.Size(247, 6);
        exitMenuItem.Name = StringResources.DecodeString(938665195);
        exitMenuItem.Size = new System.Drawing.Size(250, 22);
        exitMenuItem.Text = StringResources.DecodeString(938665204);
        exitMenuItem.Click += new System.EventHandler(this.exitMenuItem_Click);
        listMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        mainListMenuItem,
        listSeparator,
        recordEditor1MenuItem,
        recordEditor2MenuItem,
        recordEditor3MenuItem});
        listMenuItem.Name = StringResources.DecodeString(938665153);
        listMenuItem.Size = new System.Drawing.Size(61, 22);
        listMenuItem.Text = StringResources.DecodeString(938665174);
        mainListMenuItem.Name = StringResources.DecodeString(938664995);
        mainListMenuItem.Size = new System.Drawing.Size(160, 22);
        mainListMenuItem.Text = StringResources.DecodeString(938664973);
        mainListMenuItem.Click += new System.EventHandler(this.mainListMenuItem_Click);
        listSeparator.Name = StringResources.DecodeString(938664980);
        listSeparator.Size = new System.Drawing.Size(157, 6);
        recordEditor1MenuItem.Name = StringResources.DecodeString(938665056);
        recordEditor1MenuItem.Size = new System.Drawing.Size(160, 22);
        recordEditor1MenuItem.Text = StringResources.DecodeString(938665037);
        recordEditor1MenuItem.Click += new System.EventHandler(this.recordEditor1MenuItem_Click);
        recordEditor2MenuItem.Name = StringResources.DecodeString(938665046);
        recordEditor2MenuItem.Size = new System.Drawing.Size(160, 22);
        recordEditor2MenuItem.Text = StringResources.DecodeString(938666915);
        recordEditor2MenuItem.Click += new System.EventHandler(this.recordEditor2MenuItem_Click);
        recordEditor3MenuItem.Name = StringResources.DecodeString(938666884);
        recordEditor3MenuItem.Size = new System.Drawing.Size(160, 22);
        recordEditor3MenuItem.Text = StringResources.DecodeString(938666897);
        recordEditor3MenuItem.Click += new System.EventHandler(this.recordEditor3MenuItem_Click);
        detailMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        filteredListMenuItem,
        detailSeparator,
        detail1MenuItem,
        detail2MenuItem,
        detail3MenuItem});
        detailMenuItem.Name = StringResources.DecodeString(938667002);
        detailMenuItem.Size = new System.Drawing.Size(97, 22);
        detailMenuItem.Text = StringResources.DecodeString(938666948);
        filteredListMenuItem.Name = StringResources.DecodeString(938647403);
        filteredListMenuItem.Size = new System.Drawing.Size(177, 22);
        filteredListMenuItem.Text = StringResources.DecodeString(938647415);
        filteredListMenuItem.Click += new System.EventHandler(this.filteredListMenuItem_Click);
        detailSeparator.Name = StringResources.DecodeString(938666799);
        detailSeparator.Size = new System.Drawing.Size(174, 6);
        detail1MenuItem.Name = StringResources.DecodeString(938647386);
        detail1MenuItem.Size = new System.Drawing.Size(177, 22);
        detail1MenuItem.Text = StringResources.DecodeString(938647206);
        detail1MenuItem.Click += new System.EventHandler(this.detail1MenuItem_Click);
        detail2MenuItem.Name = StringResources.DecodeString(938647179);
        detail2MenuItem.Size = new System.Drawing.Size(177, 22);
        detail2MenuItem.Text = StringResources.DecodeString(938647191);
        detail2MenuItem.Click += new System.EventHandler(this.detail2MenuItem_Click);
        detail3MenuItem.Name = StringResources.DecodeString(938647288);
        detail3MenuItem.Size = new System.Drawing.Size(177, 22);
        detail3MenuItem.Text = StringResources.DecodeString(938647236);
        detail3MenuItem.Click += new System.EventHandler(this.detail3MenuItem_Click);
        settingsMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        databaseTypeMenuItem,
        systemConnectionMenuItem,
        appConnectionMenuItem,
        postalConnectionMenuItem,
        settingsSeparator,
        searchMenuItem,
        secretMenuItem});
        settingsMenuItem.Name = StringResources.DecodeString(938666804);
        settingsMenuItem.Size = new System.Drawing.Size(62, 22);
        settingsMenuItem.Text = StringResources.DecodeString(938666756);
        databaseTypeMenuItem.Name = StringResources.DecodeString(938666769);
        databaseTypeMenuItem.Size = new System.Drawing.Size(334, 22);
        databaseTypeMenuItem.Text = StringResources.DecodeString(938666869);
        databaseTypeMenuItem.Click += new System.EventHandler(this.databaseTypeMenuItem_Click);
        systemConnectionMenuItem.Name = StringResources.DecodeString(938666836);
        systemConnectionMenuItem.Size = new System.Drawing.Size(334, 22);
        systemConnectionMenuItem.Text = StringResources.DecodeString(938666673);
        systemConnectionMenuItem.Click += new System.EventHandler(this.systemConnectionMenuItem_Click);
        appConnectionMenuItem.Name = StringResources.DecodeString(938666726);
        appConnectionMenuItem.Size = new System.Drawing.Size(334, 22);
        appConnectionMenuItem.Text = StringResources.DecodeString(938666691);
        appConnectionMenuItem.Click += new System.EventHandler(this.appConnectionMenuItem_Click);
        postalConnectionMenuItem.Name = StringResources.DecodeString(938666504);
        postalConnectionMenuItem.Size = new System.Drawing.Size(334, 22);
        postalConnectionMenuItem.Text = StringResources.DecodeString(938666599);
        postalConnectionMenuItem.Click += new System.EventHandler(this.postalConnectionMenuItem_Click);
        settingsSeparator.Name = StringResources.DecodeString(938666584);
        settingsSeparator.Size = new System.Drawing.Size(331, 6);
        searchMenuItem.Name = StringResources.DecodeString(938666407);
        searchMenuItem.Size = new System.Drawing.Size(334, 22);
        searchMenuItem.Text = StringResources.DecodeString(938666381);
        searchMenuItem.Click += new System.EventHandler(this.searchMenuItem_Click);
        secretMenuItem.Name = StringResources.DecodeString(938666392);
        secretMenuItem.Size = new System.Drawing.Size(334, 22);
        secretMenuItem.Text = StringResources.DecodeString(938666464);
        secretMenuItem.Click += new System.EventHandler(this.secretMenuItem_Click);
        helpMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        manualMenuItem,
        websiteMenuItem,
        aboutMenuItem});
        helpMenuItem.Name = StringResources.DecodeString(938666443);
        helpMenuItem.Size = new System.Drawing.Size(75, 22);
        helpMenuItem.Text = StringResources.DecodeString(938666456);
        manualMenuItem.Name = StringResources.DecodeString(938666279);
        manualMenuItem.Size = new System.Drawing.Size(178, 22);
        manualMenuItem.Text = StringResources.DecodeString(938666290);
        manualMenuItem.Click += new System.EventHandler(this.manualMenuItem_Click);
        websiteMenuItem.Name = StringResources.DecodeString(938666269);
        websiteMenuItem.Size = new System.Drawing.Size(178, 22);
        websiteMenuItem.Text = StringResources.DecodeString(938666347);
        websiteMenuItem.Click += new System.EventHandler(this.websiteMenuItem_Click);
        aboutMenuItem.Name = StringResources.DecodeString(938666358);
        aboutMenuItem.Size = new System.Drawing.Size(178, 22);
        aboutMenuItem.Text = StringResources.DecodeString(938666306);
        aboutMenuItem.Click += new System.EventHandler(this.aboutMenuItem_Click);

        // Tool Strip
        // 
        toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
        toolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        openToolButton,
        listToolButton,
        manualToolButton});
        toolStrip.Location = new System.Drawing.Point(0, 26);
        toolStrip.Name = StringResources.DecodeString(938650409);
        toolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
        toolStrip.Size = new System.Drawing.Size(1184, 25);
        toolStrip.TabIndex = 1;
        toolStrip.Text = StringResources.DecodeString(938650409);
        openToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        openToolButton.Image = ((System.Drawing.Image)(resources.GetObject(StringResources.DecodeString(938666145))));
        openToolButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        openToolButton.Margin = new System.Windows.Forms.Padding(2, 1, 0, 2);
        openToolButton.Name = StringResources.DecodeString(938666112);
        openToolButton.Size = new System.Drawing.Size(23, 22);
        openToolButton.ToolTipText = StringResources.DecodeString(938643328);
        openToolButton.Click += new System.EventHandler(this.openToolButton_Click);
        listToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        listToolButton.Image = ((System.Drawing.Image)(resources.GetObject(StringResources.DecodeString(938666213))));
        listToolButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        listToolButton.Name = StringResources.DecodeString(938666186);
        listToolButton.Size = new System.Drawing.Size(23, 22);
        listToolButton.ToolTipText = StringResources.DecodeString(938647154);
        listToolButton.Visible = false;
        listToolButton.Click += new System.EventHandler(this.listToolButton_Click);
        manualToolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        manualToolButton.Image = ((System.Drawing.Image)(resources.GetObject(StringResources.DecodeString(938666029))));
        manualToolButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        manualToolButton.Name = StringResources.DecodeString(938665997);
        manualToolButton.Size = new System.Drawing.Size(23, 22);
        manualToolButton.ToolTipText = StringResources.DecodeString(938666007);
        manualToolButton.Click += new System.EventHandler(this.manualToolButton_Click);

        // Status Strip
        // 
        statusStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        statusLabel});
        statusStrip.Location = new System.Drawing.Point(0, 739);
        statusStrip.Name = StringResources.DecodeString(938666090);
        statusStrip.Size = new System.Drawing.Size(1184, 23);
        statusStrip.TabIndex = 2;
        statusStrip.Text = StringResources.DecodeString(938666090);
        statusLabel.Margin = new System.Windows.Forms.Padding(5, 3, 0, 2);
        statusLabel.Name = StringResources.DecodeString(938666103);
        statusLabel.Size = new System.Drawing.Size(48, 18);
        statusLabel.Text = StringResources.DecodeString(938650958);

        // Design
        // 
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
        ClientSize = new System.Drawing.Size(1184, 762);
        this.Controls.Add(this.statusStrip);
        this.Controls.Add(this.toolStrip);
        this.Controls.Add(this.menuStrip);
        Icon = ((System.Drawing.Icon)(resources.GetObject(StringResources.DecodeString(938645233))));
        IsMdiContainer = true;
        MainMenuStrip = this.menuStrip;
        this.Name = StringResources.DecodeString(938666077);
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = StringResources.DecodeString(938648489);
        this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm2_FormClosing);
        this.Load += new System.EventHandler(this.MainForm2_Load);
        menuStrip.ResumeLayout(false);
        menuStrip.PerformLayout();
        toolStrip.ResumeLayout(false);
        toolStrip.PerformLayout();
        statusStrip.ResumeLayout(false);
        statusStrip.PerformLayout();
        this.ResumeLayout(false);
        this.PerformLayout();
    }

    /// <summary>
    /// Asks which database to open: a file dialog for the three file-based types, or the
    /// application connection dialog for SQL Server. It checks the database with
    /// IsApplicationDatabase, then lets the user pick an editor and an edit mode before making the
    /// database current. It returns false on any cancel or failed check, and
    /// AppContext.ConnectionString is then left as it was. Exceptions from the helper calls are not
    /// caught here; they reach openMenuItem_Click.
    /// </summary>
    private bool OpenDatabase()
    {
        string connectionString = string.Empty;
        string path;

        // The switch covers the four types. For any other value connectionString stays empty and
        // is passed to IsApplicationDatabase as it is.
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
                // The code treats an empty path as a cancelled dialog and returns before any
                // cursor change or database access.
                path = FileDialogs.OpenFile(StringResources.DecodeString(938666066), string.Empty, string.Empty, StringResources.DecodeString(938667961));
                if (path == string.Empty) return false;
                // SQLite and SQL Server Compact use the same prefix fragment, and SQLite and Jet
                // the same suffix. SetCurrentDatabase builds the postal connection strings from
                // the same pairs, so a change to one of these formats belongs in both methods.
                connectionString = StringResources.DecodeString(938668002) + path + StringResources.DecodeString(938648130);
                break;
            case AwDatabaseType.SqlServer:
                // With allowEdit true the user can change the stored application string. The
                // dialog method saves it to the settings on OK, and the next line reads it back
                // from there.
                if (!EditAppConnection(true)) return false;
                connectionString = AppContext.Settings.AppDatabaseConnectionStringSql;
                break;
            case AwDatabaseType.SqlServerCompact:
                path = FileDialogs.OpenFile(StringResources.DecodeString(938666066), string.Empty, string.Empty, StringResources.DecodeString(938667982));
                if (path == string.Empty) return false;
                connectionString = StringResources.DecodeString(938668002) + path + StringResources.DecodeString(938667839);
                break;
            case AwDatabaseType.JetDatabase:
                path = FileDialogs.OpenFile(StringResources.DecodeString(938666066), string.Empty, string.Empty, StringResources.DecodeString(938667784));
                if (path == string.Empty) return false;
                connectionString = StringResources.DecodeString(938667897) + path + StringResources.DecodeString(938648130);
                break;
        }

        // Repaints the form once the dialog has closed, before the wait cursor and the database
        // checks.
        this.Update();
        Cursor.Current = Cursors.WaitCursor;
        AppContext.LastMessage = string.Empty;

        // The check runs before anything else reads the chosen database. A database whose first
        // info row does not hold this product name and database version is refused with a message.
        if (!IsApplicationDatabase(connectionString))
        {
            string text = StringResources.DecodeString(938667687);
            System.Windows.Forms.MessageBox.Show(text, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            return false;
        }

        // AppContext.Provider must already match the selected type. SetCurrentDatabase sets it
        // from the type during Load and whenever the type changes.
        DatabaseHelper helper = new DatabaseHelper(AppContext.Provider, connectionString);
        helper.Open();
        DataTable editors = new DataTable();
        string sql = StringResources.DecodeString(938641596);
        helper.Fill(editors, sql, false);
        DataTable appInfo = new DataTable();
        // This is the same query IsApplicationDatabase just ran and found at least one row for, so
        // Rows[0] exists here unless the data changed in between.
        sql = StringResources.DecodeString(938640196);
        helper.Fill(appInfo, sql, false);
        string secondValue = appInfo.Rows[0][StringResources.DecodeString(938667670)].ToString();
        string firstValue = appInfo.Rows[0][StringResources.DecodeString(938667746)].ToString();
        // The helper is closed before the modal dialog appears, so no connection stays open while
        // the user is choosing.
        helper.Close();

        // The editor rows reach the dialog through DefaultView. The saved edit mode and editor id
        // are preselected on the next lines.
        EditorDialog dialog = new EditorDialog(firstValue, secondValue, editors.DefaultView, StringResources.DecodeString(938644170), StringResources.DecodeString(938644186));
        dialog.SetEditMode(AppContext.Settings.EditMode);
        dialog.SetSelectedValue(AppContext.Settings.EditorId);
        dialog.ShowDialog(this);

        // Only on OK are the edit mode, editor id and editor name stored and the database made
        // current. The settings are saved at once, not only when the form closes.
        if (dialog.DialogResult == System.Windows.Forms.DialogResult.OK)
        {
            AppContext.Settings.EditMode = dialog.GetEditMode();
            AppContext.Settings.EditorId = dialog.GetSelectedValue();
            AppContext.SettingsStore.Save(AppContext.Settings);
            AppContext.EditorName = dialog.GetSelectedText();
            // With open true, SetCurrentDatabase stores the string in AppContext.ConnectionString,
            // which UpdateControls and UpdateStatus then treat as the open database.
            SetCurrentDatabase(true, connectionString);
            return true;
        }
        else
        {
            return false;
        }
    }

    /// <summary>
    /// Creates a new application database of the current type and fills it with its tables and
    /// starting rows, then reports the outcome in a single message. Each step adds its boolean
    /// result to an ErrorTally, and the run goes on after a failed step. It returns true only when
    /// the tally's Count is zero. The new database is not made current, so the user opens it
    /// afterwards.
    /// </summary>
    private bool CreateDatabase()
    {
        ErrorTally errors = new ErrorTally();
        string message;
        string connectionString = string.Empty;
        string path;
        Database database = null;
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
                // A save dialog lets the user name a new file; as in OpenDatabase, an empty path
                // is treated as a cancel.
                path = FileDialogs.SaveFile(StringResources.DecodeString(938666066), string.Empty, string.Empty, StringResources.DecodeString(938667961));
                if (path == string.Empty) return false;
                connectionString = StringResources.DecodeString(938668002) + path + StringResources.DecodeString(938648130);
                database = DataProviderFactory.CreateDatabaseByType(Telsano.Data.AwDatabaseType.SQLite, connectionString);
                break;

            case AwDatabaseType.SqlServer:
                // SQL Server needs two strings: the system string, passed first to the factory,
                // and the application string for the new database. Cancelling either dialog ends
                // the method.
                if (!EditSystemConnection()) return false;
                if (!EditAppConnection(false)) return false;
                connectionString = AppContext.Settings.AppDatabaseConnectionStringSql;
                database = DataProviderFactory.CreateDatabaseByConnectionString(AppContext.Settings.SysDatabaseConnectionStringSql, connectionString);
                break;

            case AwDatabaseType.SqlServerCompact:
                path = FileDialogs.SaveFile(StringResources.DecodeString(938666066), string.Empty, string.Empty, StringResources.DecodeString(938667982));
                if (path == string.Empty) return false;
                connectionString = StringResources.DecodeString(938668002) + path + StringResources.DecodeString(938667839);
                database = DataProviderFactory.CreateDatabaseByType(Telsano.Data.AwDatabaseType.SqlServerCompact, connectionString);
                break;

            case AwDatabaseType.JetDatabase:
                path = FileDialogs.SaveFile(StringResources.DecodeString(938666066), string.Empty, string.Empty, StringResources.DecodeString(938667784));
                if (path == string.Empty) return false;
                connectionString = StringResources.DecodeString(938667897) + path + StringResources.DecodeString(938648130);
                database = DataProviderFactory.CreateDatabaseByType(Telsano.Data.AwDatabaseType.JetDatabase, connectionString);
                break;
        }

        // database is null only for a type outside the four cases. The existence check is then
        // skipped, and Create below is counted as a failure.
        bool exists = false;
        if (database != null)
        {
            exists = database.Exists();
        }

        // Only SQL Server asks before an existing database is deleted. For the file-based types,
        // an existing file is deleted here without any further prompt.
        if (exists)
        {
            switch (AppContext.Settings.DatabaseType)
            {
                case AwDatabaseType.SqlServer:
                    message = StringResources.DecodeString(938667726);
                    System.Windows.Forms.DialogResult answer = System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Asterisk);
                    if (answer == System.Windows.Forms.DialogResult.No)
                    {
                        return false;
                    }
                    break;

                case AwDatabaseType.SQLite:
                case AwDatabaseType.SqlServerCompact:
                case AwDatabaseType.JetDatabase:
                    break;
            }
            // Delete runs for every existing database the user has not refused, and always before
            // Create.
            database.Delete();
        }

        Cursor.Current = Cursors.WaitCursor;
        // 挿入するデフォルトの作成日付文字列
        string nowText = AppContext.FormatDate(DateTime.Now);

        // nowText above is computed once, so every row inserted below carries the same date text.
        bool result;
        if (database != null)
        {
            result = database.Create();
        }
        else
        {
            result = false;
        }
        errors.Add(result);

        // The helper opens the new database with the same connection string. A failed open is
        // tallied, but the statements below still run.
        DatabaseHelper helper = new DatabaseHelper(AppContext.Provider, connectionString);
        result = helper.Open();
        errors.Add(result);

        string sql;
        // Each type builds three statements by joining fragments in order. All types share the
        // first and last fragments of each statement and differ in the middle ones, so a change to
        // one statement has to be repeated for every type. SQL Server and SQL Server Compact share
        // one branch.
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
                sql = StringResources.DecodeString(938667531);
                sql += StringResources.DecodeString(938667631);
                sql += StringResources.DecodeString(938667637);
                sql += StringResources.DecodeString(938667612);
                sql += StringResources.DecodeString(938667425);
                sql += StringResources.DecodeString(938667402);
                sql += StringResources.DecodeString(938647789);
                result = helper.Execute(sql, false);
                errors.Add(result);
                sql = StringResources.DecodeString(938667500);
                sql += StringResources.DecodeString(938667504);
                sql += StringResources.DecodeString(938667487);
                sql += StringResources.DecodeString(938667306);
                sql += StringResources.DecodeString(938667315);
                sql += StringResources.DecodeString(938667288);
                sql += StringResources.DecodeString(938667366);
                sql += StringResources.DecodeString(938667339);
                sql += StringResources.DecodeString(938667180);
                sql += StringResources.DecodeString(938647789);
                result = helper.Execute(sql, false);
                errors.Add(result);
                sql = StringResources.DecodeString(938667147);
                sql += StringResources.DecodeString(938667247);
                sql += StringResources.DecodeString(938667258);
                sql += StringResources.DecodeString(938667201);
                sql += StringResources.DecodeString(938667054);
                sql += StringResources.DecodeString(938667063);
                sql += StringResources.DecodeString(938667010);
                sql += StringResources.DecodeString(938667108);
                sql += StringResources.DecodeString(938667086);
                sql += StringResources.DecodeString(938667094);
                sql += StringResources.DecodeString(938668990);
                sql += StringResources.DecodeString(938668934);
                sql += StringResources.DecodeString(938669039);
                sql += StringResources.DecodeString(938669044);
                sql += StringResources.DecodeString(938669023);
                sql += StringResources.DecodeString(938668838);
                sql += StringResources.DecodeString(938668809);
                sql += StringResources.DecodeString(938668816);
                sql += StringResources.DecodeString(938668921);
                sql += StringResources.DecodeString(938668866);
                sql += StringResources.DecodeString(938668711);
                sql += StringResources.DecodeString(938647789);
                result = helper.Execute(sql, false);
                errors.Add(result);
                break;

            case AwDatabaseType.SqlServer:
            case AwDatabaseType.SqlServerCompact:
                sql = StringResources.DecodeString(938667531);
                sql += StringResources.DecodeString(938668674);
                sql += StringResources.DecodeString(938668771);
                sql += StringResources.DecodeString(938668765);
                sql += StringResources.DecodeString(938668601);
                sql += StringResources.DecodeString(938668565);
                sql += StringResources.DecodeString(938647789);
                result = helper.Execute(sql, false);
                errors.Add(result);
                sql = StringResources.DecodeString(938667500);
                sql += StringResources.DecodeString(938668667);
                sql += StringResources.DecodeString(938668639);
                sql += StringResources.DecodeString(938668451);
                sql += StringResources.DecodeString(938668419);
                sql += StringResources.DecodeString(938668515);
                sql += StringResources.DecodeString(938668480);
                sql += StringResources.DecodeString(938668322);
                sql += StringResources.DecodeString(938667180);
                sql += StringResources.DecodeString(938647789);
                result = helper.Execute(sql, false);
                errors.Add(result);
                sql = StringResources.DecodeString(938667147);
                sql += StringResources.DecodeString(938668291);
                sql += StringResources.DecodeString(938668391);
                sql += StringResources.DecodeString(938668363);
                sql += StringResources.DecodeString(938668200);
                sql += StringResources.DecodeString(938668169);
                sql += StringResources.DecodeString(938668268);
                sql += StringResources.DecodeString(938668233);
                sql += StringResources.DecodeString(938668074);
                sql += StringResources.DecodeString(938668042);
                sql += StringResources.DecodeString(938668138);
                sql += StringResources.DecodeString(938668106);
                sql += StringResources.DecodeString(938669994);
                sql += StringResources.DecodeString(938669962);
                sql += StringResources.DecodeString(938670052);
                sql += StringResources.DecodeString(938670020);
                sql += StringResources.DecodeString(938669860);
                sql += StringResources.DecodeString(938669828);
                sql += StringResources.DecodeString(938669927);
                sql += StringResources.DecodeString(938669889);
                sql += StringResources.DecodeString(938668711);
                sql += StringResources.DecodeString(938647789);
                result = helper.Execute(sql, false);
                errors.Add(result);
                break;

            case AwDatabaseType.JetDatabase:
                sql = StringResources.DecodeString(938667531);
                sql += StringResources.DecodeString(938669734);
                sql += StringResources.DecodeString(938669707);
                sql += StringResources.DecodeString(938669801);
                sql += StringResources.DecodeString(938669769);
                sql += StringResources.DecodeString(938669609);
                sql += StringResources.DecodeString(938647789);
                result = helper.Execute(sql, false);
                errors.Add(result);
                sql = StringResources.DecodeString(938667500);
                sql += StringResources.DecodeString(938669583);
                sql += StringResources.DecodeString(938669591);
                sql += StringResources.DecodeString(938669695);
                sql += StringResources.DecodeString(938669635);
                sql += StringResources.DecodeString(938669479);
                sql += StringResources.DecodeString(938669448);
                sql += StringResources.DecodeString(938669550);
                sql += StringResources.DecodeString(938667180);
                sql += StringResources.DecodeString(938647789);
                result = helper.Execute(sql, false);
                errors.Add(result);
                sql = StringResources.DecodeString(938667147);
                sql += StringResources.DecodeString(938669519);
                sql += StringResources.DecodeString(938669527);
                sql += StringResources.DecodeString(938669375);
                sql += StringResources.DecodeString(938669312);
                sql += StringResources.DecodeString(938669413);
                sql += StringResources.DecodeString(938669388);
                sql += StringResources.DecodeString(938669229);
                sql += StringResources.DecodeString(938669234);
                sql += StringResources.DecodeString(938669206);
                sql += StringResources.DecodeString(938669306);
                sql += StringResources.DecodeString(938669278);
                sql += StringResources.DecodeString(938669090);
                sql += StringResources.DecodeString(938669062);
                sql += StringResources.DecodeString(938669156);
                sql += StringResources.DecodeString(938669128);
                sql += StringResources.DecodeString(938671020);
                sql += StringResources.DecodeString(938671024);
                sql += StringResources.DecodeString(938670997);
                sql += StringResources.DecodeString(938671099);
                sql += StringResources.DecodeString(938668711);
                sql += StringResources.DecodeString(938647789);
                result = helper.Execute(sql, false);
                errors.Add(result);
                break;
        }

        // The product name and ClientModeInfo.DatabaseVersion written into this row are exactly the
        // two values IsApplicationDatabase compares when a database is opened. Changing either one
        // makes every database created earlier fail that check and be refused by OpenDatabase.
        string[] appParts = new string[8];
        appParts[0] = StringResources.DecodeString(938671064);
        appParts[1] = StringResources.DecodeString(938670882);
        appParts[2] = System.Windows.Forms.Application.ProductName;
        appParts[3] = StringResources.DecodeString(938670898);
        appParts[4] = ClientModeInfo.DatabaseVersion;
        appParts[5] = StringResources.DecodeString(938670852);
        appParts[6] = nowText;
        appParts[7] = StringResources.DecodeString(938670865);
        sql = string.Concat(appParts);
        result = helper.Execute(sql, false);
        errors.Add(result);

        // A single row whose only varying part is the date text.
        sql = StringResources.DecodeString(938670952) + nowText + StringResources.DecodeString(938670865);
        result = helper.Execute(sql, false);
        errors.Add(result);

        // Inserts 99 rows, numbers 1 to 99, because the upper bound is exclusive. Each number is
        // formatted with the same format string the level loop uses and goes into the statement
        // twice.
        for (int number = 1; number < 100; number++)
        {
            string numberText = number.ToString(StringResources.DecodeString(938643951));
            string[] rowParts = new string[7];
            rowParts[0] = StringResources.DecodeString(938670761);
            rowParts[1] = numberText;
            rowParts[2] = StringResources.DecodeString(938670723);
            rowParts[3] = numberText;
            rowParts[4] = StringResources.DecodeString(938670830);
            rowParts[5] = nowText;
            rowParts[6] = StringResources.DecodeString(938670865);
            sql = string.Concat(rowParts);
            result = helper.Execute(sql, false);
            errors.Add(result);
        }

        // Inserts three rows, for levels 1 to 3 inclusive. Both the formatted text and the plain
        // number go into each statement; for level 2 these are level.ToString(format) and "2".
        for (int level = 1; level <= 3; level++)
        {
            string levelText = level.ToString(StringResources.DecodeString(938643951));
            string[] levelParts = new string[7];
            levelParts[0] = StringResources.DecodeString(938670839);
            levelParts[1] = levelText;
            levelParts[2] = StringResources.DecodeString(938670633);
            levelParts[3] = level.ToString();
            levelParts[4] = StringResources.DecodeString(938670830);
            levelParts[5] = nowText;
            levelParts[6] = StringResources.DecodeString(938670865);
            sql = string.Concat(levelParts);
            result = helper.Execute(sql, false);
            errors.Add(result);
        }

        // Three more single rows follow; each differs from the others only in its fixed fragment,
        // and all carry the same date text.
        sql = StringResources.DecodeString(938670650) + nowText + StringResources.DecodeString(938670865);
        result = helper.Execute(sql, false);
        errors.Add(result);

        sql = StringResources.DecodeString(938670715) + nowText + StringResources.DecodeString(938670865);
        result = helper.Execute(sql, false);
        errors.Add(result);

        sql = StringResources.DecodeString(938670520) + nowText + StringResources.DecodeString(938670865);
        result = helper.Execute(sql, false);
        errors.Add(result);

        // Closing is tallied too, and it must happen before the Jet compaction below.
        result = helper.Close();
        errors.Add(result);

        // Jet is compacted only after the helper has been closed. If the factory returned
        // something other than AccessProvider, the cast gives null and this counts as a failure.
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.JetDatabase:
                AccessProvider jetDatabase = database as AccessProvider;
                if (jetDatabase != null)
                {
                    result = jetDatabase.Compact();
                }
                else
                {
                    result = false;
                }
                errors.Add(result);
                break;
        }

        Cursor.Current = Cursors.Default;

        // A single counted failure is enough for the generic error message and a false result.
        // Nothing created up to this point is removed.
        if (0 < errors.Count())
        {
            message = StringResources.DecodeString(938670585);
            System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            return false;
        }

        message = StringResources.DecodeString(938670548);
        System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        return true;
    }

    /// <summary>
    /// Compacts the open database through the Database object for its type and shows one result
    /// message, returning true only on success. It works on AppContext.ConnectionString, so it acts
    /// on whatever OpenDatabase last made current.
    /// </summary>
    private bool MaintainDatabase()
    {
        ErrorTally errors = new ErrorTally();

        Cursor.Current = Cursors.WaitCursor;

        // The menu item is disabled while nothing is open. Still, an empty connection string is
        // counted as one failure here instead of being passed to the factory.
        if (AppContext.ConnectionString == string.Empty)
        {
            errors.Add(false);
        }
        else
        {
            Database database = null;
            switch (AppContext.Settings.DatabaseType)
            {
                case AwDatabaseType.SqlServer:
                    // SQL Server goes through the factory with the system string first, the same
                    // pairing CreateDatabase uses.
                    database = DataProviderFactory.CreateDatabaseByConnectionString(AppContext.Settings.SysDatabaseConnectionStringSql, AppContext.ConnectionString);
                    break;
                case AwDatabaseType.SQLite:
                case AwDatabaseType.SqlServerCompact:
                case AwDatabaseType.JetDatabase:
                    database = DataProviderFactory.CreateDatabaseByType(AppContext.Settings.DatabaseType, AppContext.ConnectionString);
                    break;
            }

            // A null Database, which only a type outside the four cases gives, leaves result
            // false, and that is tallied as a failure.
            bool result = false;
            if (database != null)
            {
                result = database.Compact();
            }
            errors.Add(result);
        }

        Cursor.Current = Cursors.Default;

        string message;
        if (0 < errors.Count())
        {
            message = StringResources.DecodeString(938670585);
            System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            return false;
        }

        message = StringResources.DecodeString(938670457);
        System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        return true;
    }

    /// <summary>
    /// Reads two scalar values from the open database, shows them in SecretChangeDialog, and on OK
    /// writes the edited values back with two statements. It returns true only when both writes
    /// succeed. On cancel it returns false without showing a message.
    /// </summary>
    private bool ChangeSecrets()
    {
        ErrorTally errors = new ErrorTally();

        DatabaseHelper helper = new DatabaseHelper(AppContext.Provider, AppContext.ConnectionString);
        helper.Open();
        string sql = StringResources.DecodeString(938670252);
        string firstValue = helper.ExecuteScalar(sql, false).ToString();
        sql = StringResources.DecodeString(938670213);
        string secondValue = helper.ExecuteScalar(sql, false).ToString();
        // The helper is closed before the modal dialog and opened again only if the user confirms.
        helper.Close();

        // The constructor takes the second value first; GetSecondValue and GetFirstValue below
        // return the values under the same names.
        SecretChangeDialog dialog = new SecretChangeDialog(secondValue, firstValue);
        dialog.ShowDialog(this);

        if (dialog.DialogResult == System.Windows.Forms.DialogResult.OK)
        {
            helper.Open();
            // Each value is placed as text inside the statement. A null from the dialog becomes
            // empty, and every single quote is doubled, so it's becomes it''s inside the quoted
            // literal.
            sql = StringResources.DecodeString(938670306) + (dialog.GetSecondValue() ?? string.Empty).Replace("'", "''") + StringResources.DecodeString(938648130);
            bool result = helper.Execute(sql, false);
            errors.Add(result);
            sql = StringResources.DecodeString(938670292) + (dialog.GetFirstValue() ?? string.Empty).Replace("'", "''") + StringResources.DecodeString(938648130);
            result = helper.Execute(sql, false);
            errors.Add(result);
            helper.Close();

            string message;
            // Success is reported only when neither write added a failure to the tally.
            if (errors.Count() == 0)
            {
                message = StringResources.DecodeString(938670094);
                System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                return true;
            }
            else
            {
                string errorMessage = StringResources.DecodeString(938670585);
                System.Windows.Forms.MessageBox.Show(errorMessage, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                return false;
            }
        }
        return false;
    }

    /// <summary>
    /// Returns true only when the fill succeeds, returns at least one row, and the first row's two
    /// columns equal Application.ProductName and ClientModeInfo.DatabaseVersion. A missing column
    /// throws inside the try and gives false. Rows after the first are never looked at.
    /// </summary>
    private bool IsApplicationDatabase(string connectionString)
    {
        bool matches;
        ErrorTally errors = new ErrorTally();

        DataTable table = new DataTable();
        DatabaseHelper helper = new DatabaseHelper(AppContext.Provider, connectionString);
        string sql = StringResources.DecodeString(938640196);
        bool result = helper.Fill(table, sql, true);
        errors.Add(result);
        if (0 < table.Rows.Count)
        {
            DataRow row = table.Rows[0];
            try
            {
                // These two column names differ from the two that OpenDatabase reads from the same
                // query. Both comparisons are exact, case-sensitive string equality.
                if (row[StringResources.DecodeString(938640041)].ToString() == System.Windows.Forms.Application.ProductName && row[StringResources.DecodeString(938640012)].ToString() == ClientModeInfo.DatabaseVersion)
                {
                    matches = true;
                }
                else
                {
                    matches = false;
                }
            }
            catch
            {
                matches = false;
            }
        }
        else
        {
            matches = false;
        }

        // A failed fill returns false here even when some rows were loaded and matched.
        if (0 < errors.Count())
        {
            return false;
        }
        return matches;
    }

    /// <summary>
    /// When open is true, makes connectionString the open database; otherwise clears the open
    /// database. In both cases it then sets AppContext.Provider and the postal connection string
    /// from the current type. It has to run after every change of type so that later DatabaseHelper
    /// instances get the matching provider.
    /// </summary>
    private void SetCurrentDatabase(bool open, string connectionString)
    {
        if (open)
        {
            AppContext.ConnectionString = connectionString;
        }
        else
        {
            // For the four known types, the switch below sets PostalConnectionString again
            // straight away, so this clear lasts only for a type outside them.
            AppContext.ConnectionString = string.Empty;
            AppContext.PostalConnectionString = string.Empty;
        }

        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
                AppContext.Provider = ProviderKind.SQLite;
                // The file-based postal strings are built from fixed paths in AppContext. The SQL
                // Server one is copied from the settings at the moment of this call, so a later
                // edit in EditPostalConnection reaches AppContext.PostalConnectionString only on
                // the next call here.
                AppContext.PostalConnectionString = StringResources.DecodeString(938668002) + AppContext.SqlitePostalPath + StringResources.DecodeString(938648130);
                break;
            case AwDatabaseType.SqlServer:
                AppContext.Provider = ProviderKind.SqlServer;
                AppContext.PostalConnectionString = AppContext.Settings.YubinDatabaseConnectionStringSql;
                break;
            case AwDatabaseType.SqlServerCompact:
                AppContext.Provider = ProviderKind.SqlServerCompact;
                AppContext.PostalConnectionString = StringResources.DecodeString(938668002) + AppContext.CompactPostalPath + StringResources.DecodeString(938667839);
                break;
            case AwDatabaseType.JetDatabase:
                AppContext.Provider = ProviderKind.Jet;
                AppContext.PostalConnectionString = StringResources.DecodeString(938667897) + AppContext.JetPostalPath + StringResources.DecodeString(938648130);
                break;
        }
    }

    /// <summary>
    /// Lets the user choose a type from databaseTypeNames and stores it in the settings. It returns
    /// true only when the dialog ends with OK and reports a changed selection. The caller compares
    /// the old and new types itself before it drops the open database.
    /// </summary>
    private bool SelectDatabaseType()
    {
        // Child windows are closed first; if any of them refuses, nothing is changed.
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return false;
        }

        SelectDialog dialog = new SelectDialog(StringResources.DecodeString(938670199), databaseTypeNames, databaseTypeIndex);
        System.Windows.Forms.DialogResult result = dialog.ShowDialog();

        this.Update();

        if (result == System.Windows.Forms.DialogResult.OK && dialog.IsSelectionChanged())
        {
            databaseTypeIndex = dialog.GetSelectedIndex();
            // Position 0 is SQLite, 1 is SQL Server, 2 is SQL Server Compact and 3 is Jet, in the
            // same order Load fills databaseTypeNames. On anything other than x86 the list has
            // three entries, so 3 cannot be picked. An index outside 0 to 3 leaves the type as it
            // was but is still saved and returns true.
            switch (databaseTypeIndex)
            {
                case 0:
                    AppContext.Settings.DatabaseType = Telsano.Data.AwDatabaseType.SQLite;
                    break;
                case 1:
                    AppContext.Settings.DatabaseType = Telsano.Data.AwDatabaseType.SqlServer;
                    break;
                case 2:
                    AppContext.Settings.DatabaseType = Telsano.Data.AwDatabaseType.SqlServerCompact;
                    break;
                case 3:
                    AppContext.Settings.DatabaseType = Telsano.Data.AwDatabaseType.JetDatabase;
                    break;
            }
            AppContext.SettingsStore.Save(AppContext.Settings);
            return true;
        }
        return false;
    }

    /// <summary>
    /// Shows the SQL Server system connection dialog, prefilled from the first of these that
    /// applies: the saved system string, the application string with its database name replaced, or
    /// a default. On OK it stores and saves the result. On cancel it returns false and leaves the
    /// setting as it was.
    /// </summary>
    private bool EditSystemConnection()
    {
        string title = StringResources.DecodeString(938670174);
        string connectionString = AppContext.Settings.SysDatabaseConnectionStringSql;
        string defaultString = StringResources.DecodeString(938672109);
        if (connectionString == string.Empty)
        {
            if (AppContext.Settings.AppDatabaseConnectionStringSql != string.Empty)
            {
                connectionString = ReplaceDatabaseName(AppContext.Settings.AppDatabaseConnectionStringSql, StringResources.DecodeString(938671917));
            }
            else
            {
                connectionString = defaultString;
            }
        }

        // The last argument is true here. EditAppConnection passes its caller's flag, and
        // EditPostalConnection always passes false.
        ConnectionStringDialog dialog = new ConnectionStringDialog(ProviderKind.SqlServer, title, connectionString, defaultString, true);
        if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
        {
            this.Update();
            AppContext.Settings.SysDatabaseConnectionStringSql = dialog.GetConnectionString();
            AppContext.SettingsStore.Save(AppContext.Settings);
            return true;
        }
        return false;
    }

    /// <summary>
    /// Same flow as EditSystemConnection, but for the application string. The fallback is the
    /// system string with its database name set to Application.ProductName, and the default also
    /// ends with ProductName. OpenDatabase passes allowEdit true, while CreateDatabase and the menu
    /// handler pass false.
    /// </summary>
    private bool EditAppConnection(bool allowEdit)
    {
        string title = StringResources.DecodeString(938671904);
        string connectionString = AppContext.Settings.AppDatabaseConnectionStringSql;
        string defaultString = StringResources.DecodeString(938671951) + System.Windows.Forms.Application.ProductName;
        if (connectionString == string.Empty)
        {
            if (AppContext.Settings.SysDatabaseConnectionStringSql != string.Empty)
            {
                connectionString = ReplaceDatabaseName(AppContext.Settings.SysDatabaseConnectionStringSql, System.Windows.Forms.Application.ProductName);
            }
            else
            {
                connectionString = defaultString;
            }
        }

        ConnectionStringDialog dialog = new ConnectionStringDialog(ProviderKind.SqlServer, title, connectionString, defaultString, allowEdit);
        if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
        {
            this.Update();
            AppContext.Settings.AppDatabaseConnectionStringSql = dialog.GetConnectionString();
            AppContext.SettingsStore.Save(AppContext.Settings);
            return true;
        }
        return false;
    }

    /// <summary>
    /// Same flow for the postal SQL Server string, which is stored as
    /// YubinDatabaseConnectionStringSql. Its fallback comes only from the system string, and it
    /// always passes false to the dialog.
    /// </summary>
    private bool EditPostalConnection()
    {
        string title = StringResources.DecodeString(938671793);
        string connectionString = AppContext.Settings.YubinDatabaseConnectionStringSql;
        string defaultString = StringResources.DecodeString(938671812);
        if (connectionString == string.Empty)
        {
            if (AppContext.Settings.SysDatabaseConnectionStringSql != string.Empty)
            {
                connectionString = ReplaceDatabaseName(AppContext.Settings.SysDatabaseConnectionStringSql, StringResources.DecodeString(938671621));
            }
            else
            {
                connectionString = defaultString;
            }
        }

        ConnectionStringDialog dialog = new ConnectionStringDialog(ProviderKind.SqlServer, title, connectionString, defaultString, false);
        if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
        {
            this.Update();
            AppContext.Settings.YubinDatabaseConnectionStringSql = dialog.GetConnectionString();
            AppContext.SettingsStore.Save(AppContext.Settings);
            return true;
        }
        return false;
    }

    /// <summary>
    /// Rebuilds a connection string with the value of either of two database-name keys replaced by
    /// databaseName, keeping every other part. It splits on ';', trims each part and splits it on
    /// '='. Only parts with exactly one '=' can be replaced, and the trimmed key must match
    /// exactly, so variants in case or spacing inside the key are kept as they are.
    /// </summary>
    private string ReplaceDatabaseName(string connectionString, string databaseName)
    {
        string result = string.Empty;

        string[] parts, pair;
        parts = connectionString.Split(';');
        for (int index = 0; index < parts.Length; index++)
        {
            string part = parts[index].Trim();
            // A part with more than one '=' splits into more than two pieces, so it is copied as
            // it is even when its key matches.
            pair = part.Split('=');
            if (pair.Length == 2)
            {
                pair[0] = pair[0].Trim();
                if (pair[0] == StringResources.DecodeString(938671641) || pair[0] == StringResources.DecodeString(938671719))
                {
                    // The new pair is the key, a fixed separator fragment and databaseName; the
                    // old value is dropped.
                    result += pair[0] + StringResources.DecodeString(938649392) + databaseName;
                }
                else
                {
                    result += part;
                }
            }
            else
            {
                result += part;
            }

            // The join fragment goes between parts only. With a trailing ';', for example in
            // "a=1;b=2;", there are three parts, and the result ends with the join fragment
            // followed by the empty last part.
            if (index < parts.Length - 1)
            {
                result += StringResources.DecodeString(938671732);
            }
        }
        return result;
    }

    /// <summary>
    /// Installs the postal database for the current type from the template and data files, after
    /// checking both files exist and asking the user. It tests whether the target already exists,
    /// by a file check or, for SQL Server, by Database.Exists, and asks again before overwriting
    /// it. DatabaseInstaller then does the work and reports progress to the status bar. The method
    /// returns true only when the installer's Run returns true.
    /// </summary>
    private bool InstallPostalCodes()
    {
        string message;
        if (!System.IO.File.Exists(AppContext.PostalTemplatePath))
        {
            message = StringResources.DecodeString(938671695);
            System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            return false;
        }

        if (!System.IO.File.Exists(AppContext.PostalDataPath))
        {
            message = StringResources.DecodeString(938671604);
            System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            return false;
        }

        bool exists = false;
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
                exists = System.IO.File.Exists(AppContext.SqlitePostalPath);
                break;
            case AwDatabaseType.SqlServer:
                // For SQL Server the system and postal strings are edited first, and the existence
                // test uses the values just saved.
                if (!EditSystemConnection()) return false;
                if (!EditPostalConnection()) return false;
                Database database = DataProviderFactory.CreateDatabaseByConnectionString(AppContext.Settings.SysDatabaseConnectionStringSql, AppContext.Settings.YubinDatabaseConnectionStringSql);
                exists = database.Exists();
                break;
            case AwDatabaseType.SqlServerCompact:
                exists = System.IO.File.Exists(AppContext.CompactPostalPath);
                break;
            case AwDatabaseType.JetDatabase:
                exists = System.IO.File.Exists(AppContext.JetPostalPath);
                break;
        }

        // This confirmation is asked every time. The overwrite question below, which uses the same
        // message as CreateDatabase, is asked only when the target exists.
        message = StringResources.DecodeString(938671487);
        System.Windows.Forms.DialogResult answer = System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Asterisk);
        if (answer == System.Windows.Forms.DialogResult.No)
        {
            return false;
        }

        if (exists)
        {
            message = StringResources.DecodeString(938667726);
            answer = System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Asterisk);
            if (answer == System.Windows.Forms.DialogResult.No)
            {
                return false;
            }
        }

        Cursor.Current = Cursors.WaitCursor;

        bool installed = false;
        DatabaseInstaller installer;
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
            case AwDatabaseType.SqlServerCompact:
            case AwDatabaseType.JetDatabase:
                // The file-based types pass an empty system string and the postal string that
                // SetCurrentDatabase built from the same path tested above. SQL Server passes the
                // two settings strings directly.
                installer = new DatabaseInstaller(AppContext.Settings.DatabaseType, string.Empty, AppContext.PostalConnectionString, AppContext.PostalTemplatePath, AppContext.PostalDataPath);
                installer.SetProgressCallback(new DatabaseInstaller.ProgressCallback(Installer_Progress));
                installed = installer.Run();
                break;
            case AwDatabaseType.SqlServer:
                installer = new DatabaseInstaller(AppContext.Settings.DatabaseType, AppContext.Settings.SysDatabaseConnectionStringSql, AppContext.Settings.YubinDatabaseConnectionStringSql, AppContext.PostalTemplatePath, AppContext.PostalDataPath);
                installer.SetProgressCallback(new DatabaseInstaller.ProgressCallback(Installer_Progress));
                installed = installer.Run();
                break;
        }

        // Progress messages overwrite the status label during Run, so UpdateStatus restores the
        // usual text before the result message appears.
        UpdateStatus();

        Cursor.Current = Cursors.Default;

        if (installed)
        {
            message = StringResources.DecodeString(938671244);
            System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            return true;
        }
        else
        {
            message = StringResources.DecodeString(938671353);
            System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            return false;
        }
    }

    /// <summary>
    /// Sets menu and tool button states from three inputs: whether a database is open, the saved
    /// edit mode and the database type. The edition restrictions are applied last, so they override
    /// the earlier settings. The method only reads state and has to be called after anything that
    /// changes these inputs.
    /// </summary>
    private void UpdateControls()
    {
        bool open = AppContext.ConnectionString != string.Empty;

        closeMenuItem.Enabled = open;
        maintainMenuItem.Enabled = open;

        mainListMenuItem.Enabled = open;

        filteredListMenuItem.Enabled = open;
        detail1MenuItem.Enabled = open;
        detail2MenuItem.Enabled = open;
        detail3MenuItem.Enabled = open;

        // The record editor, search and secretMenuItem items need both Admin mode and an open
        // database. In any other mode they stay disabled even while a database is open.
        if (AppContext.Settings.EditMode == SolvaZo.AppEditMode.Admin)
        {
            recordEditor1MenuItem.Enabled = open;
            recordEditor2MenuItem.Enabled = open;
            recordEditor3MenuItem.Enabled = open;

            secretMenuItem.Enabled = open;
            searchMenuItem.Enabled = open;
        }
        else
        {
            recordEditor1MenuItem.Enabled = false;
            recordEditor2MenuItem.Enabled = false;
            recordEditor3MenuItem.Enabled = false;

            secretMenuItem.Enabled = false;
            searchMenuItem.Enabled = false;
        }

        // Postal installation is enabled for SQLite, SQL Server and SQL Server Compact and
        // disabled for Jet or any other type. The three connection items below are enabled only
        // for SQL Server.
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
            case AwDatabaseType.SqlServer:
            case AwDatabaseType.SqlServerCompact:
                installPostalMenuItem.Enabled = true;
                break;

            default:
                installPostalMenuItem.Enabled = false;
                break;
        }

        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SqlServer:
                systemConnectionMenuItem.Enabled = true;
                appConnectionMenuItem.Enabled = true;
                postalConnectionMenuItem.Enabled = true;
                break;

            default:
                systemConnectionMenuItem.Enabled = false;
                appConnectionMenuItem.Enabled = false;
                postalConnectionMenuItem.Enabled = false;
                break;
        }

        fileSeparator2.Visible = true;
        installPostalMenuItem.Visible = true;
        // These visibility settings are applied on every call, whatever the type or mode.
        listToolButton.Visible = open;

        string userMode = ClientModeInfo.Edition;
        // For the two editions checked here, the same two that Load forces to SQLite,
        // installation, the filtered list, the detail items and all database setting items are
        // disabled, whatever the checks above decided.
        if (userMode != null && (userMode == StringResources.DecodeString(938665881) || userMode == StringResources.DecodeString(938665957)))
        {
            installPostalMenuItem.Enabled = false;

            filteredListMenuItem.Enabled = false;
            detail1MenuItem.Enabled = false;
            detail2MenuItem.Enabled = false;
            detail3MenuItem.Enabled = false;

            databaseTypeMenuItem.Enabled = false;
            systemConnectionMenuItem.Enabled = false;
            appConnectionMenuItem.Enabled = false;
            postalConnectionMenuItem.Enabled = false;
        }
    }

    /// <summary>
    /// Puts the type name into the status label. When a database is open, it also adds the data
    /// source and the current editor name.
    /// </summary>
    private void UpdateStatus()
    {
        string source = string.Empty;

        string typeName = string.Empty;
        // databaseTypeNames must already hold the entry used. Jet reads entry 3, which exists only
        // on x86, and Load switches a Jet setting to SQLite everywhere else. A type outside the
        // four leaves typeName empty.
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
                typeName = databaseTypeNames[0];
                break;
            case AwDatabaseType.SqlServer:
                typeName = databaseTypeNames[1];
                break;
            case AwDatabaseType.SqlServerCompact:
                typeName = databaseTypeNames[2];
                break;
            case AwDatabaseType.JetDatabase:
                typeName = databaseTypeNames[3];
                break;
        }
        string text = StringResources.DecodeString(938671160) + typeName;

        if (AppContext.ConnectionString != string.Empty)
        {
            DatabaseHelper helper = new DatabaseHelper(AppContext.Provider, AppContext.ConnectionString);
            switch (AppContext.Settings.DatabaseType)
            {
                case AwDatabaseType.SQLite:
                    source = helper.GetDataSource();
                    break;
                case AwDatabaseType.SqlServer:
                    // Only SQL Server adds the database name after the data source, joined by a
                    // fixed fragment.
                    source = helper.GetDataSource() + StringResources.DecodeString(938647967) + helper.GetDatabaseName();
                    break;
                case AwDatabaseType.SqlServerCompact:
                    source = helper.GetDataSource();
                    break;
                case AwDatabaseType.JetDatabase:
                    source = helper.GetDataSource();
                    break;
            }
            // An empty data source leaves only the type text, without the editor name.
            if (source != string.Empty)
            {
                text = text + StringResources.DecodeString(938671135) + source + StringResources.DecodeString(938671210) + AppContext.EditorName;
            }
        }
        statusLabel.Text = text;
    }

    /// <summary>
    /// Shows form as an MDI child unless a child with the same Name and tag already exists. In that
    /// case the existing window is brought forward, and the new instance passed in is never shown.
    /// A non-null result from FindChildren is treated as holding at least one form.
    /// </summary>
    private void ShowChildForm(Form form, object tag)
    {
        Form[] found = MdiWindowHelper.FindChildren(this, form.Name, tag);
        if (found != null)
        {
            found[0].Activate();
            if (found[0].WindowState == FormWindowState.Minimized)
            {
                // A minimized match is restored to normal so that the activated window can be
                // seen.
                found[0].WindowState = FormWindowState.Normal;
            }
        }
        else
        {
            Cursor.Current = Cursors.WaitCursor;
            try
            {
                form.MdiParent = this;
                form.Show();
                // Tag is assigned after Show, so the form's Load handler runs with Tag still
                // unset; later lookups in this method match on it.
                form.Tag = tag;
            }
            catch
            {
                // If attaching or showing the form throws, the form is closed and the generic
                // error message is shown; the exception goes no further.
                form.Close();
                string message = StringResources.DecodeString(938670585);
                System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            }
            Cursor.Current = Cursors.Default;
        }
    }

    /// <summary>
    /// Loads the saved settings, applies the edition and processor-architecture limits to the
    /// database type, and builds databaseTypeNames. It then resets the open database and refreshes
    /// controls, status and window layout. The order matters, because the type has to be final
    /// before databaseTypeIndex, SetCurrentDatabase and UpdateStatus read it.
    /// </summary>
    private void MainForm2_Load(object sender, System.EventArgs e)
    {
        AssemblyName assemblyName = Assembly.GetExecutingAssembly().GetName();
        // The architecture decides further down whether Jet is offered.
        AppContext.Architecture = assemblyName.ProcessorArchitecture;

        // 設定情報の取得
        AppSettings settings = (AppSettings)AppContext.SettingsStore.Load();
        // A null load result keeps the settings AppContext already holds.
        if (settings != null)
        {
            AppContext.Settings = settings;
        }
        string userMode = ClientModeInfo.Edition;
        // The two editions are forced to SQLite before the index is worked out. The change is
        // saved together with the other settings when the form closes.
        if (userMode != null && (userMode == StringResources.DecodeString(938665957) || userMode == StringResources.DecodeString(938665881)))
        {
            AppContext.Settings.DatabaseType = Telsano.Data.AwDatabaseType.SQLite;
        }
        // A type outside the four falls back to position 0, but the setting itself is left as it
        // is.
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
                databaseTypeIndex = 0;
                break;
            case AwDatabaseType.SqlServer:
                databaseTypeIndex = 1;
                break;
            case AwDatabaseType.SqlServerCompact:
                databaseTypeIndex = 2;
                break;
            case AwDatabaseType.JetDatabase:
                databaseTypeIndex = 3;
                break;
            default:
                databaseTypeIndex = 0;
                break;
        }

        // データベースの切り替え用配列
        if (AppContext.Architecture == ProcessorArchitecture.X86)
        {
            // On x86 all four names are offered. Otherwise only three are, and a saved Jet type is
            // changed to SQLite with index 0, so neither UpdateStatus nor the dialog ever reads
            // position 3.
            databaseTypeNames = new string[4];
            databaseTypeNames[0] = StringResources.DecodeString(938671217);
            databaseTypeNames[1] = StringResources.DecodeString(938671172);
            databaseTypeNames[2] = StringResources.DecodeString(938656681);
            databaseTypeNames[3] = StringResources.DecodeString(938656650);
        }
        else
        {
            databaseTypeNames = new string[3];
            databaseTypeNames[0] = StringResources.DecodeString(938671217);
            databaseTypeNames[1] = StringResources.DecodeString(938671172);
            databaseTypeNames[2] = StringResources.DecodeString(938656681);
            // Microsoft Access 利用不可

            if (AppContext.Settings.DatabaseType == AwDatabaseType.JetDatabase)
            {
                AppContext.Settings.DatabaseType = Telsano.Data.AwDatabaseType.SQLite;
                databaseTypeIndex = 0;
            }
        }

        // 変数の初期化及びコントロールの調整
        SetCurrentDatabase(false, string.Empty);
        // SetCurrentDatabase above starts the form with no database open and sets Provider from
        // the final type; UpdateControls and UpdateStatus rely on that and on databaseTypeNames.
        UpdateControls();
        UpdateStatus();

        FormLayoutStore layoutStore = new FormLayoutStore();
        // Position, size and state are restored in that order from the layout store, after the
        // controls are set up.
        layoutStore.RestoreWindowPosition(this);
        layoutStore.RestoreWindowSize(this);
        layoutStore.RestoreWindowState(this);
    }

    /// <summary>
    /// Saves the settings, including any type change Load forced, along with the window position,
    /// size and state. It does not cancel closing and does not close child windows itself.
    /// </summary>
    private void MainForm2_FormClosing(object sender, FormClosingEventArgs e)
    {
        // アプリケーション オプションの保存
        AppContext.SettingsStore.Save(AppContext.Settings);

        FormLayoutStore layoutStore = new FormLayoutStore();
        layoutStore.SaveWindowPosition(this);
        layoutStore.SaveWindowSize(this);
        layoutStore.SaveWindowState(this);
    }

    /// <summary>
    /// Closes the child windows, opens a database, and refreshes controls and status whether the
    /// open succeeded, was cancelled or threw.
    /// </summary>
    private void openMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        // データベースを開く
        try
        {
            OpenDatabase();
        }
        catch
        {
            string message;
            // When the provider is SQL Server Compact, any exception from OpenDatabase shows a
            // dedicated message and closes the main window; other providers get the generic
            // message and the window stays open. Provider follows the selected type, not whether a
            // database actually opened.
            if (AppContext.Provider == ProviderKind.SqlServerCompact)
            {
                message = StringResources.DecodeString(938656745);
                System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                Close();
            }
            else
            {
                message = StringResources.DecodeString(938670585);
                System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            }
        }

        // コントロールの状態を更新する
        UpdateControls();
        UpdateStatus();
    }

    /// <summary>
    /// The open database is cleared only once every child window has closed; if one refuses, the
    /// database stays open.
    /// </summary>
    private void closeMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        // データベースを閉じる
        SetCurrentDatabase(false, string.Empty);

        // コントロールの状態を更新する
        UpdateControls();
        UpdateStatus();
    }

    /// <summary>
    /// Runs CreateDatabase with the same exception handling as opening. Controls and status are not
    /// refreshed, because the created database is not made current.
    /// </summary>
    private void createMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        // データベースの作成
        try
        {
            CreateDatabase();
        }
        catch
        {
            string message;
            if (AppContext.Provider == ProviderKind.SqlServerCompact)
            {
                message = StringResources.DecodeString(938656745);
                System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                Close();
            }
            else
            {
                message = StringResources.DecodeString(938670585);
                System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            }
        }
    }

    /// <summary>
    /// Compacts the open database once the child windows are closed; MaintainDatabase shows its own
    /// result message.
    /// </summary>
    private void maintainMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        MaintainDatabase();
    }

    /// <summary>
    /// Installs the postal database once the child windows are closed; InstallPostalCodes shows its
    /// own messages and restores the status text.
    /// </summary>
    private void installPostalMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        InstallPostalCodes();
    }

    /// <summary>
    /// Closing goes through MainForm2_FormClosing, which saves the settings and the layout.
    /// </summary>
    private void exitMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        // アプリケーションの終了
        Close();
    }

    /// <summary>
    /// With a null tag, a second click brings forward any child that FindChildren matches by this
    /// form's Name, instead of opening another one.
    /// </summary>
    private void mainListMenuItem_Click(object sender, System.EventArgs e)
    {
        MainForm form = new MainForm();
        ShowChildForm(form, null);
    }

    /// <summary>
    /// The constructor argument and the tag come from two different fragments, and
    /// detail1MenuItem_Click uses the same pair. Since ShowChildForm looks up by Name and tag, the
    /// tag keeps the three editor windows apart.
    /// </summary>
    private void recordEditor1MenuItem_Click(object sender, System.EventArgs e)
    {
        RecordEditorForm form = new RecordEditorForm(StringResources.DecodeString(938646437));
        ShowChildForm(form, StringResources.DecodeString(938648703));
    }

    /// <summary>
    /// Second editor; its argument and tag are the same pair used by detail2MenuItem_Click.
    /// </summary>
    private void recordEditor2MenuItem_Click(object sender, System.EventArgs e)
    {
        RecordEditorForm form = new RecordEditorForm(StringResources.DecodeString(938646463));
        ShowChildForm(form, StringResources.DecodeString(938665829));
    }

    /// <summary>
    /// Third editor; its argument and tag are the same pair used by detail3MenuItem_Click.
    /// </summary>
    private void recordEditor3MenuItem_Click(object sender, System.EventArgs e)
    {
        RecordEditorForm form = new RecordEditorForm(StringResources.DecodeString(938646449));
        ShowChildForm(form, StringResources.DecodeString(938665853));
    }

    /// <summary>
    /// The filtered list starts with an empty string argument and a null tag.
    /// </summary>
    private void filteredListMenuItem_Click(object sender, System.EventArgs e)
    {
        FilteredListForm form = new FilteredListForm(string.Empty);
        ShowChildForm(form, null);
    }

    /// <summary>
    /// Each detail window takes the same argument and tag as the matching editor item, plus an
    /// empty second argument.
    /// </summary>
    private void detail1MenuItem_Click(object sender, System.EventArgs e)
    {
        DetailForm form = new DetailForm(StringResources.DecodeString(938646437), string.Empty);
        ShowChildForm(form, StringResources.DecodeString(938648703));
    }

    private void detail2MenuItem_Click(object sender, System.EventArgs e)
    {
        DetailForm form = new DetailForm(StringResources.DecodeString(938646463), string.Empty);
        ShowChildForm(form, StringResources.DecodeString(938665829));
    }

    private void detail3MenuItem_Click(object sender, System.EventArgs e)
    {
        DetailForm form = new DetailForm(StringResources.DecodeString(938646449), string.Empty);
        ShowChildForm(form, StringResources.DecodeString(938665853));
    }

    /// <summary>
    /// The open database is dropped only when the user confirmed a different type; picking the same
    /// type or cancelling keeps it open.
    /// </summary>
    private void databaseTypeMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        // データベースの切り替え
        Telsano.Data.AwDatabaseType previousType = AppContext.Settings.DatabaseType;
        if (SelectDatabaseType() && previousType != AppContext.Settings.DatabaseType)
        {
            SetCurrentDatabase(false, string.Empty);
        }

        // This message appears whenever the resulting type is SQL Server Compact, including when
        // nothing changed or the dialog was cancelled.
        if (AppContext.Settings.DatabaseType == Telsano.Data.AwDatabaseType.SqlServerCompact)
        {
            string message = StringResources.DecodeString(938656634);
            System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        }

        // コントロールの状態を更新する
        UpdateControls();
        UpdateStatus();
    }

    /// <summary>
    /// Edits only the system string, which the open database does not use, so no refresh follows.
    /// </summary>
    private void systemConnectionMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        // SQL Server の接続文字列設定
        EditSystemConnection();
    }

    /// <summary>
    /// The open database is dropped only when the type is SQL Server and the application string
    /// really changed, because a SQL Server database was opened from that string.
    /// </summary>
    private void appConnectionMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        // SQL Server の接続文字列設定
        string previousString = AppContext.Settings.AppDatabaseConnectionStringSql;
        if (EditAppConnection(false) && AppContext.Settings.DatabaseType == Telsano.Data.AwDatabaseType.SqlServer && previousString != AppContext.Settings.AppDatabaseConnectionStringSql)
        {
            SetCurrentDatabase(false, string.Empty);
        }

        // コントロールの状態を更新する
        UpdateControls();
        UpdateStatus();
    }

    /// <summary>
    /// Saves the postal string in the settings; AppContext.PostalConnectionString picks it up at
    /// the next SetCurrentDatabase call.
    /// </summary>
    private void postalConnectionMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        // 郵便番号データベースの接続設定
        EditPostalConnection();
    }

    /// <summary>
    /// Like the other settings items, the search dialog opens only after every child window has
    /// closed.
    /// </summary>
    private void searchMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        SearchDialog dialog = new SearchDialog();
        dialog.ShowDialog(this);

        // ステータスバーのテキストを更新する
        UpdateStatus();
    }

    /// <summary>
    /// ChangeSecrets works on AppContext.ConnectionString; UpdateControls enables this item only
    /// while a database is open and the edit mode is Admin.
    /// </summary>
    private void secretMenuItem_Click(object sender, System.EventArgs e)
    {
        if (!MdiWindowHelper.CloseChildren(this))
        {
            return;
        }
        ChangeSecrets();
    }

    /// <summary>
    /// The manual path is the startup folder plus a fixed fragment. Process.Start opens it with its
    /// associated program; if the file does not exist, a message is shown instead.
    /// </summary>
    private void manualMenuItem_Click(object sender, System.EventArgs e)
    {
        string path = Application.StartupPath + StringResources.DecodeString(938656271);
        if (System.IO.File.Exists(path))
        {
            Process.Start(path);
        }
        else
        {
            string message = StringResources.DecodeString(938656281);
            System.Windows.Forms.MessageBox.Show(message, StringResources.DecodeString(938649030), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        }
    }

    /// <summary>
    /// Any exception from starting the site is swallowed, so a failure shows nothing to the user.
    /// </summary>
    private void websiteMenuItem_Click(object sender, System.EventArgs e)
    {
        // Web サイトを開く
        try
        {
            Process.Start(StringResources.DecodeString(938648515));
        }
        catch
        {
        }
    }

    /// <summary>
    /// Builds the text from the edition, the version, fixed fragments and the licenses, separated
    /// by repeated uses of one fragment. The dialog gets the same site string that
    /// websiteMenuItem_Click starts.
    /// </summary>
    private void aboutMenuItem_Click(object sender, System.EventArgs e)
    {
        string text = string.Empty;
        text += StringResources.DecodeString(938656326) + ClientModeInfo.Edition;
        text += StringResources.DecodeString(938664035);
        text += StringResources.DecodeString(938656173) + ClientModeInfo.Version;
        text += StringResources.DecodeString(938664035);
        text += StringResources.DecodeString(938664035);
        text += StringResources.DecodeString(938656184);
        text += StringResources.DecodeString(938664035);
        text += StringResources.DecodeString(938656227);
        text += StringResources.DecodeString(938664035);
        text += ClientModeInfo.Licenses;

        HelpDialog dialog = new HelpDialog();
        dialog.SetTitle(ClientModeInfo.Title);
        dialog.SetKind(HelpTopic.Database);
        dialog.SetMessage(text);
        dialog.SetUrl(StringResources.DecodeString(938648515));
        dialog.ShowDialog(this);
    }

    /// <summary>
    /// The tool buttons reuse the menu handlers with null arguments; those handlers never read
    /// sender or e.
    /// </summary>
    private void openToolButton_Click(object sender, System.EventArgs e)
    {
        // データベースを開く
        openMenuItem_Click(null, null);
    }

    private void listToolButton_Click(object sender, System.EventArgs e)
    {
        mainListMenuItem_Click(null, null);
    }

    private void manualToolButton_Click(object sender, System.EventArgs e)
    {
        this.manualMenuItem_Click(null, null);
    }

    /// <summary>
    /// The installer calls this during Run. Update repaints the strip at once, so each message is
    /// visible while InstallPostalCodes is still inside Run.
    /// </summary>
    private void Installer_Progress(object sender, DatabaseInstaller.ProgressEventArgs e)
    {
        statusLabel.Text = e.GetMessage();
        statusStrip.Update();
    }
}
