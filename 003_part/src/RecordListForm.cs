/*
 * A modal dialog that loads a table into a grid, lets the user edit one shown column, and writes
 * the edits back on OK. The TableManager field is created with the form. The Load handler sets
 * which columns the manager may update, loads the rows and binds the manager's default view to the
 * grid. The FormClosing handler then works through that same view and manager, either committing
 * and saving the edits or rejecting them.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.Data;

public sealed class RecordListForm : Form
	{
		private System.ComponentModel.IContainer components;
        private Button okButton;
        private GroupBox recordGroupBox;
        private Button cancelButton;
		private DataGridView recordGrid;
        private DataView recordView;
        private TableManager tableManager = new TableManager(AppContext.Container, AppContext.ConnectionString, StringResolver.Resolve(-1511818693));

		public RecordListForm()
		{
			InitializeComponent();
		}

		protected override void Dispose(Boolean disposing)
		{
			if (disposing && components != null) { components.Dispose(); } base.Dispose(disposing);
		}

        private void InitializeComponent()
        {
            okButton = new Button(); recordGroupBox = new GroupBox(); recordGrid = new DataGridView(); cancelButton = new Button(); recordGroupBox.SuspendLayout(); ((ISupportInitialize)(recordGrid)).BeginInit(); SuspendLayout(); okButton.DialogResult = DialogResult.OK; okButton.FlatStyle = FlatStyle.System; okButton.Location = new Point(140, 242); okButton.Name = StringResolver.Resolve(-1511821682); okButton.Size = new Size(85, 23); okButton.TabIndex = 1; okButton.Text = StringResolver.Resolve(-1511821443); recordGroupBox.Controls.Add(recordGrid); recordGroupBox.FlatStyle = FlatStyle.System; recordGroupBox.Location = new Point(15, 10); recordGroupBox.Name = StringResolver.Resolve(-1511818712); recordGroupBox.Size = new Size(300, 220); recordGroupBox.TabIndex = 0; recordGroupBox.TabStop = false; recordGrid.AllowUserToAddRows = false; recordGrid.AllowUserToDeleteRows = false; recordGrid.AllowUserToResizeColumns = false; recordGrid.AllowUserToResizeRows = false; recordGrid.ColumnHeadersHeight = 20; recordGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing; recordGrid.EditMode = DataGridViewEditMode.EditOnEnter; recordGrid.Location = new Point(15, 22); recordGrid.MultiSelect = false; recordGrid.Name = StringResolver.Resolve(-1511818728); recordGrid.RowHeadersVisible = false; recordGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing; recordGrid.RowTemplate.Height = 16; recordGrid.ScrollBars = ScrollBars.Vertical; recordGrid.ShowCellToolTips = false; recordGrid.Size = new Size(270, 182); recordGrid.TabIndex = 0; cancelButton.DialogResult = DialogResult.Cancel; cancelButton.FlatStyle = FlatStyle.System; cancelButton.Location = new Point(230, 242); cancelButton.Name = StringResolver.Resolve(-1511824067); cancelButton.Size = new Size(85, 23); cancelButton.TabIndex = 2; cancelButton.Text = StringResolver.Resolve(-1511824088); AcceptButton = okButton; AutoScaleMode = AutoScaleMode.None; CancelButton = cancelButton; ClientSize = new Size(329, 277); ControlBox = false; Controls.Add(okButton); Controls.Add(recordGroupBox); Controls.Add(cancelButton); FormBorderStyle = FormBorderStyle.FixedDialog; MaximizeBox = false; MinimizeBox = false; Name = StringResolver.Resolve(-1511818508); ShowInTaskbar = false; StartPosition = FormStartPosition.CenterScreen; Text = StringResolver.Resolve(-1511817846); FormClosing += new FormClosingEventHandler(RecordListForm_FormClosing); Load += new EventHandler(RecordListForm_Load); recordGroupBox.ResumeLayout(false); ((ISupportInitialize)(recordGrid)).EndInit(); ResumeLayout(false);
        }

		private void RecordListForm_Load(object sender, EventArgs e)
		{
			// Turning off AllowNew on the view keeps new rows from being added through the binding
			// as well as through the grid.
			String query = StringResolver.Resolve(-1511818515); tableManager.SetUpdatableColumns(AppContext.GetFieldNames(StringResolver.Resolve(-1511818693), StringResolver.Resolve(-1511818599))); tableManager.LoadData(query); recordView = tableManager.GetDefaultView(); recordView.AllowNew = false; recordGrid.DataSource = recordView;
			// Every column is hidden first, and then two are shown by name: a narrow read-only one
			// and a wider editable one. The indexer throws if either name is missing from the
			// loaded data. Their widths of 50 and 202 pixels fit inside the grid's 270-pixel
			// width.
			foreach (DataGridViewColumn column in recordGrid.Columns) { column.Visible = false; } recordGrid.Columns[StringResolver.Resolve(-1511818612)].Visible = true; recordGrid.Columns[StringResolver.Resolve(-1511818612)].Width = 50; recordGrid.Columns[StringResolver.Resolve(-1511818612)].HeaderText = StringResolver.Resolve(-1511818382); recordGrid.Columns[StringResolver.Resolve(-1511818612)].SortMode = DataGridViewColumnSortMode.NotSortable; recordGrid.Columns[StringResolver.Resolve(-1511818612)].ReadOnly = true; recordGrid.Columns[StringResolver.Resolve(-1511818373)].Visible = true; recordGrid.Columns[StringResolver.Resolve(-1511818373)].Width = 202; recordGrid.Columns[StringResolver.Resolve(-1511818373)].HeaderText = StringResolver.Resolve(-1511818389); recordGrid.Columns[StringResolver.Resolve(-1511818373)].SortMode = DataGridViewColumnSortMode.NotSortable;
		}

		private void RecordListForm_FormClosing(object sender, FormClosingEventArgs e)
		{
			// OK first commits the grid's cell edit and the current row's edit, so they are saved;
			// Cancel rejects the table's pending changes, so the grid's edits are not kept.
			if (DialogResult == DialogResult.OK) { recordGrid.EndEdit(); BindingContext[recordView].EndCurrentEdit(); tableManager.SaveAll(); AppContext.ReloadData(); } else { recordView.Table.RejectChanges(); }
		}
	}
