/*
 * Hosts the MDI main window that opens, creates and checks a file database, runs the user sign-in
 * and launches child editor windows. The shared state lives in AppContext. SetConnection,
 * OpenDatabase and MainForm_Load write ConnectionString, Container, Settings and UserName, and the
 * other methods read them. After a connection change, handlers call UpdateMenus and then
 * UpdateStatus, which rebuild item enablement and the status label from that state. MainForm_Load
 * must run before UpdateStatus, because Load is what fills databaseTypeNames. Most database
 * actions first close all MDI children and stop if that fails.
 */
#region Usings

using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Reflection;
using System.Data;
using System.Diagnostics;
using Telsano.Data;
using SolvaZo;
using System.ComponentModel;

#endregion

#region Public Sealed Class MainForm

/// <summary>
/// IsMdiContainer is set in InitializeComponent, which lets ShowChild parent forms to this window.
/// </summary>
public sealed class MainForm : Form
{
    #region Fields

    private IContainer components;

    private MenuStrip mainMenu;
    private ToolStripMenuItem databaseMenu;
    private ToolStripMenuItem exitMenuItem;
    private ToolStripMenuItem infoMenu;
    private ToolStripMenuItem helpMenuItem;
    private ToolStripMenuItem homepageMenuItem;
    private ToolStripMenuItem aboutMenuItem;
    private ToolStripMenuItem openDatabaseMenuItem;
    private ToolStripMenuItem closeDatabaseMenuItem;
    private ToolStripSeparator databaseSeparator1;
    private ToolStripMenuItem createDatabaseMenuItem;
    private ToolStripMenuItem checkConnectionMenuItem;
    private ToolStripSeparator databaseSeparator2;
    private ToolStripMenuItem deleteDatabaseMenuItem;
    private ToolStripSeparator databaseSeparator3;
    private ToolStripMenuItem operationMenu;
    private ToolStripMenuItem pageSearchMenuItem;
    private ToolStripSeparator operationSeparator;
    private ToolStripMenuItem singleEditorMenuItem;
    private ToolStripMenuItem editorAMenuItem;
    private ToolStripMenuItem editorBMenuItem;
    private ToolStripMenuItem windowMenu;
    private ToolStripMenuItem cascadeMenuItem;
    private ToolStripMenuItem tileHorizontalMenuItem;
    private ToolStripMenuItem tileVerticalMenuItem;
    private ToolStripMenuItem closeWindowMenuItem;
    private ToolStripMenuItem extrasMenu;
    private ToolStripMenuItem recordListMenuItem;
    private ToolStripMenuItem changePasswordMenuItem;
    private ToolStrip toolBar;
    private ToolStripButton openDatabaseButton;
    private ToolStripButton pageSearchButton;
    private ToolStripButton helpButton;
    private StatusStrip statusBar;
    private ToolStripStatusLabel statusLabel;
    private ToolStripSeparator windowSeparator;
    private ToolStripMenuItem settingsMenuItem;
    private ToolStripMenuItem cleanPortraitsMenuItem;
    private ToolStripMenuItem compactDatabaseMenuItem;
    private ToolStripSeparator extrasSeparator;
    private ToolStripMenuItem externalLoginMenuItem;


    /// <summary>
    /// Display names indexed by UpdateStatus as 0 SQLite, 1 SqlServer, 2 SqlServerCompact and 3
    /// Jet. The array stays null until MainForm_Load creates it with four entries on x86 and three
    /// on any other architecture.
    /// </summary>
    private String[] databaseTypeNames = null;

    #endregion

