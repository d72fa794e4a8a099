/*
 * Shows rows loaded through a DataStore in an editable grid and commits or discards edits when the
 * dialog closes. Load fills the store with a query from AppContext plus a clause resource, binds
 * its view to Grid05 and hides every column except two, the first read-only. Closing with OK saves
 * the store and refreshes AppContext; otherwise the view's table rejects all pending changes.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Text;

public sealed class SearchDialog : Form {
  private DataView view;
  private DataStore dataStore = new DataStore(AppContext.DatabaseType, AppContext.DatabasePath, StringResources.GetString(938643942));

  public SearchDialog() {
    InitializeComponent();
  }

  protected override void Dispose(bool disposing) {
    if (disposing && (components != null)) {
      components.Dispose();
    }
    base.Dispose(disposing);
  }
  private IContainer components;

  private Button ButtonOK;
  private GroupBox GroupBox1;
  private Button ButtonCancel;
  private DataGridView Grid05;


  private void InitializeComponent() {
    this.ButtonOK = new System.Windows.Forms.Button();
    this.GroupBox1 = new System.Windows.Forms.GroupBox();
    this.Grid05 = new System.Windows.Forms.DataGridView();
    this.ButtonCancel = new System.Windows.Forms.Button();
    this.GroupBox1.SuspendLayout();
    ((System.ComponentModel.ISupportInitialize)(this.Grid05)).BeginInit();
    this.SuspendLayout();
    // 
    // ButtonOK
    // 
    this.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK;
    this.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
    this.ButtonOK.Location = new System.Drawing.Point(140, 242);
    this.ButtonOK.Name = "ButtonOK";
    this.ButtonOK.Size = new System.Drawing.Size(85, 23);
    this.ButtonOK.TabIndex = 1;
    this.ButtonOK.Text = "OK";
    // 
    // GroupBox1
    // 
    this.GroupBox1.Controls.Add(this.Grid05);
    this.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System;
    this.GroupBox1.Location = new System.Drawing.Point(15, 10);
    this.GroupBox1.Name = "GroupBox1";
    this.GroupBox1.Size = new System.Drawing.Size(300, 220);
    this.GroupBox1.TabIndex = 0;
    this.GroupBox1.TabStop = false;
    // 
    // Grid05
    // 
    this.Grid05.AllowUserToAddRows = false;
    this.Grid05.AllowUserToDeleteRows = false;
    this.Grid05.AllowUserToResizeColumns = false;
    this.Grid05.AllowUserToResizeRows = false;
    this.Grid05.ColumnHeadersHeight = 20;
    this.Grid05.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
    this.Grid05.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
    this.Grid05.Location = new System.Drawing.Point(15, 22);
    this.Grid05.MultiSelect = false;
    this.Grid05.Name = "Grid05";
    this.Grid05.RowHeadersVisible = false;
    this.Grid05.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
    this.Grid05.RowTemplate.Height = 16;
    this.Grid05.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
    this.Grid05.ShowCellToolTips = false;
    this.Grid05.Size = new System.Drawing.Size(270, 182);
    this.Grid05.TabIndex = 0;
    // 
    // ButtonCancel
    // 
    this.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
    this.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
    this.ButtonCancel.Location = new System.Drawing.Point(230, 242);
    this.ButtonCancel.Name = "ButtonCancel";
    this.ButtonCancel.Size = new System.Drawing.Size(85, 23);
    this.ButtonCancel.TabIndex = 2;
    this.ButtonCancel.Text = "キャンセル";
    // 
    // SearchDialog
    // 
    this.AcceptButton = this.ButtonOK;
    this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
    this.CancelButton = this.ButtonCancel;
    this.ClientSize = new System.Drawing.Size(329, 277);
    this.ControlBox = false;
    this.Controls.Add(this.ButtonOK);
    this.Controls.Add(this.GroupBox1);
    this.Controls.Add(this.ButtonCancel);
    this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
    this.MaximizeBox = false;
    this.MinimizeBox = false;
    this.Name = "バックアップファイル";
    this.ShowInTaskbar = false;
    this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
    this.Text = "リストア";
    this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.SearchDialog_FormClosing);
    this.Load += new System.EventHandler(this.SearchDialog_Load);
    this.GroupBox1.ResumeLayout(false);
    ((System.ComponentModel.ISupportInitialize)(this.Grid05)).EndInit();
    this.ResumeLayout(false);
  }
  private void SearchDialog_Load(object sender, EventArgs e) {
    string clause = StringResources.GetString(938643957);

    dataStore.Fill(AppContext.BuildQuery(StringResources.GetString(938643942), StringResources.GetString(938643713)) + " " + clause);

    view = dataStore.GetView();
    view.AllowNew = false;

    Grid05.DataSource = view;              // 明細Grid

    // Columns are generated from the bound view, so all are hidden before the two below are set
    // up.
    foreach (DataGridViewColumn col in Grid05.Columns) {
      col.Visible = false;
    }

    Grid05.Columns[StringResources.GetString(938644186)].Visible = true;
    Grid05.Columns[StringResources.GetString(938644186)].Width = 50;
    Grid05.Columns[StringResources.GetString(938644186)].HeaderText = StringResources.GetString(938642519);
    Grid05.Columns[StringResources.GetString(938644186)].SortMode = DataGridViewColumnSortMode.NotSortable;
    Grid05.Columns[StringResources.GetString(938644186)].ReadOnly = true;

    Grid05.Columns[StringResources.GetString(938644170)].Visible = true;
    Grid05.Columns[StringResources.GetString(938644170)].Width = 202;
    Grid05.Columns[StringResources.GetString(938644170)].HeaderText = StringResources.GetString(938643738);
    Grid05.Columns[StringResources.GetString(938644170)].SortMode = DataGridViewColumnSortMode.NotSortable;
  }
  private void SearchDialog_FormClosing(object sender, FormClosingEventArgs e) {

    if (DialogResult == DialogResult.OK) {
      dataStore.SaveChanges();
      AppContext.Refresh();
    } else {
      // view is assigned only in SearchDialog_Load, so this relies on Load having run.
      view.Table.RejectChanges();
    }
  }

}
