/*
 * Builds a DataView row filter from twenty ConnectionSelector pickers and keeps the picker states
 * in a SettingsStore under a chosen setting number. Load prepares master data, fills the pickers
 * and the setting-number combo, restores the stored states and updates the two marker strips.
 * Committing another setting number saves the current states under the old number and then loads
 * those of the new one. Closing always saves states; with OK it assigns BuildFilter's result to
 * the view passed to the constructor, or keeps the dialog open when BuildFilter returns null.
 * Every helper reads the entries array, so FillEntries must run before any of them.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Text;

public sealed class FilterDialog : Form
{
  /// <summary>
  /// Pickers in the order FillEntries assigns them; indices 0 to 9 are the controls on PanelHyouzi3
  /// and 10 to 19 those on Panel1, and BuildFilter and UpdateIndicators split them into groups this
  /// way.
  /// </summary>
  private ConnectionSelector[] entries = new ConnectionSelector[20];
  /// <summary>
  /// Stays -1 until LoadSettings reads a stored number; after that it is the setting number
  /// prefixed to every picker's key, so each of the twenty combo choices keeps its own set of
  /// picker states.
  /// </summary>
  private int settingIndex = -1;

  public FilterDialog(DataView view)
	{
		//
		// Windows フォーム デザイナ サポートに必要です。
		//
		InitializeComponent();

		targetView = view;
	}

	protected override void Dispose(bool disposing)
	{
		if(disposing)
		{
			if(components!=null)
			{
				components.Dispose();
			}
		}
		base.Dispose(disposing);
	}


	private IContainer components;


	/// <summary>
	/// Panel1 and PanelHyouzi3 share location (10, 50) and size; PanelHyouzi3 is added to Controls
	/// first and so sits in front, and RadioSearch2 shows or hides it to switch between the two
	/// picker groups.
	/// </summary>
	private void InitializeComponent()
	{
    this.ComboEntry01 = new ConnectionSelector();
    this.ComboEntry02 = new ConnectionSelector();
    this.ComboEntry03 = new ConnectionSelector();
    this.ComboEntry04 = new ConnectionSelector();
    this.ComboEntry05 = new ConnectionSelector();
    this.Label08 = new System.Windows.Forms.Label();
    this.ComboEntry09 = new ConnectionSelector();
    this.Panel1 = new System.Windows.Forms.Panel();
    this.ComboEntry11 = new ConnectionSelector();
    this.ComboEntry07 = new ConnectionSelector();
    this.ComboEntry06 = new ConnectionSelector();
    this.ComboEntry08 = new ConnectionSelector();
    this.Label12 = new System.Windows.Forms.Label();
    this.PanelHyouzi5 = new System.Windows.Forms.Label();
    this.RadioSearch1 = new System.Windows.Forms.RadioButton();
    this.TextBox1 = new System.Windows.Forms.TextBox();
    this.RadioSearch2 = new System.Windows.Forms.RadioButton();
    this.Panel2 = new System.Windows.Forms.Panel();
    this.Btn_Save = new System.Windows.Forms.Button();
    this.Label3 = new System.Windows.Forms.Label();
    this.Label4 = new System.Windows.Forms.Label();
    this.ComboEntry10 = new ConnectionSelector();
    this.Btn_Cencel = new System.Windows.Forms.Button();
    this.ComboEntry14 = new ConnectionSelector();
    this.ComboEntry13 = new ConnectionSelector();
    this.Btn_Escape = new System.Windows.Forms.Button();
    this.Label1 = new System.Windows.Forms.Label();
    this.ComboEntry15 = new ConnectionSelector();
    this.ComboEntry16 = new ConnectionSelector();
    this.ComboEntry17 = new ConnectionSelector();
    this.ComboEntry18 = new ConnectionSelector();
    this.ComboEntry12 = new ConnectionSelector();
    this.ComboEntry20 = new ConnectionSelector();
    this.SortField01 = new System.Windows.Forms.ComboBox();
    this.ComboEntry19 = new ConnectionSelector();
    this.PanelSort1 = new System.Windows.Forms.Panel();
    this.LabelSort1 = new System.Windows.Forms.Label();
    this.PanelHyouzi3 = new System.Windows.Forms.Panel();
    this.Panel1.SuspendLayout();
    this.Panel2.SuspendLayout();
    this.PanelSort1.SuspendLayout();
    this.PanelHyouzi3.SuspendLayout();
    this.SuspendLayout();
    // 
    // ComboEntry01
    // 
    this.ComboEntry01.Location = new System.Drawing.Point(5, 187);
    this.ComboEntry01.Name = "ComboEntry01";
    this.ComboEntry01.SetState(StringResources.GetString(938643218));
    this.ComboEntry01.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry01.TabIndex = 7;
    // 
    // ComboEntry02
    // 
    this.ComboEntry02.Location = new System.Drawing.Point(5, 160);
    this.ComboEntry02.Name = "ComboEntry02";
    this.ComboEntry02.SetState(StringResources.GetString(938643218));
    this.ComboEntry02.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry02.TabIndex = 6;
    // 
    // ComboEntry03
    // 
    this.ComboEntry03.Location = new System.Drawing.Point(5, 133);
    this.ComboEntry03.Name = "ComboEntry03";
    this.ComboEntry03.SetState(StringResources.GetString(938643218));
    this.ComboEntry03.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry03.TabIndex = 5;
    // 
    // ComboEntry04
    // 
    this.ComboEntry04.Location = new System.Drawing.Point(5, 106);
    this.ComboEntry04.Name = "ComboEntry04";
    this.ComboEntry04.SetState(StringResources.GetString(938643218));
    this.ComboEntry04.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry04.TabIndex = 4;
    // 
    // ComboEntry05
    // 
    this.ComboEntry05.Location = new System.Drawing.Point(5, 214);
    this.ComboEntry05.Name = "ComboEntry05";
    this.ComboEntry05.SetState(StringResources.GetString(938643218));
    this.ComboEntry05.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry05.TabIndex = 8;
    // 
    // Label08
    // 
    this.Label08.Location = new System.Drawing.Point(5, 3);
    this.Label08.Name = "Label08";
    this.Label08.Size = new System.Drawing.Size(500, 20);
    this.Label08.TabIndex = 0;
    this.Label08.Text = "複数の列での検索";
    this.Label08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
    // 
    // ComboEntry09
    // 
    this.ComboEntry09.Location = new System.Drawing.Point(5, 268);
    this.ComboEntry09.Name = "ComboEntry09";
    this.ComboEntry09.SetState(StringResources.GetString(938643218));
    this.ComboEntry09.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry09.TabIndex = 10;
    // 
    // Panel1
    // 
    this.Panel1.Controls.Add(this.Label08);
    this.Panel1.Controls.Add(this.ComboEntry09);
    this.Panel1.Controls.Add(this.ComboEntry11);
    this.Panel1.Controls.Add(this.ComboEntry05);
    this.Panel1.Controls.Add(this.ComboEntry01);
    this.Panel1.Controls.Add(this.ComboEntry02);
    this.Panel1.Controls.Add(this.ComboEntry03);
    this.Panel1.Controls.Add(this.ComboEntry04);
    this.Panel1.Controls.Add(this.ComboEntry07);
    this.Panel1.Controls.Add(this.ComboEntry06);
    this.Panel1.Controls.Add(this.ComboEntry08);
    this.Panel1.Location = new System.Drawing.Point(10, 50);
    this.Panel1.Name = "Panel1";
    this.Panel1.Size = new System.Drawing.Size(510, 295);
    this.Panel1.TabIndex = 5;
    // 
    // ComboEntry11
    // 
    this.ComboEntry11.Location = new System.Drawing.Point(5, 241);
    this.ComboEntry11.Name = "ComboEntry11";
    this.ComboEntry11.SetState(StringResources.GetString(938643218));
    this.ComboEntry11.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry11.TabIndex = 9;
    // 
    // ComboEntry07
    // 
    this.ComboEntry07.Location = new System.Drawing.Point(5, 79);
    this.ComboEntry07.Name = "ComboEntry07";
    this.ComboEntry07.SetState(StringResources.GetString(938643218));
    this.ComboEntry07.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry07.TabIndex = 3;
    // 
    // ComboEntry06
    // 
    this.ComboEntry06.Location = new System.Drawing.Point(5, 52);
    this.ComboEntry06.Name = "ComboEntry06";
    this.ComboEntry06.SetState(StringResources.GetString(938643218));
    this.ComboEntry06.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry06.TabIndex = 2;
    // 
    // ComboEntry08
    // 
    this.ComboEntry08.Location = new System.Drawing.Point(5, 25);
    this.ComboEntry08.Name = "ComboEntry08";
    this.ComboEntry08.SetState(StringResources.GetString(938643218));
    this.ComboEntry08.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry08.TabIndex = 1;
    // 
    // Label12
    // 
    this.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
    this.Label12.Location = new System.Drawing.Point(15, 45);
    this.Label12.Name = "Label12";
    this.Label12.Size = new System.Drawing.Size(500, 2);
    this.Label12.TabIndex = 3;
    // 
    // PanelHyouzi5
    // 
    this.PanelHyouzi5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
    this.PanelHyouzi5.Location = new System.Drawing.Point(15, 350);
    this.PanelHyouzi5.Name = "PanelHyouzi5";
    this.PanelHyouzi5.Size = new System.Drawing.Size(500, 2);
    this.PanelHyouzi5.TabIndex = 6;
    // 
    // RadioSearch1
    // 
    this.RadioSearch1.Appearance = System.Windows.Forms.Appearance.Button;
    this.RadioSearch1.FlatStyle = System.Windows.Forms.FlatStyle.System;
    this.RadioSearch1.Location = new System.Drawing.Point(135, 5);
    this.RadioSearch1.Name = "RadioSearch1";
    this.RadioSearch1.Size = new System.Drawing.Size(125, 21);
    this.RadioSearch1.TabIndex = 1;
    this.RadioSearch1.Text = "すべてのデータを表示";
    this.RadioSearch1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
    // 
    // TextBox1
    // 
    this.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None;
    this.TextBox1.Location = new System.Drawing.Point(20, 20);
    this.TextBox1.Name = "TextBox1";
    this.TextBox1.Size = new System.Drawing.Size(12, 12);
    this.TextBox1.TabIndex = 0;
    // 
    // RadioSearch2
    // 
    this.RadioSearch2.Appearance = System.Windows.Forms.Appearance.Button;
    this.RadioSearch2.Checked = true;
    this.RadioSearch2.FlatStyle = System.Windows.Forms.FlatStyle.System;
    this.RadioSearch2.ForeColor = System.Drawing.SystemColors.ControlText;
    this.RadioSearch2.Location = new System.Drawing.Point(5, 5);
    this.RadioSearch2.Name = "RadioSearch2";
    this.RadioSearch2.Size = new System.Drawing.Size(125, 21);
    this.RadioSearch2.TabIndex = 0;
    this.RadioSearch2.TabStop = true;
    this.RadioSearch2.Text = "データを抽出";
    this.RadioSearch2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
    this.RadioSearch2.CheckedChanged += new System.EventHandler(this.RadioSearch2_CheckedChanged);
    // 
    // Panel2
    // 
    this.Panel2.Controls.Add(this.RadioSearch2);
    this.Panel2.Controls.Add(this.RadioSearch1);
    this.Panel2.Controls.Add(this.Btn_Save);
    this.Panel2.Controls.Add(this.Label3);
    this.Panel2.Controls.Add(this.Label4);
    this.Panel2.Location = new System.Drawing.Point(10, 10);
    this.Panel2.Name = "Panel2";
    this.Panel2.Size = new System.Drawing.Size(400, 30);
    this.Panel2.TabIndex = 1;
    // 
    // Btn_Save
    // 
    this.Btn_Save.FlatStyle = System.Windows.Forms.FlatStyle.System;
    this.Btn_Save.Location = new System.Drawing.Point(265, 5);
    this.Btn_Save.Name = "Btn_Save";
    this.Btn_Save.Size = new System.Drawing.Size(125, 21);
    this.Btn_Save.TabIndex = 2;
    this.Btn_Save.Text = "(保存ボタン)";
    this.Btn_Save.Click += new System.EventHandler(this.Btn_Save_Click);
    // 
    // Label3
    // 
    this.Label3.BackColor = System.Drawing.Color.Yellow;
    this.Label3.Location = new System.Drawing.Point(136, 0);
    this.Label3.Name = "Label3";
    this.Label3.Size = new System.Drawing.Size(123, 2);
    this.Label3.TabIndex = 4;
    this.Label3.Visible = false;
    // 
    // Label4
    // 
    this.Label4.BackColor = System.Drawing.Color.Yellow;
    this.Label4.Location = new System.Drawing.Point(6, 0);
    this.Label4.Name = "Label4";
    this.Label4.Size = new System.Drawing.Size(123, 2);
    this.Label4.TabIndex = 3;
    this.Label4.Visible = false;
    // 
    // ComboEntry10
    // 
    this.ComboEntry10.Location = new System.Drawing.Point(5, 241);
    this.ComboEntry10.Name = "ComboEntry10";
    this.ComboEntry10.SetState(StringResources.GetString(938643218));
    this.ComboEntry10.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry10.TabIndex = 9;
    // 
    // Btn_Cencel
    // 
    this.Btn_Cencel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
    this.Btn_Cencel.FlatStyle = System.Windows.Forms.FlatStyle.System;
    this.Btn_Cencel.Location = new System.Drawing.Point(425, 360);
    this.Btn_Cencel.Name = "ButtonCancel";
    this.Btn_Cencel.Size = new System.Drawing.Size(90, 23);
    this.Btn_Cencel.TabIndex = 8;
    this.Btn_Cencel.Text = "キャンセル";
    // 
    // ComboEntry14
    // 
    this.ComboEntry14.Location = new System.Drawing.Point(5, 214);
    this.ComboEntry14.Name = "ComboEntry14";
    this.ComboEntry14.SetState(StringResources.GetString(938643218));
    this.ComboEntry14.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry14.TabIndex = 8;
    // 
    // ComboEntry13
    // 
    this.ComboEntry13.Location = new System.Drawing.Point(5, 268);
    this.ComboEntry13.Name = "ComboEntry13";
    this.ComboEntry13.SetState(StringResources.GetString(938643218));
    this.ComboEntry13.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry13.TabIndex = 10;
    // 
    // Btn_Escape
    // 
    this.Btn_Escape.DialogResult = System.Windows.Forms.DialogResult.OK;
    this.Btn_Escape.FlatStyle = System.Windows.Forms.FlatStyle.System;
    this.Btn_Escape.Location = new System.Drawing.Point(325, 360);
    this.Btn_Escape.Name = "ButtonOK";
    this.Btn_Escape.Size = new System.Drawing.Size(90, 23);
    this.Btn_Escape.TabIndex = 7;
    this.Btn_Escape.Text = "OK";
    // 
    // Label1
    // 
    this.Label1.Location = new System.Drawing.Point(5, 3);
    this.Label1.Name = "Label1";
    this.Label1.Size = new System.Drawing.Size(500, 20);
    this.Label1.TabIndex = 0;
    this.Label1.Text = "複数の列での検索";
    this.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
    // 
    // ComboEntry15
    // 
    this.ComboEntry15.Location = new System.Drawing.Point(5, 187);
    this.ComboEntry15.Name = "ComboEntry15";
    this.ComboEntry15.SetState(StringResources.GetString(938643218));
    this.ComboEntry15.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry15.TabIndex = 7;
    // 
    // ComboEntry16
    // 
    this.ComboEntry16.Location = new System.Drawing.Point(5, 160);
    this.ComboEntry16.Name = "ComboEntry16";
    this.ComboEntry16.SetState(StringResources.GetString(938643218));
    this.ComboEntry16.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry16.TabIndex = 6;
    // 
    // ComboEntry17
    // 
    this.ComboEntry17.Location = new System.Drawing.Point(5, 133);
    this.ComboEntry17.Name = "ComboEntry17";
    this.ComboEntry17.SetState(StringResources.GetString(938643218));
    this.ComboEntry17.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry17.TabIndex = 5;
    // 
    // ComboEntry18
    // 
    this.ComboEntry18.Location = new System.Drawing.Point(5, 106);
    this.ComboEntry18.Name = "ComboEntry18";
    this.ComboEntry18.SetState(StringResources.GetString(938643218));
    this.ComboEntry18.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry18.TabIndex = 4;
    // 
    // ComboEntry12
    // 
    this.ComboEntry12.Location = new System.Drawing.Point(5, 79);
    this.ComboEntry12.Name = "ComboEntry12";
    this.ComboEntry12.SetState(StringResources.GetString(938643218));
    this.ComboEntry12.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry12.TabIndex = 3;
    // 
    // ComboEntry20
    // 
    this.ComboEntry20.Location = new System.Drawing.Point(5, 52);
    this.ComboEntry20.Name = StringResources.GetString(938642633);
    this.ComboEntry20.SetState(StringResources.GetString(938643218));
    this.ComboEntry20.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry20.TabIndex = 2;
    // 
    // SortField01
    // 
    this.SortField01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
    this.SortField01.Location = new System.Drawing.Point(60, 5);
    this.SortField01.MaxDropDownItems = 20;
    this.SortField01.Name = "SortField01";
    this.SortField01.Size = new System.Drawing.Size(45, 20);
    this.SortField01.TabIndex = 1;
    this.SortField01.SelectionChangeCommitted += new System.EventHandler(this.SortField01_SelectionChangeCommitted);
    // 
    // ComboEntry19
    // 
    this.ComboEntry19.Location = new System.Drawing.Point(5, 25);
    this.ComboEntry19.Name = "ComboEntry19";
    this.ComboEntry19.SetState(StringResources.GetString(938643218));
    this.ComboEntry19.Size = new System.Drawing.Size(500, 24);
    this.ComboEntry19.TabIndex = 1;
    // 
    // PanelSort1
    // 
    this.PanelSort1.Controls.Add(this.LabelSort1);
    this.PanelSort1.Controls.Add(this.SortField01);
    this.PanelSort1.Location = new System.Drawing.Point(410, 10);
    this.PanelSort1.Name = "PanelSort1";
    this.PanelSort1.Size = new System.Drawing.Size(110, 30);
    this.PanelSort1.TabIndex = 2;
    // 
    // LabelSort1
    // 
    this.LabelSort1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
    this.LabelSort1.Location = new System.Drawing.Point(5, 5);
    this.LabelSort1.Name = "LabelSort1";
    this.LabelSort1.Size = new System.Drawing.Size(50, 20);
    this.LabelSort1.TabIndex = 0;
    this.LabelSort1.Text = "SORT 1";
    this.LabelSort1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
    // 
    // PanelHyouzi3
    // 
    this.PanelHyouzi3.Controls.Add(this.Label1);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry13);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry10);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry14);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry15);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry16);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry17);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry18);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry12);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry20);
    this.PanelHyouzi3.Controls.Add(this.ComboEntry19);
    this.PanelHyouzi3.Location = new System.Drawing.Point(10, 50);
    this.PanelHyouzi3.Name = "PanelHyouzi3";
    this.PanelHyouzi3.Size = new System.Drawing.Size(510, 295);
    this.PanelHyouzi3.TabIndex = 4;
    // 
    // FilterDialog
    // 
    this.AcceptButton = this.Btn_Escape;
    this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
    this.CancelButton = this.Btn_Cencel;
    this.ClientSize = new System.Drawing.Size(529, 395);
    this.ControlBox = false;
    this.Controls.Add(this.Label12);
    this.Controls.Add(this.PanelHyouzi5);
    this.Controls.Add(this.Panel2);
    this.Controls.Add(this.Btn_Cencel);
    this.Controls.Add(this.Btn_Escape);
    this.Controls.Add(this.PanelSort1);
    this.Controls.Add(this.PanelHyouzi3);
    this.Controls.Add(this.Panel1);
    this.Controls.Add(this.TextBox1);
    this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
    this.MaximizeBox = false;
    this.MinimizeBox = false;
    this.Name = "条件検索";
    this.ShowInTaskbar = false;
    this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
    this.Text = "条件検索";
    this.Load += new System.EventHandler(this.FilterDialog_Load);
    this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FilterDialog_FormClosing);
    this.Panel1.ResumeLayout(false);
    this.Panel2.ResumeLayout(false);
    this.PanelSort1.ResumeLayout(false);
    this.PanelHyouzi3.ResumeLayout(false);
    this.ResumeLayout(false);
    this.PerformLayout();

	}

	/// <summary>
	/// Receives the built filter in RowFilter only when the dialog closes with OK and BuildFilter
	/// returns a non-null string.
	/// </summary>
	private DataView targetView;
	/// <summary>
	/// Conditions of pickers 0 to 9 joined together; BuildFilter rewrites it on each call.
	/// </summary>
	private string sharedConditions;
	/// <summary>
	/// Twenty entries rebuilt by each BuildFilter call; only entries 10 to 19 can receive text.
	/// </summary>
	private string[] slotConditions;


	private void FillEntries()
	{
		// One manager serves every view created below; each AddDataItem call creates a new view,
		// so every picker gets four views of its own.
		DataViewManager MANAGER = new DataViewManager(AppContext.MasterData);

		entries[0] = ComboEntry19;
		entries[1] = ComboEntry20;
		entries[2] = ComboEntry12;
		entries[3] = ComboEntry18;
		entries[4] = ComboEntry17;
		entries[5] = ComboEntry16;
		entries[6] = ComboEntry15;
		entries[7] = ComboEntry14;
		entries[8] = ComboEntry10;
		entries[9] = ComboEntry13;
		entries[10] = ComboEntry09;
		entries[11] = ComboEntry11;
		entries[12] = ComboEntry05;
		entries[13] = ComboEntry01;
		entries[14] = ComboEntry02;
		entries[15] = ComboEntry03;
		entries[16] = ComboEntry04;
		entries[17] = ComboEntry07;
		entries[18] = ComboEntry06;
		entries[19] = ComboEntry08;

		// Every picker receives the same twelve plain items and four data-backed items, in the
		// same order.
		for(int i=0; i<=19; i++)
		{
			entries[i].AddItem(StringResources.GetString(938642519), StringResources.GetString(938644398), true, true, System.Windows.Forms.ImeMode.Off);
			entries[i].AddItem(StringResources.GetString(938644415), StringResources.GetString(938644400), true, false, System.Windows.Forms.ImeMode.Hiragana);
			entries[i].AddItem(StringResources.GetString(938644352), StringResources.GetString(938644369), true, false, System.Windows.Forms.ImeMode.KatakanaHalf);
			entries[i].AddItem(StringResources.GetString(938644449), StringResources.GetString(938644470), true, false, System.Windows.Forms.ImeMode.Off);
			entries[i].AddItem(StringResources.GetString(938644420), StringResources.GetString(938644441), true, false, System.Windows.Forms.ImeMode.Hiragana);
			entries[i].AddItem(StringResources.GetString(938644261), StringResources.GetString(938644276), true, false, System.Windows.Forms.ImeMode.Off);
			entries[i].AddItem(StringResources.GetString(938644231), StringResources.GetString(938644246), true, false, System.Windows.Forms.ImeMode.Off);
			entries[i].AddItem(StringResources.GetString(938644321), StringResources.GetString(938644336), true, false, System.Windows.Forms.ImeMode.Off);
			entries[i].AddItem(StringResources.GetString(938644291), StringResources.GetString(938644304), true, false, System.Windows.Forms.ImeMode.Off);
			entries[i].AddItem(StringResources.GetString(938644128), StringResources.GetString(938644145), true, false, System.Windows.Forms.ImeMode.Off);
			entries[i].AddItem(StringResources.GetString(938644097), StringResources.GetString(938644123), true, false, System.Windows.Forms.ImeMode.Off);
			entries[i].AddDataItem(StringResources.GetString(938644197), StringResources.GetString(938644216), false, MANAGER.CreateDataView(AppContext.MasterData.Tables[StringResources.GetString(938641867)]), StringResources.GetString(938644170), StringResources.GetString(938644186));
			entries[i].AddDataItem(StringResources.GetString(938644008), StringResources.GetString(938644031), false, MANAGER.CreateDataView(AppContext.MasterData.Tables[StringResources.GetString(938641688)]), StringResources.GetString(938644170), StringResources.GetString(938644186));
			entries[i].AddDataItem(StringResources.GetString(938643977), StringResources.GetString(938643996), false, MANAGER.CreateDataView(AppContext.MasterData.Tables[StringResources.GetString(938641577)]), StringResources.GetString(938644170), StringResources.GetString(938644186));
			entries[i].AddItem(StringResources.GetString(938644078), StringResources.GetString(938644095), true, false, System.Windows.Forms.ImeMode.Hiragana);
			entries[i].AddDataItem(StringResources.GetString(938641478), StringResources.GetString(938644047), false, MANAGER.CreateDataView(AppContext.MasterData.Tables[StringResources.GetString(938641662)]), StringResources.GetString(938644170), StringResources.GetString(938644186));
		}
	}


	private string BuildFilter()
	{
		//--------------------------
		// 検索条件を作成
		//--------------------------
		string filter = string.Empty;
		string ERRMSG2;
    bool ERRFLG = false;

		// A single picker with invalid input stops the whole build before any condition is read.
		for(int i=0; i<=19; i++)
		{
			if(entries[i].HasInvalidInput())
			{
        ERRFLG = true;
        break;
			}
		}

		if(ERRFLG)
		{
      ERRMSG2 = StringResources.GetString(938644059);
      MessageBox.Show(ERRMSG2, StringResources.GetString(938649030), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

      // Null, not an empty string, tells FilterDialog_FormClosing to cancel closing; an empty
      // string means no condition was entered.
      return null;
    }

    sharedConditions = string.Empty;
    slotConditions = new string[20];

    for(int i=0; i<=19; i++)
    {
      slotConditions[i] = string.Empty;
    }

		// Pickers 0 to 9 form one shared group joined into sharedConditions, and each of pickers 10
		// to 19 gets its own slot in slotConditions. Slots 0 to 9 always stay empty.
		for(int i=0; i<=19; i++)
		{
			if(i<=9)
			{
        sharedConditions = JoinConditions(sharedConditions, entries[i].GetValue());
			}
			else
			{
        slotConditions[i] = JoinConditions(slotConditions[i], entries[i].GetValue());
			}
		}

		// Each non-empty slot is prefixed with the shared group, so the shared conditions apply
		// inside every slot; slots 0 to 9 are empty and skipped.
		for(int i=0; i<=19; i++)
		{
			if(slotConditions[i].Trim() != string.Empty)
			{
        slotConditions[i] = JoinConditions(sharedConditions, slotConditions[i]);
      }
		}

		// Worked case: picker 0 gives "A", pickers 12 and 15 give "B" and "C". Then
		// sharedConditions is "A", slot 12 is "A" joined to "B", slot 15 is "A" joined to "C", and
		// the result is the opening string, slot 12 and the closing string, then the middle
		// string, slot 15 and the closing string again.
		for(int i=0; i<=19; i++)
		{
			if(slotConditions[i].Trim() != string.Empty)
			{
				if(filter == string.Empty)
				{
          filter = StringResources.GetString(938642301) + slotConditions[i].Trim() + StringResources.GetString(938647789);
        }
				else
				{
          filter = filter + StringResources.GetString(938643844) + slotConditions[i].Trim() + StringResources.GetString(938647789);
        }
			}
		}

		// With no second-group slot the shared group is wrapped on its own; with neither group the
		// result stays empty, and an empty RowFilter shows all rows of the view.
		if(filter == string.Empty)
		{
			if(sharedConditions != string.Empty)
			{
        filter = StringResources.GetString(938642301) + sharedConditions + StringResources.GetString(938647789);
      }
		}

		return filter;
	}


	/// <summary>
	/// Trims both sides, treating null as empty, and puts the separator resource only between two
	/// non-empty parts, so (" a ", null) gives "a" and ("a", "b") gives "a", separator, "b".
	/// </summary>
	private string JoinConditions(string left, string right)
	{
		//--------------------------
		// フィールド文字列を接合
		//--------------------------
		if(left == null)
		{
			left = string.Empty;
    }
    if(right == null)
    {
      right = string.Empty;
    }

		left = left.Trim();
		right = right.Trim();

		string joined;

		if(left != string.Empty && right != string.Empty)
		{
			joined = left + StringResources.GetString(938647978) + right;
		}
		else if(left != string.Empty && right == string.Empty)
		{
			joined = left;
		}
		else if(left == string.Empty && right != string.Empty)
		{
			joined = right;
		}
		else
		{
			joined = string.Empty;
		}

		return joined;
	}
	

	private void LoadSettings()
	{
		//--------------------------
		// 記憶された表示内容をディスク
		// ファイルから読み込む
		//--------------------------
		SettingsStore IniFile = new SettingsStore();

		// Only the first call reads the stored setting number; later calls, from
		// SortField01_SelectionChangeCommitted, keep the index already set.
		if(settingIndex == - 1)
		{
			try
			{
				// If parsing fails the exception is swallowed and settingIndex stays -1; if the
				// parsed number is outside the combo's range, settingIndex keeps it while setting
				// SelectedIndex throws and is ignored.
				settingIndex = int.Parse(IniFile.ReadValue(this.Name, StringResources.GetString(938643864), StringResources.GetString(938648643)));
				SortField01.SelectedIndex = settingIndex;
			}
			catch{}
		}


		for(int i=0; i<=19; i++)
		{
			// Key is the setting number, a separator resource and the picker's Name, for example
			// "3", separator, "ComboEntry19"; ComboEntry20's Name comes from a resource string, so
			// its key uses that value.
			entries[i].SetState(IniFile.ReadValue(this.Name, settingIndex.ToString() + StringResources.GetString(938655234) + entries[i].Name, string.Empty));
		}
	}		


	/// <summary>
	/// Writes under settingIndex as it stands, so a caller that switches numbers must call this
	/// before changing settingIndex.
	/// </summary>
	private void SaveSettings()
	{
		//--------------------------
		// コンボボックス表示内容を
		// ディスクファイルに保存
		//--------------------------
		SettingsStore IniFile = new SettingsStore();

		IniFile.WriteValue(this.Name, StringResources.GetString(938643864), settingIndex.ToString());
		for(int i=0; i<=19; i++)
		{
			IniFile.WriteValue(this.Name, settingIndex.ToString() + StringResources.GetString(938655234) + entries[i].Name, entries[i].GetState());
		}
	}
	

	/// <summary>
	/// Shows Label4 when any picker 0 to 9 has a value and Label3 when any picker 10 to 19 has one;
	/// the strips sit just above RadioSearch2 and RadioSearch1, the buttons that bring each group
	/// forward.
	/// </summary>
	private void UpdateIndicators()
	{
		//--------------------------
		// 検索結果の表示を設定
		//--------------------------
		bool firstGroupUsed = false;
		bool secondGroupUsed = false;
		
		// An exception from GetValue is swallowed; the flags then keep whatever was found before
		// it.
		try
		{
			for(int i=0; i<=9; i++)
			{
        if(entries[i].GetValue() != string.Empty)
				{
					firstGroupUsed = true;
					break;
				}
			}

			for(int i=10; i<=19; i++)
			{
        if(entries[i].GetValue() != string.Empty)
        {
					secondGroupUsed = true;
					break;
				}
			}
		}
		catch{}			

		Label4.Visible = firstGroupUsed;
		Label3.Visible = secondGroupUsed;
	}		


  private void FilterDialog_Load(object sender, EventArgs e)
  {
		//--------------------------
		// フォーム初期表示
		//--------------------------
		AppContext.PrepareMasterData();

		FillEntries();


		//--------------------------
		// コンボボックスの準備をする
		//--------------------------
		for(int i=0; i<20; i++)
		{
      int number = i + 1;
      SortField01.Items.Add(number.ToString(StringResources.GetString(938643951)));
		}

		// LoadSettings sets SortField01.SelectedIndex, so the combo items must already be added.
		LoadSettings();

		UpdateIndicators();
	}


  /// <summary>
  /// States are saved first, so they are kept even when the user cancels or BuildFilter rejects the
  /// input.
  /// </summary>
  private void FilterDialog_FormClosing(object sender, FormClosingEventArgs e)
  {
		//--------------------------
		// 表示内容を保存して終了
		//--------------------------
		SaveSettings();

		if(DialogResult == DialogResult.OK)
		{
      string filter = BuildFilter();
      if(filter != null)
			{
        targetView.RowFilter = filter;
      }
			else
			{
				// Keeps the dialog open so the input BuildFilter reported can be corrected.
				e.Cancel = true;
			}
		}
	}

  private void RadioSearch2_CheckedChanged(object sender, EventArgs e)
  {
		//--------------------------
		// 選ばれたプッシュボタンで挙動変更
		//--------------------------
    PanelHyouzi3.Visible = RadioSearch2.Checked;

    UpdateIndicators();
  }

  private void SortField01_SelectionChangeCommitted(object sender, EventArgs e)
  {
		//--------------------------
		// 変更が選ばれたときの挙動変更
		//--------------------------
		Cursor.Current = Cursors.WaitCursor;

		// Saving must come before settingIndex changes so the current states go under the old
		// number; LoadSettings then fills the pickers from the new number's keys.
		SaveSettings();

		settingIndex = SortField01.SelectedIndex;

		LoadSettings();

		UpdateIndicators();

		Cursor.Current = Cursors.Default;
	}		


	/// <summary>
	/// Resets every picker and the strips only on screen; stored states change at the next
	/// SaveSettings, run by closing or by a setting-number change.
	/// </summary>
	private void Btn_Save_Click(System.Object sender, System.EventArgs e)
	{
		//--------------------------
		// 入力内容をリセット
		//--------------------------
		for(int i=0; i<20; i++)
		{
			entries[i].Reset();
		}

		UpdateIndicators();
	}

  private System.Windows.Forms.Panel Panel1;
  private System.Windows.Forms.Label Label12;
  private System.Windows.Forms.Label PanelHyouzi5;
  private System.Windows.Forms.RadioButton RadioSearch1;
  private System.Windows.Forms.TextBox TextBox1;
  private System.Windows.Forms.RadioButton RadioSearch2;

  private System.Windows.Forms.Panel Panel2;
  private System.Windows.Forms.Label Label3;
  private System.Windows.Forms.Label Label4;

  // ボタン
  private System.Windows.Forms.Button Btn_Save;
  private System.Windows.Forms.Button Btn_Cencel;	// Canselボタン
  private System.Windows.Forms.Button Btn_Escape;


  private ConnectionSelector ComboEntry01;
  private ConnectionSelector ComboEntry02;
  private ConnectionSelector ComboEntry03;
  private ConnectionSelector ComboEntry04;
  private ConnectionSelector ComboEntry05;
  private System.Windows.Forms.Label Label08;
  private ConnectionSelector ComboEntry09;
  private ConnectionSelector ComboEntry11;

  private ConnectionSelector ComboEntry07;
  private ConnectionSelector ComboEntry06;
  private ConnectionSelector ComboEntry08;
  private System.Windows.Forms.Panel PanelHyouzi3;
  private System.Windows.Forms.Label Label1;
  private ConnectionSelector ComboEntry10;
  private ConnectionSelector ComboEntry14;
  private ConnectionSelector ComboEntry13;

  private ConnectionSelector ComboEntry15;
  private ConnectionSelector ComboEntry16;
  private ConnectionSelector ComboEntry17;
  private ConnectionSelector ComboEntry18;
  private ConnectionSelector ComboEntry12;
  private ConnectionSelector ComboEntry20;

  private System.Windows.Forms.Panel PanelSort1;
  private System.Windows.Forms.Label LabelSort1;
  private System.Windows.Forms.ComboBox SortField01;
  private ConnectionSelector ComboEntry19;

}