     public MainForm()
    {
        InitializeComponent();
      
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    /// <summary>
    /// Handlers are bound to the item fields, so changing an item's Text changes only its caption,
    /// not what it runs.
    /// </summary>
    private void InitializeComponent()
    {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
        this.mainMenu = new System.Windows.Forms.MenuStrip();
        this.databaseMenu = new System.Windows.Forms.ToolStripMenuItem();
        this.openDatabaseMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.closeDatabaseMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.databaseSeparator1 = new System.Windows.Forms.ToolStripSeparator();
        this.createDatabaseMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.checkConnectionMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.databaseSeparator2 = new System.Windows.Forms.ToolStripSeparator();
        this.deleteDatabaseMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.databaseSeparator3 = new System.Windows.Forms.ToolStripSeparator();
        this.exitMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.operationMenu = new System.Windows.Forms.ToolStripMenuItem();
        this.pageSearchMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.operationSeparator = new System.Windows.Forms.ToolStripSeparator();
        this.singleEditorMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.editorAMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.editorBMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.windowMenu = new System.Windows.Forms.ToolStripMenuItem();
        this.cascadeMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.windowSeparator = new System.Windows.Forms.ToolStripSeparator();
        this.tileHorizontalMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.tileVerticalMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.closeWindowMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.extrasMenu = new System.Windows.Forms.ToolStripMenuItem();
        this.settingsMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.externalLoginMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.cleanPortraitsMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.compactDatabaseMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.extrasSeparator = new System.Windows.Forms.ToolStripSeparator();
        this.recordListMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.changePasswordMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.infoMenu = new System.Windows.Forms.ToolStripMenuItem();
        this.helpMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.homepageMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.aboutMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.toolBar = new System.Windows.Forms.ToolStrip();
        this.openDatabaseButton = new System.Windows.Forms.ToolStripButton();
        this.pageSearchButton = new System.Windows.Forms.ToolStripButton();
        this.helpButton = new System.Windows.Forms.ToolStripButton();
        this.statusBar = new System.Windows.Forms.StatusStrip();
        this.statusLabel = new System.Windows.Forms.ToolStripStatusLabel();
        this.mainMenu.SuspendLayout();
        this.toolBar.SuspendLayout();
        this.statusBar.SuspendLayout();
        this.SuspendLayout();
        // 
        // mainMenu
        // 
        this.mainMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.databaseMenu,
        this.operationMenu,
        this.windowMenu,
        this.extrasMenu,
        this.infoMenu});
        this.mainMenu.Location = new System.Drawing.Point(0, 0);
        this.mainMenu.Name = "MainMenu";
        this.mainMenu.Size = new System.Drawing.Size(1184, 26);
        this.mainMenu.TabIndex = 0;
        this.mainMenu.Text = "MainMenu";
        // 
        // databaseMenu
        // 
        this.databaseMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.openDatabaseMenuItem,
        this.closeDatabaseMenuItem,
        this.databaseSeparator1,
        this.createDatabaseMenuItem,
        this.checkConnectionMenuItem,
        this.databaseSeparator2,
        this.deleteDatabaseMenuItem,
        this.databaseSeparator3,
        this.exitMenuItem});
        this.databaseMenu.Name = "qi";
        this.databaseMenu.Size = new System.Drawing.Size(85, 22);
        this.databaseMenu.Text = "Datei; Datenbank";
        // 
        // openDatabaseMenuItem
        // 
        this.openDatabaseMenuItem.Name = "qo";
        this.openDatabaseMenuItem.Size = new System.Drawing.Size(250, 22);
        this.openDatabaseMenuItem.Text = "Neue Datenbank erstellen ...";
        this.openDatabaseMenuItem.Click += new System.EventHandler(this.openDatabaseMenuItem_Click);
        // 
        // closeDatabaseMenuItem
        // 
        this.closeDatabaseMenuItem.Name = "qp";
        this.closeDatabaseMenuItem.Size = new System.Drawing.Size(250, 22);
        this.closeDatabaseMenuItem.Text = "Datenbank öffnen ...";
        this.closeDatabaseMenuItem.Click += new System.EventHandler(this.closeDatabaseMenuItem_Click);
        // 
        // databaseSeparator1
        // 
        this.databaseSeparator1.Name = "qq";
        this.databaseSeparator1.Size = new System.Drawing.Size(247, 6);
        // 
        // createDatabaseMenuItem
        // 
        this.createDatabaseMenuItem.Name = "qr";
        this.createDatabaseMenuItem.Size = new System.Drawing.Size(250, 22);
        this.createDatabaseMenuItem.Text = "Datenbank-Benutzer ...";
        this.createDatabaseMenuItem.Click += new System.EventHandler(this.createDatabaseMenuItem_Click);
        // 
        // checkConnectionMenuItem
        // 
        this.checkConnectionMenuItem.Name = "qs";
        this.checkConnectionMenuItem.Size = new System.Drawing.Size(250, 22);
        this.checkConnectionMenuItem.Text = "Datenbankstruktur prüfen ...";
        this.checkConnectionMenuItem.Click += new System.EventHandler(this.checkConnectionMenuItem_Click);
        // 
        // databaseSeparator2
        // 
        this.databaseSeparator2.Name = "qt";
        this.databaseSeparator2.Size = new System.Drawing.Size(247, 6);
        // 
        // deleteDatabaseMenuItem
        // 
        this.deleteDatabaseMenuItem.Name = "qu";
        this.deleteDatabaseMenuItem.Size = new System.Drawing.Size(250, 22);
        this.deleteDatabaseMenuItem.Text = "Aktuelle Datenbank löschen ...";
        this.deleteDatabaseMenuItem.Click += new System.EventHandler(this.deleteDatabaseMenuItem_Click);
        // 
        // databaseSeparator3
        // 
        this.databaseSeparator3.Name = "qv";
        this.databaseSeparator3.Size = new System.Drawing.Size(247, 6);
        // 
        // exitMenuItem
        // 
        this.exitMenuItem.Name = "qj";
        this.exitMenuItem.Size = new System.Drawing.Size(250, 22);
        this.exitMenuItem.Text = "Beenden";
        this.exitMenuItem.Click += new System.EventHandler(this.exitMenuItem_Click);
        // 
        // operationMenu
        // 
        this.operationMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.pageSearchMenuItem,
        this.operationSeparator,
        this.singleEditorMenuItem,
        this.editorAMenuItem,
        this.editorBMenuItem});
        this.operationMenu.Name = "qw";
        this.operationMenu.Size = new System.Drawing.Size(61, 22);
        this.operationMenu.Text = "Vorgang";
        // 
        // pageSearchMenuItem
        // 
        this.pageSearchMenuItem.Name = "qx";
        this.pageSearchMenuItem.Size = new System.Drawing.Size(160, 22);
        this.pageSearchMenuItem.Text = "Kampf Einzel";
        this.pageSearchMenuItem.Click += new System.EventHandler(this.pageSearchMenuItem_Click);
        // 
        // operationSeparator
        // 
        this.operationSeparator.Name = "qy";
        this.operationSeparator.Size = new System.Drawing.Size(157, 6);
        // 
        // singleEditorMenuItem
        // 
        this.singleEditorMenuItem.Name = "qz";
        this.singleEditorMenuItem.Size = new System.Drawing.Size(160, 22);
        this.singleEditorMenuItem.Text = "NSC Einzel";
        this.singleEditorMenuItem.Click += new System.EventHandler(this.singleEditorMenuItem_Click);
        // 
        // editorAMenuItem
        // 
        this.editorAMenuItem.Name = "ra";
        this.editorAMenuItem.Size = new System.Drawing.Size(160, 22);
        this.editorAMenuItem.Text = "Kampf-Editor";
        this.editorAMenuItem.Click += new System.EventHandler(this.editorAMenuItem_Click);
        // 
        // editorBMenuItem
        // 
        this.editorBMenuItem.Name = "rb";
        this.editorBMenuItem.Size = new System.Drawing.Size(160, 22);
        this.editorBMenuItem.Text = "NSC-Editor";
        this.editorBMenuItem.Click += new System.EventHandler(this.editorBMenuItem_Click);
        // 
        // windowMenu
        // 
        this.windowMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.cascadeMenuItem,
        this.windowSeparator,
        this.tileHorizontalMenuItem,
        this.tileVerticalMenuItem,
        this.closeWindowMenuItem});
        this.windowMenu.Name = "rc";
        this.windowMenu.Size = new System.Drawing.Size(97, 22);
        this.windowMenu.Text = "Arbeitsbereich";
        // 
        // cascadeMenuItem
        // 
        this.cascadeMenuItem.Name = "rd";
        this.cascadeMenuItem.Size = new System.Drawing.Size(177, 22);
        this.cascadeMenuItem.Text = "Überlappend";
        this.cascadeMenuItem.Click += new System.EventHandler(this.cascadeMenuItem_Click);
        // 
        // windowSeparator
        // 
        this.windowSeparator.Name = "rq";
        this.windowSeparator.Size = new System.Drawing.Size(174, 6);
        // 
        // tileHorizontalMenuItem
        // 
        this.tileHorizontalMenuItem.Name = "re";
        this.tileHorizontalMenuItem.Size = new System.Drawing.Size(177, 22);
        this.tileHorizontalMenuItem.Text = "Horizontal kacheln";
        this.tileHorizontalMenuItem.Click += new System.EventHandler(this.tileHorizontalMenuItem_Click);
        // 
        // tileVerticalMenuItem
        // 
        this.tileVerticalMenuItem.Name = "rf";
        this.tileVerticalMenuItem.Size = new System.Drawing.Size(177, 22);
        this.tileVerticalMenuItem.Text = "Vertikal kacheln";
        this.tileVerticalMenuItem.Click += new System.EventHandler(this.tileVerticalMenuItem_Click);
        // 
        // closeWindowMenuItem
        // 
        this.closeWindowMenuItem.Name = "rg";
        this.closeWindowMenuItem.Size = new System.Drawing.Size(177, 22);
        this.closeWindowMenuItem.Text = "Schließen";
        this.closeWindowMenuItem.Click += new System.EventHandler(this.closeWindowMenuItem_Click);
        // 
        // extrasMenu
        // 
        this.extrasMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.settingsMenuItem,
        this.externalLoginMenuItem,
        this.cleanPortraitsMenuItem,
        this.compactDatabaseMenuItem,
        this.extrasSeparator,
        this.recordListMenuItem,
        this.changePasswordMenuItem});
        this.extrasMenu.Name = "rh";
        this.extrasMenu.Size = new System.Drawing.Size(62, 22);
        this.extrasMenu.Text = "Extras";
        // 
        // settingsMenuItem
        // 
        this.settingsMenuItem.Name = "rr";
        this.settingsMenuItem.Size = new System.Drawing.Size(334, 22);
        this.settingsMenuItem.Text = "Einstellungen ...";
        this.settingsMenuItem.Click += new System.EventHandler(this.settingsMenuItem_Click);
        // 
        // externalLoginMenuItem
        // 
        this.externalLoginMenuItem.Name = "rv";
        this.externalLoginMenuItem.Size = new System.Drawing.Size(334, 22);
        this.externalLoginMenuItem.Text = "Externe Anmeldung ...";
        this.externalLoginMenuItem.Click += new System.EventHandler(this.externalLoginMenuItem_Click);
        // 
        // cleanPortraitsMenuItem
        // 
        this.cleanPortraitsMenuItem.Name = "rs";
        this.cleanPortraitsMenuItem.Size = new System.Drawing.Size(334, 22);
        this.cleanPortraitsMenuItem.Text = "NSC-Portrait-Verzeichnis bereinigen ...";
        this.cleanPortraitsMenuItem.Click += new System.EventHandler(this.cleanPortraitsMenuItem_Click);
        // 
        // compactDatabaseMenuItem
        // 
        this.compactDatabaseMenuItem.Name = "rt";
        this.compactDatabaseMenuItem.Size = new System.Drawing.Size(334, 22);
        this.compactDatabaseMenuItem.Text = "SQLite-Datenbank bereinigen und verdichten ...";
        this.compactDatabaseMenuItem.Click += new System.EventHandler(this.compactDatabaseMenuItem_Click);
        // 
        // extrasSeparator
        // 
        this.extrasSeparator.Name = "ru";
        this.extrasSeparator.Size = new System.Drawing.Size(331, 6);
        // 
        // recordListMenuItem
        // 
        this.recordListMenuItem.Name = "ri";
        this.recordListMenuItem.Size = new System.Drawing.Size(334, 22);
        this.recordListMenuItem.Text = "Abbruch-Prüfung ( Datenbank-Diagnose ) ...";
        this.recordListMenuItem.Click += new System.EventHandler(this.recordListMenuItem_Click);
        // 
        // changePasswordMenuItem
        // 
        this.changePasswordMenuItem.Name = "rj";
        this.changePasswordMenuItem.Size = new System.Drawing.Size(334, 22);
        this.changePasswordMenuItem.Text = "Simulation ( Datenbank-Meldung )...";
        this.changePasswordMenuItem.Click += new System.EventHandler(this.changePasswordMenuItem_Click);
        // 
        // infoMenu
        // 
        this.infoMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.helpMenuItem,
        this.homepageMenuItem,
        this.aboutMenuItem});
        this.infoMenu.Name = "qk";
        this.infoMenu.Size = new System.Drawing.Size(75, 22);
        this.infoMenu.Text = " ?    Info ";
        // 
        // helpMenuItem
        // 
        this.helpMenuItem.Name = "ql";
        this.helpMenuItem.Size = new System.Drawing.Size(178, 22);
        this.helpMenuItem.Text = "Kapitel \'Benutzung\' ...";
        this.helpMenuItem.Click += new System.EventHandler(this.helpMenuItem_Click);
        // 
        // homepageMenuItem
        // 
        this.homepageMenuItem.Name = "qm";
        this.homepageMenuItem.Size = new System.Drawing.Size(178, 22);
        this.homepageMenuItem.Text = "Internet Homepage ...";
        this.homepageMenuItem.Click += new System.EventHandler(this.homepageMenuItem_Click);
        // 
        // aboutMenuItem
        // 
        this.aboutMenuItem.Name = "qn";
        this.aboutMenuItem.Size = new System.Drawing.Size(178, 22);
        this.aboutMenuItem.Text = "Über ...";
        this.aboutMenuItem.Click += new System.EventHandler(this.aboutMenuItem_Click);
        // 
        // toolBar
        // 
        this.toolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
        this.toolBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.openDatabaseButton,
        this.pageSearchButton,
        this.helpButton});
        this.toolBar.Location = new System.Drawing.Point(0, 26);
        this.toolBar.Name = "toolStrip1";
        this.toolBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
        this.toolBar.Size = new System.Drawing.Size(1184, 25);
        this.toolBar.TabIndex = 1;
        this.toolBar.Text = "toolStrip1";
        // 
        // openDatabaseButton
        // 
        this.openDatabaseButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.openDatabaseButton.Image = ((System.Drawing.Image)(resources.GetObject("rl.Image")));
        this.openDatabaseButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.openDatabaseButton.Margin = new System.Windows.Forms.Padding(2, 1, 0, 2);
        this.openDatabaseButton.Name = "rl";
        this.openDatabaseButton.Size = new System.Drawing.Size(23, 22);
        this.openDatabaseButton.ToolTipText = "Datenbank öffnen ...";
        this.openDatabaseButton.Click += new System.EventHandler(this.openDatabaseButton_Click);
        // 
        // pageSearchButton
        // 
        this.pageSearchButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.pageSearchButton.Image = ((System.Drawing.Image)(resources.GetObject("rm.Image")));
        this.pageSearchButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.pageSearchButton.Name = "rm";
        this.pageSearchButton.Size = new System.Drawing.Size(23, 22);
        this.pageSearchButton.ToolTipText = "neuer NSC-Einzel ...";
        this.pageSearchButton.Visible = false;
        this.pageSearchButton.Click += new System.EventHandler(this.pageSearchButton_Click);
        // 
        // helpButton
        // 
        this.helpButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.helpButton.Image = ((System.Drawing.Image)(resources.GetObject("rn.Image")));
        this.helpButton.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.helpButton.Name = "rn";
        this.helpButton.Size = new System.Drawing.Size(23, 22);
        this.helpButton.ToolTipText = "Klasse Agent";
        this.helpButton.Click += new System.EventHandler(this.helpButton_Click);
        // 
        // statusBar
        // 
        this.statusBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.statusLabel});
        this.statusBar.Location = new System.Drawing.Point(0, 739);
        this.statusBar.Name = "statusStrip1";
        this.statusBar.Size = new System.Drawing.Size(1184, 23);
        this.statusBar.TabIndex = 2;
        this.statusBar.Text = "statusStrip1";
        // 
        // statusLabel
        // 
        this.statusLabel.Margin = new System.Windows.Forms.Padding(5, 3, 0, 2);
        this.statusLabel.Name = "rp";
        this.statusLabel.Size = new System.Drawing.Size(48, 18);
        this.statusLabel.Text = "statusL";
        // 
        // MainForm
        // 
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
        this.ClientSize = new System.Drawing.Size(1184, 762);
        this.Controls.Add(this.statusBar);
        this.Controls.Add(this.toolBar);
        this.Controls.Add(this.mainMenu);
        this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
        this.IsMdiContainer = true;
        this.MainMenuStrip = this.mainMenu;
        this.Name = "MdiMainForm";
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = "BX J Reloaded - Datenbank-Version R.T. für Rollenspiele Datenbank-Verwaltung";
        this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm_FormClosing);
        this.Load += new System.EventHandler(this.MainForm_Load);
        this.mainMenu.ResumeLayout(false);
        this.mainMenu.PerformLayout();
        this.toolBar.ResumeLayout(false);
        this.toolBar.PerformLayout();
        this.statusBar.ResumeLayout(false);
        this.statusBar.PerformLayout();
        this.ResumeLayout(false);
        this.PerformLayout();

    }


    /// <summary>
    /// Asks for a file, wraps its path in a connection string and rejects files that
    /// IsValidDatabase refuses. It then reads the user table and the first defaults row to fill the
    /// sign-in dialog. Only an OK result saves the dialog's edit mode and editor id, records the
    /// user name and makes the connection current through SetConnection. Every other path returns
    /// false and leaves the current connection as it was.
    /// </summary>
    private bool OpenDatabase()
    {
        string database = String.Empty;

        string selectedFilePath = FileDialogs.ShowOpenFileDialog(UiText.SelectDatabaseTitle, string.Empty, string.Empty, UiText.DatabaseFilterName + "|*" + UiText.DatabaseExtension);
        // An empty path returns false here, before any database access.
        if (selectedFilePath == string.Empty)
        {
            return false;
        }
        // Example: C:\db\a.jj3 becomes Data Source='C:\db\a.jj3'.
        database = UiText.ConnectionPrefix + selectedFilePath + UiText.ConnectionSuffix;

        // Update repaints the form before the wait cursor and the blocking database reads begin.
        this.Update();
        Cursor.Current = Cursors.WaitCursor;
        
        // Package load
        AppContext.PendingMessage = string.Empty;
        // A rejected file stops here with a message, and the sign-in tables are never read.
        if (!IsValidDatabase(database))
        {
            MessageBox.Show(UiText.DatabaseNotRecognized, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return false;
        }

        #region Edit Access

        // The session uses AppContext.Container as it stands now. SetConnection resets the
        // container only after a successful sign-in.
        DbSession appAccessDao = new DbSession(AppContext.Container, database);

        appAccessDao.EnableForeignKeys();
        System.Data.DataTable users = new DataTable();

        appAccessDao.FillDataTable(users, UiText.UsersTable, false);
        
        System.Data.DataTable defaults = new DataTable();

        appAccessDao.FillDataTable(defaults, UiText.DefaultsTable, false);
        // Rows[0] relies on IsValidDatabase having found at least one defaults row. An empty table
        // would throw here, and the exception would reach the catch in openDatabaseMenuItem_Click.
        string defaultAdmin = defaults.Rows[0][UiText.LoginColumn].ToString();
        string defaultPassword = defaults.Rows[0][UiText.PasswordColumn].ToString();
        // The session is finished before the dialog opens. The dialog works only on the in-memory
        // tables and the two strings.
        appAccessDao.FinishDatabase();

        DatabaseEditDialog dialog = new DatabaseEditDialog(defaultPassword, defaultAdmin, users.DefaultView, UiText.LoginTitle, UiText.LoginCancel);
        // The current settings seed the dialog, so it opens on the last used edit mode and editor
        // id.
        dialog.SetEditMode(AppContext.Settings.EditMode);
        dialog.SetEditorId(AppContext.Settings.EditorId);
        
        dialog.ShowDialog(this);
        if (dialog.DialogResult == DialogResult.OK)
        {
            // Settings are written to the XML file here as well as when the form closes.
            AppContext.Settings.EditMode = dialog.GetEditMode();
            AppContext.Settings.EditorId = dialog.GetEditorId();
            AppContext.SettingsFile.PrintXml(AppContext.Settings);
        
            AppContext.UserName = dialog.GetUserName();
            SetConnection(true, database);
            return true;
        }
        else
        {
            return false;
        }
        #endregion
    }

    /// <summary>
    /// Creates a database file at a chosen path. It deletes any existing file there, creates the
    /// file, builds tables when the configured type is SQLite, then inserts seed rows that all
    /// carry one creation date. Every step's bool goes into a single OperationResult, so later
    /// steps still run after an earlier one fails. Any recorded error makes the method return
    /// false. It never changes the current connection.
    /// </summary>
    private bool CreateDatabase()
    {
        #region Variables

        OperationResult service = new OperationResult();

        string library;
        string connectionString = String.Empty;
        DialogResult res;
        VerifierBase dbAdmin = null;
        int i, j;
        string col;
        string master;
        bool ok;
        #endregion

        library = FileDialogs.ShowSaveFileDialog(UiText.SelectDatabaseTitle, string.Empty, string.Empty, UiText.DatabaseFilterName + "|*" + UiText.DatabaseExtension);
        
        if (library == string.Empty)
        {
            return false;
        }
        connectionString = UiText.ConnectionPrefix + library + UiText.ConnectionSuffix;
        // The file handler is always built for SQLite here. Settings.DatabaseType only chooses the
        // overwrite prompt and the table step below.
        dbAdmin = DbFactory.Instance(AwDatabaseType.SQLite, connectionString);

        bool fileExists = false;
        if (dbAdmin != null)
        {
            fileExists = dbAdmin.FileExists();
        }

        #region Already existing?

        // Only the SqlServer setting asks before overwriting, and answering No returns before
        // anything is deleted. For the other types an existing file is deleted without a prompt.
        if (fileExists)
        {
            switch (AppContext.Settings.DatabaseType)
            {
                case AwDatabaseType.SqlServer:
                    res = MessageBox.Show(UiText.CreateDatabaseWarning, UiText.MessageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                    if (res == DialogResult.No)
                    {
                        return false;
                    }
                    break;
               
                case AwDatabaseType.SQLite:
                    break;
                
                case AwDatabaseType.SqlServerCompact:
                    break;
                
                case AwDatabaseType.JetDatabase:
                    break;
            }
            // Runs only for an existing file, and before Create.
            dbAdmin.Delete();
        }
        #endregion
        Cursor.Current = Cursors.WaitCursor;
        
        // CreateLibrary
        string dateStart = AppContext.FormatDate(DateTime.Now);
        // A null handler counts as a failed create but does not stop the run, so the session steps
        // below still execute.
        if (dbAdmin != null)
        {
            ok = dbAdmin.Create();
        }
        else
        {
            ok = false;
        }
        service.SetIsOk(ok);
        #region Tables
        // A new session on the created file; its results go into the same OperationResult.
        DbSession appAccess = new DbSession(AppContext.Container, connectionString);
        ok = appAccess.EnableForeignKeys();
        service.SetIsOk(ok);
        // Table statements run only for the SQLite setting. The seed inserts after this switch run
        // for every type.
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
                {
                    #region Create tables
                    // Each statement is assembled from resolved fragments and run as one
                    // ExecuteNonQuery. A failing statement adds one error, and the next statement
                    // still runs.
                    master = StringResolver.Resolve(-1511825578);
                    master += StringResolver.Resolve(-1511825590);
                    master += StringResolver.Resolve(-1511825632);
                    master += StringResolver.Resolve(-1511825639);
                    master += StringResolver.Resolve(-1511825412);
                    master += StringResolver.Resolve(-1511825449);
                    master += StringResolver.Resolve(-1511822008);
                    ok = appAccess.ExecuteNonQuery(master, false);
                    service.SetIsOk(ok);

                    master = StringResolver.Resolve(-1511825463);
                    master += StringResolver.Resolve(-1511825491);
                    master += StringResolver.Resolve(-1511825510);
                    master += StringResolver.Resolve(-1511826313);
                    master += StringResolver.Resolve(-1511826322);
                    master += StringResolver.Resolve(-1511826363);
                    master += StringResolver.Resolve(-1511826381);
                    master += StringResolver.Resolve(-1511826410);
                    master += StringResolver.Resolve(-1511826423);
                    master += StringResolver.Resolve(-1511822008);
                    ok = appAccess.ExecuteNonQuery(master, false);
                    service.SetIsOk(ok);

                    master = StringResolver.Resolve(-1511826218);
                    master += StringResolver.Resolve(-1511826230);
                    master += StringResolver.Resolve(-1511826265);
                    master += StringResolver.Resolve(-1511826276);
                    master += StringResolver.Resolve(-1511826293);
                    master += StringResolver.Resolve(-1511826078);
                    master += StringResolver.Resolve(-1511826081);
                    master += StringResolver.Resolve(-1511826127);
                    master += StringResolver.Resolve(-1511826133);
                    master += StringResolver.Resolve(-1511826173);
                    master += StringResolver.Resolve(-1511825925);
                    master += StringResolver.Resolve(-1511825965);
                    master += StringResolver.Resolve(-1511825974);
                    master += StringResolver.Resolve(-1511826015);
                    master += StringResolver.Resolve(-1511826022);
                    master += StringResolver.Resolve(-1511826829);
                    master += StringResolver.Resolve(-1511826860);
                    master += StringResolver.Resolve(-1511826867);
                    master += StringResolver.Resolve(-1511826908);
                    master += StringResolver.Resolve(-1511826913);
                    master += StringResolver.Resolve(-1511826702);
                    master += StringResolver.Resolve(-1511822008);
                    ok = appAccess.ExecuteNonQuery(master, false);
                    service.SetIsOk(ok);
                    #endregion
                }
                break;

            case AwDatabaseType.SqlServer:
                break;
            
            case AwDatabaseType.SqlServerCompact:
                break;
            
            case AwDatabaseType.JetDatabase:
                break;
        }
        // This seed row carries Application.ProductName and Captions.Text5, the two values
        // IsValidDatabase compares the first defaults row against.
        master = StringResolver.Resolve(-1511826721);
        master += StringResolver.Resolve(-1511826767) + Application.ProductName +
            StringResolver.Resolve(-1511826783) + Captions.Text5 +
            StringResolver.Resolve(-1511826773) + dateStart +
            StringResolver.Resolve(-1511826810);
        ok = appAccess.ExecuteNonQuery(master, false);
        service.SetIsOk(ok);
        master = StringResolver.Resolve(-1511826801) + dateStart + StringResolver.Resolve(-1511826810);
        ok = appAccess.ExecuteNonQuery(master, false);
        service.SetIsOk(ok);
        // Inserts 99 rows, for j = 1 to 99. j.ToString("D") gives the plain number with no
        // padding, so 7 becomes "7".
        for (j = 1; j < 100; j ++)
        {
            col = j.ToString("D");
            master = StringResolver.Resolve(-1511826633) + col +
                StringResolver.Resolve(-1511826663) + col +
                StringResolver.Resolve(-1511826442) + dateStart +
                StringResolver.Resolve(-1511826810);
            ok = appAccess.ExecuteNonQuery(master, false);
            service.SetIsOk(ok);
        }
        // Inserts three rows, for i = 1 to 3. The number is placed twice, once as col and once as
        // i.ToString(), so i = 2 puts "2" in both places.
        for (i = 1; i <= 3; i++)
        {
            col = i.ToString("D");
            master = StringResolver.Resolve(-1511826451) + col +
                StringResolver.Resolve(-1511826505) + i.ToString() +
                StringResolver.Resolve(-1511826442) + dateStart +
                StringResolver.Resolve(-1511826810);
            ok = appAccess.ExecuteNonQuery(master, false);
            service.SetIsOk(ok);
        }
        master = StringResolver.Resolve(-1511826526) + dateStart + StringResolver.Resolve(-1511826810);
        ok = appAccess.ExecuteNonQuery(master, false);
        service.SetIsOk(ok);
        master = StringResolver.Resolve(-1511827359) + dateStart + StringResolver.Resolve(-1511826810);
        ok = appAccess.ExecuteNonQuery(master, false);
        service.SetIsOk(ok);
        master = StringResolver.Resolve(-1511827424) + dateStart + StringResolver.Resolve(-1511826810);
        ok = appAccess.ExecuteNonQuery(master, false);
        service.SetIsOk(ok);
        // FinishDatabase's result counts like any other step.
        ok = appAccess.FinishDatabase();
        service.SetIsOk(ok);
        #endregion
        Cursor.Current = Cursors.Default;
        // One failed step anywhere is enough to show the failure message and return false.
        if (0 < service.GetErrorCount())
        {
            MessageBox.Show(UiText.OperationFailed, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return false;
        }
        else
        {
            MessageBox.Show(UiText.OperationSucceeded, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return true;
        }
    }

    #region Private Method CheckConnection

    /// <summary>
    /// With no current connection this fails without touching any database. Otherwise it builds a
    /// handler for the configured type and reports the result of that handler's Compact call as the
    /// outcome. SqlServer builds the handler from the system connection string setting; the file
    /// types pass the type itself. A type outside the switch leaves the handler null, which counts
    /// as a failure.
    /// </summary>
    private bool CheckConnection()
    {
        OperationResult service = new OperationResult();

        Cursor.Current = Cursors.WaitCursor;
        // Valid connection
        if (AppContext.ConnectionString == string.Empty)
        {
            service.SetIsOk(false);
        }
        else
        {
            VerifierBase connection = null;
            switch (AppContext.Settings.DatabaseType)
            {
                case AwDatabaseType.SqlServer:
                    connection = DbFactory.Instance(AppContext.Settings.SysDatabaseConnectionStringSql, AppContext.ConnectionString);
                    break;
                
                case AwDatabaseType.SQLite:
                case AwDatabaseType.SqlServerCompact:
                case AwDatabaseType.JetDatabase:
                    connection =
                    DbFactory.Instance(AppContext.Settings.DatabaseType, AppContext.ConnectionString);
                    break;
            }
            bool b = false;
            if (connection != null)
            {
                b = connection.Compact();
            }
            service.SetIsOk(b);
        }
        Cursor.Current = Cursors.Default;
        if (0 < service.GetErrorCount())
        {
            MessageBox.Show(UiText.OperationFailed, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return false;
        }
        else
        {
            MessageBox.Show(UiText.ConnectionChecked, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            return true;
        }
    }
    #endregion
    #region Private Method ChangePasswords

    /// <summary>
    /// Reads two values with ExecuteScalar and shows them in PasswordChangeForm. On OK it writes
    /// the two new values back as two statements, each value escaped by EscapeSqlText and closed by
    /// ConnectionSuffix. Both writes always run, and either one failing makes the method report
    /// failure. Cancel returns false without writing anything.
    /// </summary>
    private bool ChangePasswords()
    {
        OperationResult service = new OperationResult();

        DbSession appAccessDao = new DbSession(AppContext.Container, AppContext.ConnectionString);
        appAccessDao.EnableForeignKeys();
        
        string sourceCatalog = appAccessDao.ExecuteScalar(UiText.PrimaryPasswordQuery, false).ToString();

        string initialCatalog = appAccessDao.ExecuteScalar(UiText.SecondaryPasswordQuery, false).ToString();
        appAccessDao.FinishDatabase();
        PasswordChangeForm dialog = new PasswordChangeForm(initialCatalog, sourceCatalog);
        dialog.ShowDialog(this);
        if (dialog.DialogResult == DialogResult.OK)
        {
            // This reuses appAccessDao, which was finished before the dialog, by calling
            // EnableForeignKeys on it again.
            appAccessDao.EnableForeignKeys();
            string command = UiText.SecondaryPasswordCommand + EscapeSqlText(dialog.GetSecondaryPassword()) + UiText.ConnectionSuffix;
            bool ok = appAccessDao.ExecuteNonQuery(command, false);
            service.SetIsOk(ok);

            command = UiText.PrimaryPasswordCommand + EscapeSqlText(dialog.GetPrimaryPassword()) + UiText.ConnectionSuffix;
            ok = appAccessDao.ExecuteNonQuery(command, false);
            service.SetIsOk(ok);
            appAccessDao.FinishDatabase();

            if (service.GetErrorCount() == 0)
            {
                MessageBox.Show(UiText.OperationSucceeded, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return true;
            }
            else
            {
                MessageBox.Show(UiText.OperationFailed, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return false;
            }
        }
        else
        {
            return false;
        }
    }

    /// <summary>
    /// Doubles every single quote so the value stays inside a quoted SQL literal: O'Neil becomes
    /// O''Neil. A null value is returned as null.
    /// </summary>
    private static string EscapeSqlText(string value)
    {
        return value == null ? null : value.Replace("'", "''");
    }
    #endregion
    #region Private Method IsValidDatabase

    /// <summary>
    /// Accepts a database only when the fill reports no error and the first defaults row holds
    /// Application.ProductName and Captions.Text5 in two resolved columns. A missing column makes
    /// the row indexer throw, and the catch turns that into false. An empty table also gives false.
    /// </summary>
    private bool IsValidDatabase(string database)
    {
        bool valid;
        OperationResult service = new OperationResult();
        System.Data.DataTable defaults = new DataTable();
        DbSession appAccessDao = new DbSession(AppContext.Container, database);
        string defaultsTable = UiText.DefaultsTable;
        bool ok = appAccessDao.FillDataTable(defaults, defaultsTable, true);
        service.SetIsOk(ok);
        if (0 < defaults.Rows.Count)
        {
            DataRow row = defaults.Rows[0];
            try
            {
                if (row[StringResolver.Resolve(-1511824951)].ToString() == Application.ProductName &&
                    row[StringResolver.Resolve(-1511824978)].ToString() == Captions.Text5)
                {
                    valid = true;
                }
                else
                {
                    valid = false;
                }
            }
            catch
            {
                valid = false;
            }
        }
        else
        {
            valid = false;
        }
        // A fill error overrides a matching row and makes the result false.
        if (0 < service.GetErrorCount())
        {
            return false;
        }
        return valid;
    }
    #endregion
    #region Private Method SetConnection

   /// <summary>
   /// ok set to true stores path as the connection string and builds the display info from
   /// AppContext.DatabaseName in quotes. ok set to false clears both values. Container is reset to
   /// Default on both paths.
   /// </summary>
   private void SetConnection(bool ok, string path)
    {
        
            if (ok)
            {
                AppContext.ConnectionString = path;
                AppContext.ConnectionInfo = UiText.ConnectionPrefix + AppContext.DatabaseName + UiText.ConnectionSuffix;
            }
            else
            {
                AppContext.ConnectionString = string.Empty;
                AppContext.ConnectionInfo = string.Empty;
            }
        AppContext.Container = DataContainer.Default;
    }
    #endregion
    #region Private Method MenuView
    /// <summary>
    /// Sets item enablement from several inputs applied in order: whether a connection exists,
    /// whether Settings.EditMode is Admin, and Settings.DatabaseType. The Captions.Text2 mode block
    /// runs last and can only disable items, so it overrides the earlier steps. Example: SqlServer
    /// with mode SHOW_DB first enables delete and the three SqlServer extras, then the mode block
    /// turns all four off again.
    /// </summary>
    private void UpdateMenus()
    {
        bool status;
        if (AppContext.ConnectionString != string.Empty)
        {
            status = true;
        }
        else
        {
            status = false;
        }
        closeDatabaseMenuItem.Enabled = status;
        checkConnectionMenuItem.Enabled = status;
        pageSearchMenuItem.Enabled = status;
        cascadeMenuItem.Enabled = status;
        tileHorizontalMenuItem.Enabled = status;
        tileVerticalMenuItem.Enabled = status;
        closeWindowMenuItem.Enabled = status;
        #region If Access Authorisation
        // Non-admin users get these five items disabled even while connected.
        if (AppContext.Settings.EditMode == AppEditMode.Admin)
        {
            singleEditorMenuItem.Enabled = status;
            editorAMenuItem.Enabled = status;
            editorBMenuItem.Enabled = status;
            changePasswordMenuItem.Enabled = status;
            recordListMenuItem.Enabled = status;
        }
        else
        {
            singleEditorMenuItem.Enabled = false;
            editorAMenuItem.Enabled = false;
            editorBMenuItem.Enabled = false;
            changePasswordMenuItem.Enabled = false;
            recordListMenuItem.Enabled = false;
        }
        #endregion
        #region  DatabaseType
        // The delete item's enablement depends only on the database type, not on whether a
        // connection exists.
        switch(AppContext.Settings.DatabaseType)
        {
        	case AwDatabaseType.SQLite:
        	case AwDatabaseType.SqlServer:
        	case AwDatabaseType.SqlServerCompact:
                deleteDatabaseMenuItem.Enabled = true;
        		break;
        	default:
                deleteDatabaseMenuItem.Enabled = false;
        	    break;
        }

        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SqlServer:
                externalLoginMenuItem.Enabled = true;
                cleanPortraitsMenuItem.Enabled = true;
                compactDatabaseMenuItem.Enabled = true;
                break;
            
            default:
                externalLoginMenuItem.Enabled = false;
        	    cleanPortraitsMenuItem.Enabled = false;
                compactDatabaseMenuItem.Enabled = false;
                break;

        }
        #endregion
        #region  SimUsers

        // Visibility is reset to true on every call. The search button is shown only while
        // connected.
        databaseSeparator2.Visible = true;
        deleteDatabaseMenuItem.Visible = true;
        pageSearchButton.Visible = status;
        string mode = Captions.Text2;
        if (mode == UiText.ModeShowDatabase || mode == UiText.ModeDatabaseAccess)
        {
            deleteDatabaseMenuItem.Enabled = false;
            cascadeMenuItem.Enabled = false;
            tileHorizontalMenuItem.Enabled = false;
            tileVerticalMenuItem.Enabled = false;
            closeWindowMenuItem.Enabled = false;
            settingsMenuItem.Enabled = false;
            externalLoginMenuItem.Enabled = false;
            cleanPortraitsMenuItem.Enabled = false;
            compactDatabaseMenuItem.Enabled = false;
        }
        #endregion
    }
    #endregion
    #region Private Method OperationStatus
    /// <summary>
    /// Builds the label as prefix plus type name. When connected it appends a separator, the
    /// database name, another separator and the user name. Example: with the SQLite type, if
    /// GetDatabase returns a.jj3 and the user is admin, the label reads "StatusSQLite / a.jj3 /
    /// admin". SqlServer shows the database and server as "db @ server". Index 3 is used only for
    /// Jet, which MainForm_Load allows only on x86, where the array has four entries.
    /// </summary>
    private void UpdateStatus()
    {
        #region Variables
        string database = String.Empty;
        string databaseType = String.Empty;
        #endregion
        #region DabaseType
        switch (AppContext.Settings.DatabaseType)
        {
            case AwDatabaseType.SQLite:
                databaseType = databaseTypeNames[0];
                break;
            
            case AwDatabaseType.SqlServer:
                databaseType = databaseTypeNames[1];
                break;
            
            case AwDatabaseType.SqlServerCompact:
                databaseType = databaseTypeNames[2];
                break;

            case AwDatabaseType.JetDatabase:
                databaseType = databaseTypeNames[3];
                break;
        }
        string connectionStatus;
        connectionStatus = UiText.StatusPrefix + databaseType;
        #endregion
        #region DatabaseConnection
        if (AppContext.ConnectionString != string.Empty)
        {
            DbSession appAccessDao = new DbSession(AppContext.Container, AppContext.ConnectionString);
            switch (AppContext.Settings.DatabaseType)
            {
                case AwDatabaseType.SQLite:
                    database = appAccessDao.GetDatabase();
                    break;
                
                case AwDatabaseType.SqlServer:
                    database = appAccessDao.GetDatabase() + UiText.ServerSeparator + appAccessDao.GetServer();
                    break;
                
                case AwDatabaseType.SqlServerCompact:
                    database = appAccessDao.GetDatabase();
                    break;
                
                case AwDatabaseType.JetDatabase:
                    database = appAccessDao.GetDatabase();
                    break;
            }
            // An empty database name leaves only the type in the label, with no user shown.
            if (database != String.Empty)
            {
                connectionStatus = connectionStatus + UiText.StatusSeparator + database + UiText.UserSeparator + AppContext.UserName;
            }
        }
        #endregion
        statusLabel.Text = connectionStatus;
    }
    #endregion
    #region Private Method FormIsOpen
    /// <summary>
    /// Keeps at most one child per form name and tag. An existing match is activated and restored
    /// from minimized, and the newly passed form is not shown. Otherwise the form becomes an MDI
    /// child, is shown and is then tagged. If any of that throws, the form is closed and a failure
    /// message appears.
    /// </summary>
    private void ShowChild(Form form, Object tag)
    {
        // A non-null result is used as holding at least one form.
        Form[] children = FormHelper.GetMdiChildrenByNameAndTag(this, form.Name, tag);
        if (children != null)
        {
            children[0].Activate();
            if (children[0].WindowState == FormWindowState.Minimized)
            {
                children[0].WindowState = FormWindowState.Normal;
            }
            return;
        }
        else
        {
            Cursor.Current = Cursors.WaitCursor;
            try
            {
                form.MdiParent = this;
                form.Show();
                // The tag is set after Show, and the next ShowChild call with the same name and
                // tag finds this window by it.
                form.Tag = tag;
                
            }
            catch
            {
                form.Close();
                MessageBox.Show(UiText.OperationFailed, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }
        Cursor.Current = Cursors.Default;
    }
    #endregion
    #region Private Method EventLoad
    /// <summary>
    /// Loads settings from XML and keeps the defaults when the result is null. In the DB_ACCESS and
    /// SHOW_DB modes it forces SQLite. It then fills databaseTypeNames according to processor
    /// architecture. Finally it starts disconnected, refreshes menus and status, and restores the
    /// saved window position and size.
    /// </summary>
    private void MainForm_Load(object sender, EventArgs e)
    {
        #region Variables
        AssemblyName assemblyName = Assembly.GetExecutingAssembly().GetName();
        // An AnyCPU build reports MSIL rather than X86, so it takes the three-entry branch below.
        AppContext.Architecture = assemblyName.ProcessorArchitecture;
        AppSettings settings = (AppSettings)AppContext.SettingsFile.GetXml();
        if (settings != null)
        {
            AppContext.Settings = settings;
        }
        #endregion

        string mode = Captions.Text2;
        if (mode != null && mode != UiText.ModeDefault)
        {
            if (mode == UiText.ModeDatabaseAccess || mode == UiText.ModeShowDatabase)
            {
                AppContext.Settings.DatabaseType = AwDatabaseType.SQLite;
            }
        }
        #region ProcessorArchitecture
        if (AppContext.Architecture == ProcessorArchitecture.X86)
        {
            databaseTypeNames = new String[4];
            databaseTypeNames[0] = UiText.DatabaseTypeSQLite;
            databaseTypeNames[1] = UiText.DatabaseTypeSqlServer;
            databaseTypeNames[2] = UiText.DatabaseTypeSqlServerCompact;
            databaseTypeNames[3] = UiText.DatabaseTypeJet;
        }
        else
        {
            databaseTypeNames = new String[3];
            databaseTypeNames[0] = UiText.DatabaseTypeSQLite;
            databaseTypeNames[1] = UiText.DatabaseTypeSqlServer;
            databaseTypeNames[2] = UiText.DatabaseTypeSqlServerCompact;
            // Switching a stored Jet type to SQLite keeps UpdateStatus from reading index 3 of the
            // three-entry array.
            if (AppContext.Settings.DatabaseType == AwDatabaseType.JetDatabase)
            {
                AppContext.Settings.DatabaseType = AwDatabaseType.SQLite;
            }
        }
        #endregion

        SetConnection(false, String.Empty);
        UpdateMenus();
        UpdateStatus();
        WindowLayoutStore service = new WindowLayoutStore();
        service.RestoreWindowPosition(this);
        service.RestoreWindowSize(this);
    }
    #endregion
    #region Private Method EventClosing
    /// <summary>
    /// Runs on every close, including the Close calls in the exit and error handlers. It saves
    /// settings plus window position and size, and it never cancels the close.
    /// </summary>
    private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
    {
        AppContext.SettingsFile.PrintXml(AppContext.Settings);
        WindowLayoutStore service = new WindowLayoutStore();
        service.SaveWindowPosition(this);
        service.SaveWindowSize(this);
    }
    #endregion
    #region Private Event Main Menu

    /// <summary>
    /// Any exception from OpenDatabase is caught. With the Jet container a 64-bit notice is shown
    /// and the main window closes; with any other container a generic failure message appears.
    /// Menus and status are refreshed after every attempt that got past closing the children.
    /// </summary>
    private void openDatabaseMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
            //Check Form Running
            if (!FormHelper.CloseMdiChildren(this)) return;
            try
            {
                OpenDatabase();
            }
            catch
            {
                if (AppContext.Container == DataContainer.Jet)
                {
                    MessageBox.Show(UiText.Only64Bit, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    Close();
                }
                else
                {
                    MessageBox.Show(UiText.OperationFailed, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        UpdateMenus();
        UpdateStatus();
        
    }

    /// <summary>
    /// The connection is dropped only after all child windows have closed.
    /// </summary>
    private void closeDatabaseMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
            //Check Form Running
            if (!FormHelper.CloseMdiChildren(this)) return;
            SetConnection(false, String.Empty);
            UpdateMenus(); 
            UpdateStatus();
    }

    /// <summary>
    /// CreateDatabase leaves the connection unchanged, so menus and status are not refreshed here.
    /// Exceptions follow the same Jet rule as opening a database.
    /// </summary>
    private void createDatabaseMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
        //Check Form Running
        if (!FormHelper.CloseMdiChildren(this)) return;
        try
        {
            CreateDatabase();
        }
        catch
        {
            if (AppContext.Container == DataContainer.Jet)
            {
                MessageBox.Show(UiText.Only64Bit, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                Close();
            }
            else
            {
                MessageBox.Show(UiText.OperationFailed, UiText.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }
    }


    private void checkConnectionMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
        //Check Form Running
        if (!FormHelper.CloseMdiChildren(this)) return;
        CheckConnection();
    }

    private void deleteDatabaseMenuItem_Click(object sender, EventArgs eventArgs)
    {
    }

    /// <summary>
    /// Exit is refused while any child window refuses to close.
    /// </summary>
    private void exitMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
        //Check Form Running
        if (!FormHelper.CloseMdiChildren(this)) return;
        Close();
    }


    #endregion
    #region Private Event Menu 'Vorgänge'

    /// <summary>
    /// A null tag means ShowChild keeps at most one search window.
    /// </summary>
    private void pageSearchMenuItem_Click(object sender, EventArgs eventArgs)
    {

        PageSearchForm dialog=new PageSearchForm();
        ShowChild(dialog, null);
    }

    private void singleEditorMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
        #region Variables
        DocumentEditorForm dialog=new DocumentEditorForm(UiText.SingleEncounterTitle);
        #endregion
        // The three editors all use DocumentEditorForm, and their different tags make ShowChild
        // treat them as separate windows.
        ShowChild(dialog, UiText.SingleEncounterTag);
    }

    private void editorAMenuItem_Click(object sender, EventArgs eventArgs)
    {

        DocumentEditorForm dialog = new DocumentEditorForm(UiText.EncounterEditorTitle);
        ShowChild(dialog, UiText.TagEditorA);
    }

    private void editorBMenuItem_Click(object sender, EventArgs eventArgs)
    {

        DocumentEditorForm dialog = new DocumentEditorForm(UiText.NpcEditorTitle);
        ShowChild(dialog, UiText.TagEditorB);
    }
    #endregion
    #region Private Event Menu 'Ansicht'

    private void cascadeMenuItem_Click(object sender, EventArgs eventArgs)
    {
        LayoutMdi(MdiLayout.Cascade);
    }

    private void tileHorizontalMenuItem_Click(object sender, EventArgs eventArgs)
    {
        LayoutMdi(MdiLayout.TileHorizontal);
    }

    private void tileVerticalMenuItem_Click(object sender, EventArgs eventArgs)
    {
        LayoutMdi(MdiLayout.TileVertical);
    }

    /// <summary>
    /// Does nothing when no child is active.
    /// </summary>
    private void closeWindowMenuItem_Click(object sender, EventArgs eventArgs)
    {
        if (ActiveMdiChild != null)
        {
            ActiveMdiChild.Close();
        }
    }

    #endregion
    #region Private Event Menu 'Extra'

    private void settingsMenuItem_Click(object sender, EventArgs eventArgs)
    {
    }

    private void externalLoginMenuItem_Click(object sender, EventArgs eventArgs)
    {
    }

    private void cleanPortraitsMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
    }

    private void compactDatabaseMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
    }

    /// <summary>
    /// Shows the record list modally after all children have closed, then refreshes the status
    /// label.
    /// </summary>
    private void recordListMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
        //Check Form Running
        if (!FormHelper.CloseMdiChildren(this)) return;
        RecordListForm dialog=new RecordListForm();
            dialog.ShowDialog(this);
            UpdateStatus();
    }

    private void changePasswordMenuItem_Click(object sender, EventArgs eventArgs)
    {
        
        //Check Form Running
        if (!FormHelper.CloseMdiChildren(this)) return;
        ChangePasswords();
    }

    #endregion
    #region Private Event Menu 'Info'

    /// <summary>
    /// Opens Readme.htm from the startup folder with Process.Start, which hands the file to its
    /// associated program. A missing file only shows a message.
    /// </summary>
    private void helpMenuItem_Click(object sender, EventArgs eventArgs)
    {
        

        #region Start Help File

            string help = Application.StartupPath + UiText.HelpFile;
        if (File.Exists(help))
        {
            Process.Start(help);
            return;
        }
        else
        {
            MessageBox.Show(UiText.HelpFileMissing, UiText.MessageCaption, MessageBoxButtons.OK,
                            MessageBoxIcon.Asterisk);
        }
            #endregion
}

    /// <summary>
    /// Any failure to launch the homepage is ignored without a message.
    /// </summary>
    private void homepageMenuItem_Click(object sender, EventArgs eventArgs)
    {
       
        #region Start Homepage
           
            try
        {
            Process.Start(UiText.HomepageUrl);
        }
        catch
        { }

            #endregion
}

    /// <summary>
    /// Builds the about text from Captions (Text2 on the version line, Text3 as the checksum, Text4
    /// at the end) plus UiText labels. It then shows AboutForm modally in About mode, titled with
    /// Captions.Text1.
    /// </summary>
    private void aboutMenuItem_Click(object sender, EventArgs eventArgs)
    {
       
        #region Code
        #region Variables

        string message = string.Empty;

        message += UiText.AboutVersion + Captions.Text2;
        message += UiText.NewLine;
        message +=  UiText.AboutChecksum + Captions.Text3;
        message += UiText.NewLine;
        message += UiText.NewLine;
        message +=  UiText.AboutDatabase;
        message += UiText.NewLine;
        message +=  UiText.AboutOperatingSystem;
        message += UiText.NewLine;
        message +=  Captions.Text4;
        AboutForm aboutForm=new AboutForm();
        aboutForm.SetTitle(Captions.Text1);
        aboutForm.SetViewMode(ViewMode.About);
        aboutForm.SetMessage(message);      
        aboutForm.SetLink(UiText.HomepageUrl);
            aboutForm.ShowDialog(this);
        #endregion
        #endregion
    }
    #endregion
    #region Private Event Protocol Toolbar Action

    /// <summary>
    /// The toolbar buttons call the menu handlers with a null sender and null args, which those
    /// handlers never read.
    /// </summary>
    private void openDatabaseButton_Click(object sender, EventArgs e)
    {
        openDatabaseMenuItem_Click(null, null);
    }

    private void pageSearchButton_Click(object sender, EventArgs eventArgs)
    {
        pageSearchMenuItem_Click(null, null);
    }

    private void helpButton_Click(object sender, EventArgs eventArgs)
    {
        helpMenuItem_Click(null, null);
    }
    #endregion
}
#endregion
