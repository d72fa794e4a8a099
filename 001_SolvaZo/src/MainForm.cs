/*
 * Maintains job-listing company records from the privivan_t_rec_company table on a form with a
 * record list on the left and editing fields on the right. On load, SetEditorControls has the
 * privivan navigation bar run the query, adds computed columns to its DataView, and binds the
 * list, text boxes and combo boxes to that one view, dvData. privivan raises NavigateRequested
 * before each record action, where privivan_QueryInited stamps editor id and time and assigns new
 * keys, and ActionCompleted afterwards, where tsTool_ButtonPressed refreshes control states.
 * Postal-code lookups go through yubinDB, which InitYubinDBConnection may leave null, so it must
 * run before SetControlButtonState. The toolbar opens filter and list windows as MDI children and
 * exports the view to CSV.
 */
using System;
using System.IO;
using System.Text;
using System.Data;
using System.Threading;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Telsano.Data;

/// <summary>
///        求人検索メンテナンス
/// </summary>
public sealed class MainForm : Form
{
	System.ComponentModel.IContainer components;
	NavigationBar privivan;
	ListBox IstList;
	SplitContainer split;
	Label lbl17;
	Label lbl15;
	Label lbl13;
	Label lbl26;
	Label lbl36;
	Label lbl34;
	Button mapConfirm;
	ToolTip toolTip1;
	Label lbl1;
	TextBox txt1;
	Label lbl29;
	ComboBox cmbEPref;
	Label lbl31;
	Label lbl33;
	TextBox txt33;
	TextBox txt24;
	Label lbl35;
	TextBox txt26;
	TextBox txt21;
	Label lbl20;
	TextBox txt25;
	ComboBox txt19;
	Label lbl3;
	TextBox txt20;
	ComboBox cmbPref;
	ComboBox cmbEAddress;
	TextBox txt2;
	TextBox txt28;
	TextBox txt22;
	TextBox txt13;
	TextBox txt15;
	TextBox txt17;
	Button btnConfMark28;
	Button btnConfMapP28;
	Button btnConfMapP25;
	Button btnConfMarkAWS;
	Label lbl27;
	Label lbl24;
	Label lbl23;
	Label lbl22;
	TextBox txt21AndAddress;
	ToolStrip tsTool;
	ToolStripSeparator toolStripSeparator1;
	ToolStripButton btnOpenNew;
	ToolStripSplitButton btnSearch;
	ToolStripButton btnPrintCsv;
	ToolStripMenuItem miSearchOpen;
	ToolStripMenuItem miSearchNewOpen;
	ToolStripMenuItem miSearchOpen2;
	ToolStripMenuItem miSearchNewOpen2;
	/// <summary>
	/// The view returned by privivan; bindings, the list, searches, child-window filters and the
	/// CSV export all read this one object.
	/// </summary>
	DataView dvData;
	/// <summary>
	/// Set by PrefLeave and cleared in the Move step of privivan_QueryInited, so it records a combo
	/// edit not yet written out.
	/// </summary>
	bool blComboEdited;
	/// <summary>
	/// Null when no usable postal-code database was found; SetControlButtonState then disables the
	/// two postal lookup buttons whose handlers call it.
	/// </summary>
	EntryRepository yubinDB;
	/// <summary>
	/// Attached to txt33 and txt26 at the end of MainForm_Load and detached in
	/// MainForm_FormClosing.
	/// </summary>
	ImeController clInputHistory = new ImeController();

	public MainForm()
	{
		//
		// Windows フォーム デザイナ サポートに必要です。
		//
		InitializeComponent();
	}

	#region Dispose
	/// <summary>
	/// 使用されているリソースに後処理を実行します。
	/// </summary>
	protected override void Dispose(bool disposing)
	{
		// disposing is true for an explicit Dispose call; components owns toolTip1 and is released
		// only on that path.
		if(disposing)
		{
			if(components != null)
				components.Dispose();
		}
		base.Dispose(disposing);
	}
	#endregion

	#region InitializeComponent
	/// <summary>
	/// デザイナ サポートに必要なメソッドです。
	/// このメソッドの内容をコード エディタで変更しないでください。
	/// </summary>
	void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
		this.IstList = new System.Windows.Forms.ListBox();
		this.split = new System.Windows.Forms.SplitContainer();
		this.lbl17 = new System.Windows.Forms.Label();
		this.lbl15 = new System.Windows.Forms.Label();
		this.lbl13 = new System.Windows.Forms.Label();
		this.lbl26 = new System.Windows.Forms.Label();
		this.lbl36 = new System.Windows.Forms.Label();
		this.lbl34 = new System.Windows.Forms.Label();
		this.mapConfirm = new System.Windows.Forms.Button();
		this.lbl1 = new System.Windows.Forms.Label();
		this.txt1 = new System.Windows.Forms.TextBox();
		this.lbl29 = new System.Windows.Forms.Label();
		this.cmbEPref = new System.Windows.Forms.ComboBox();
		this.lbl31 = new System.Windows.Forms.Label();
		this.lbl33 = new System.Windows.Forms.Label();
		this.txt33 = new System.Windows.Forms.TextBox();
		this.txt24 = new System.Windows.Forms.TextBox();
		this.lbl35 = new System.Windows.Forms.Label();
		this.txt26 = new System.Windows.Forms.TextBox();
		this.txt21 = new System.Windows.Forms.TextBox();
		this.lbl20 = new System.Windows.Forms.Label();
		this.txt25 = new System.Windows.Forms.TextBox();
		this.txt19 = new System.Windows.Forms.ComboBox();
		this.lbl3 = new System.Windows.Forms.Label();
		this.txt20 = new System.Windows.Forms.TextBox();
		this.cmbPref = new System.Windows.Forms.ComboBox();
		this.cmbEAddress = new System.Windows.Forms.ComboBox();
		this.txt2 = new System.Windows.Forms.TextBox();
		this.txt28 = new System.Windows.Forms.TextBox();
		this.txt22 = new System.Windows.Forms.TextBox();
		this.txt13 = new System.Windows.Forms.TextBox();
		this.txt15 = new System.Windows.Forms.TextBox();
		this.txt17 = new System.Windows.Forms.TextBox();
		this.btnConfMark28 = new System.Windows.Forms.Button();
		this.btnConfMapP28 = new System.Windows.Forms.Button();
		this.btnConfMapP25 = new System.Windows.Forms.Button();
		this.btnConfMarkAWS = new System.Windows.Forms.Button();
		this.lbl27 = new System.Windows.Forms.Label();
		this.lbl24 = new System.Windows.Forms.Label();
		this.lbl23 = new System.Windows.Forms.Label();
		this.lbl22 = new System.Windows.Forms.Label();
		this.txt21AndAddress = new System.Windows.Forms.TextBox();
		this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
		this.tsTool = new System.Windows.Forms.ToolStrip();
		this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
		this.btnOpenNew = new System.Windows.Forms.ToolStripButton();
		this.btnSearch = new System.Windows.Forms.ToolStripSplitButton();
		this.miSearchOpen = new System.Windows.Forms.ToolStripMenuItem();
		this.miSearchNewOpen = new System.Windows.Forms.ToolStripMenuItem();
		this.miSearchOpen2 = new System.Windows.Forms.ToolStripMenuItem();
		this.miSearchNewOpen2 = new System.Windows.Forms.ToolStripMenuItem();
		this.btnPrintCsv = new System.Windows.Forms.ToolStripButton();
		this.privivan = new NavigationBar();
		this.split.Panel1.SuspendLayout();
		this.split.Panel2.SuspendLayout();
		this.split.SuspendLayout();
		this.tsTool.SuspendLayout();
		this.SuspendLayout();
		// 
		// IstList
		// 
		this.IstList.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
        | System.Windows.Forms.AnchorStyles.Left) 
        | System.Windows.Forms.AnchorStyles.Right)));
		this.IstList.ItemHeight = 12;
		this.IstList.Location = new System.Drawing.Point(15, 15);
		this.IstList.Name = "IstList";
		this.IstList.ScrollAlwaysVisible = true;
		this.IstList.Size = new System.Drawing.Size(173, 436);
		this.IstList.TabIndex = 0;
		this.IstList.TabStop = false;
		this.IstList.Tag = "";
		// 
		// split
		// 
		this.split.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.split.IsSplitterFixed = true;
		this.split.Location = new System.Drawing.Point(0, 25);
		this.split.Name = "split";
		// 
		// split.Panel1
		// 
		this.split.Panel1.Controls.Add(this.IstList);
		this.split.Panel1MinSize = 150;
		// 
		// split.Panel2
		// 
		this.split.Panel2.Controls.Add(this.lbl17);
		this.split.Panel2.Controls.Add(this.lbl15);
		this.split.Panel2.Controls.Add(this.lbl13);
		this.split.Panel2.Controls.Add(this.lbl26);
		this.split.Panel2.Controls.Add(this.lbl36);
		this.split.Panel2.Controls.Add(this.lbl34);
		this.split.Panel2.Controls.Add(this.mapConfirm);
		this.split.Panel2.Controls.Add(this.lbl1);
		this.split.Panel2.Controls.Add(this.txt1);
		this.split.Panel2.Controls.Add(this.lbl29);
		this.split.Panel2.Controls.Add(this.cmbEPref);
		this.split.Panel2.Controls.Add(this.lbl31);
		this.split.Panel2.Controls.Add(this.lbl33);
		this.split.Panel2.Controls.Add(this.txt33);
		this.split.Panel2.Controls.Add(this.txt24);
		this.split.Panel2.Controls.Add(this.lbl35);
		this.split.Panel2.Controls.Add(this.txt26);
		this.split.Panel2.Controls.Add(this.txt21);
		this.split.Panel2.Controls.Add(this.lbl20);
		this.split.Panel2.Controls.Add(this.txt25);
		this.split.Panel2.Controls.Add(this.txt19);
		this.split.Panel2.Controls.Add(this.lbl3);
		this.split.Panel2.Controls.Add(this.txt20);
		this.split.Panel2.Controls.Add(this.cmbPref);
		this.split.Panel2.Controls.Add(this.cmbEAddress);
		this.split.Panel2.Controls.Add(this.txt2);
		this.split.Panel2.Controls.Add(this.txt28);
		this.split.Panel2.Controls.Add(this.txt22);
		this.split.Panel2.Controls.Add(this.txt13);
		this.split.Panel2.Controls.Add(this.txt15);
		this.split.Panel2.Controls.Add(this.txt17);
		this.split.Panel2.Controls.Add(this.btnConfMark28);
		this.split.Panel2.Controls.Add(this.btnConfMapP28);
		this.split.Panel2.Controls.Add(this.btnConfMapP25);
		this.split.Panel2.Controls.Add(this.btnConfMarkAWS);
		this.split.Panel2.Controls.Add(this.lbl27);
		this.split.Panel2.Controls.Add(this.lbl24);
		this.split.Panel2.Controls.Add(this.lbl23);
		this.split.Panel2.Controls.Add(this.lbl22);
		this.split.Panel2.Controls.Add(this.txt21AndAddress);
		this.split.Size = new System.Drawing.Size(703, 466);
		this.split.SplitterDistance = 203;
		this.split.SplitterWidth = 1;
		this.split.TabIndex = 2;
		this.split.TabStop = false;
		// 
		// lbl17
		// 
		this.lbl17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl17.Location = new System.Drawing.Point(15, 265);
		this.lbl17.Name = "lbl17";
		this.lbl17.Size = new System.Drawing.Size(90, 19);
		this.lbl17.TabIndex = 25;
		this.lbl17.Text = "E_電話番号3";
		this.lbl17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lbl15
		// 
		this.lbl15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl15.Location = new System.Drawing.Point(15, 240);
		this.lbl15.Name = "lbl15";
		this.lbl15.Size = new System.Drawing.Size(90, 19);
		this.lbl15.TabIndex = 22;
		this.lbl15.Text = "E_電話番号2";
		this.lbl15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lbl13
		// 
		this.lbl13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl13.Location = new System.Drawing.Point(15, 215);
		this.lbl13.Name = "lbl13";
		this.lbl13.Size = new System.Drawing.Size(90, 19);
		this.lbl13.TabIndex = 19;
		this.lbl13.Text = "E_電話番号1";
		this.lbl13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lbl26
		// 
		this.lbl26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl26.Location = new System.Drawing.Point(265, 40);
		this.lbl26.Name = "lbl26";
		this.lbl26.Size = new System.Drawing.Size(65, 19);
		this.lbl26.TabIndex = 4;
		this.lbl26.Text = "郵便番号";
		this.lbl26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lbl36
		// 
		this.lbl36.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl36.Location = new System.Drawing.Point(16, 90);
		this.lbl36.Name = "lbl36";
		this.lbl36.Size = new System.Drawing.Size(90, 44);
		this.lbl36.TabIndex = 9;
		this.lbl36.Text = "源泉/時給表示";
		this.lbl36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lbl34
		// 
		this.lbl34.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl34.Location = new System.Drawing.Point(16, 65);
		this.lbl34.Name = "lbl34";
		this.lbl34.Size = new System.Drawing.Size(90, 19);
		this.lbl34.TabIndex = 6;
		this.lbl34.Text = "都道府県市区町村";
		this.lbl34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// mapConfirm
		// 
		this.mapConfirm.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.mapConfirm.Location = new System.Drawing.Point(263, 64);
		this.mapConfirm.Name = "mapConfirm";
		this.mapConfirm.Size = new System.Drawing.Size(60, 21);
		this.mapConfirm.TabIndex = 8;
		this.mapConfirm.TabStop = false;
		this.mapConfirm.Text = "選択...";
		this.toolTip1.SetToolTip(this.mapConfirm, "郵便番号から都道府県市区町村を選択します。");
		this.mapConfirm.Click += new System.EventHandler(this.mapConfirm_Click);
		// 
		// lbl1
		// 
		this.lbl1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl1.Location = new System.Drawing.Point(15, 15);
		this.lbl1.Name = "lbl1";
		this.lbl1.Size = new System.Drawing.Size(90, 19);
		this.lbl1.TabIndex = 0;
		this.lbl1.Text = "求人詳細番号";
		this.lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// txt1
		// 
		this.txt1.Location = new System.Drawing.Point(109, 65);
		this.txt1.Name = "txt1";
		this.txt1.Size = new System.Drawing.Size(150, 19);
		this.txt1.TabIndex = 7;
		// 
		// lbl29
		// 
		this.lbl29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl29.Location = new System.Drawing.Point(15, 316);
		this.lbl29.Name = "lbl29";
		this.lbl29.Size = new System.Drawing.Size(90, 18);
		this.lbl29.TabIndex = 30;
		this.lbl29.Text = "E_都道府県市区町村";
		this.lbl29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// cmbEPref
		// 
		this.cmbEPref.Location = new System.Drawing.Point(109, 290);
		this.cmbEPref.MaxDropDownItems = 20;
		this.cmbEPref.Name = "cmbEPref";
		this.cmbEPref.Size = new System.Drawing.Size(150, 20);
		this.cmbEPref.TabIndex = 29;
		this.cmbEPref.Leave += new System.EventHandler(this.PrefLeave);
		// 
		// lbl31
		// 
		this.lbl31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl31.Location = new System.Drawing.Point(15, 341);
		this.lbl31.Name = "lbl31";
		this.lbl31.Size = new System.Drawing.Size(90, 19);
		this.lbl31.TabIndex = 32;
		this.lbl31.Text = "E_住所";
		this.lbl31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lbl33
		// 
		this.lbl33.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl33.Location = new System.Drawing.Point(15, 365);
		this.lbl33.Name = "lbl33";
		this.lbl33.Size = new System.Drawing.Size(90, 60);
		this.lbl33.TabIndex = 34;
		this.lbl33.Text = "E_備考";
		this.lbl33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// txt33
		// 
		this.txt33.Location = new System.Drawing.Point(109, 40);
		this.txt33.Name = "txt33";
		this.txt33.Size = new System.Drawing.Size(150, 19);
		this.txt33.TabIndex = 3;
		this.txt33.Tag = "";
		// 
		// txt24
		// 
		this.txt24.Location = new System.Drawing.Point(109, 365);
		this.txt24.Multiline = true;
		this.txt24.Name = "txt24";
		this.txt24.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
		this.txt24.Size = new System.Drawing.Size(375, 60);
		this.txt24.TabIndex = 35;
		// 
		// lbl35
		// 
		this.lbl35.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl35.Location = new System.Drawing.Point(265, 432);
		this.lbl35.Name = "lbl35";
		this.lbl35.Size = new System.Drawing.Size(90, 19);
		this.lbl35.TabIndex = 38;
		this.lbl35.Text = "求人票№入返";
		this.lbl35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// txt26
		// 
		this.txt26.Location = new System.Drawing.Point(333, 40);
		this.txt26.Name = "txt26";
		this.txt26.Size = new System.Drawing.Size(150, 19);
		this.txt26.TabIndex = 5;
		this.txt26.Tag = "";
		// 
		// txt21
		// 
		this.txt21.BackColor = System.Drawing.SystemColors.Window;
		this.txt21.Location = new System.Drawing.Point(109, 15);
		this.txt21.Name = "txt21";
		this.txt21.ReadOnly = true;
		this.txt21.Size = new System.Drawing.Size(150, 19);
		this.txt21.TabIndex = 1;
		this.txt21.TabStop = false;
		this.txt21.Tag = "";
		// 
		// lbl20
		// 
		this.lbl20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl20.Location = new System.Drawing.Point(15, 40);
		this.lbl20.Name = "lbl20";
		this.lbl20.Size = new System.Drawing.Size(90, 19);
		this.lbl20.TabIndex = 2;
		this.lbl20.Text = "求人番号";
		this.lbl20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// txt25
		// 
		this.txt25.BackColor = System.Drawing.SystemColors.Window;
		this.txt25.ForeColor = System.Drawing.SystemColors.WindowText;
		this.txt25.Location = new System.Drawing.Point(358, 432);
		this.txt25.Name = "txt25";
		this.txt25.ReadOnly = true;
		this.txt25.Size = new System.Drawing.Size(125, 19);
		this.txt25.TabIndex = 39;
		this.txt25.TabStop = false;
		// 
		// txt19
		// 
		this.txt19.BackColor = System.Drawing.SystemColors.Window;
		this.txt19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple;
		this.txt19.ForeColor = System.Drawing.SystemColors.WindowText;
		this.txt19.Location = new System.Drawing.Point(109, 431);
		this.txt19.Name = "txt19";
		this.txt19.Size = new System.Drawing.Size(150, 20);
		this.txt19.TabIndex = 37;
		this.txt19.TabStop = false;
		// 
		// lbl3
		// 
		this.lbl3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl3.Location = new System.Drawing.Point(15, 432);
		this.lbl3.Name = "lbl3";
		this.lbl3.Size = new System.Drawing.Size(90, 19);
		this.lbl3.TabIndex = 36;
		this.lbl3.Text = "求人誌掲載";
		this.lbl3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// txt20
		// 
		this.txt20.Location = new System.Drawing.Point(109, 90);
		this.txt20.Name = "txt20";
		this.txt20.Size = new System.Drawing.Size(310, 19);
		this.txt20.TabIndex = 10;
		// 
		// cmbPref
		// 
		this.cmbPref.Location = new System.Drawing.Point(109, 315);
		this.cmbPref.MaxDropDownItems = 20;
		this.cmbPref.Name = "cmbPref";
		this.cmbPref.Size = new System.Drawing.Size(150, 20);
		this.cmbPref.TabIndex = 31;
		this.cmbPref.Leave += new System.EventHandler(this.PrefLeave);
		// 
		// cmbEAddress
		// 
		this.cmbEAddress.Location = new System.Drawing.Point(109, 340);
		this.cmbEAddress.MaxDropDownItems = 20;
		this.cmbEAddress.Name = "cmbEAddress";
		this.cmbEAddress.Size = new System.Drawing.Size(150, 20);
		this.cmbEAddress.TabIndex = 33;
		this.cmbEAddress.Leave += new System.EventHandler(this.PrefLeave);
		// 
		// txt2
		// 
		this.txt2.Location = new System.Drawing.Point(109, 140);
		this.txt2.Name = "txt2";
		this.txt2.Size = new System.Drawing.Size(150, 19);
		this.txt2.TabIndex = 14;
		// 
		// txt28
		// 
		this.txt28.Location = new System.Drawing.Point(109, 165);
		this.txt28.Name = "txt28";
		this.txt28.Size = new System.Drawing.Size(150, 19);
		this.txt28.TabIndex = 16;
		// 
		// txt22
		// 
		this.txt22.Location = new System.Drawing.Point(109, 190);
		this.txt22.Name = "txt22";
		this.txt22.Size = new System.Drawing.Size(150, 19);
		this.txt22.TabIndex = 18;
		// 
		// txt13
		// 
		this.txt13.Location = new System.Drawing.Point(109, 215);
		this.txt13.Name = "txt13";
		this.txt13.Size = new System.Drawing.Size(310, 19);
		this.txt13.TabIndex = 20;
		// 
		// txt15
		// 
		this.txt15.Location = new System.Drawing.Point(109, 240);
		this.txt15.Name = "txt15";
		this.txt15.Size = new System.Drawing.Size(310, 19);
		this.txt15.TabIndex = 23;
		// 
		// txt17
		// 
		this.txt17.Location = new System.Drawing.Point(109, 265);
		this.txt17.Name = "txt17";
		this.txt17.Size = new System.Drawing.Size(310, 19);
		this.txt17.TabIndex = 26;
		// 
		// btnConfMark28
		// 
		this.btnConfMark28.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btnConfMark28.Location = new System.Drawing.Point(423, 89);
		this.btnConfMark28.Name = "btnConfMark28";
		this.btnConfMark28.Size = new System.Drawing.Size(60, 44);
		this.btnConfMark28.TabIndex = 12;
		this.btnConfMark28.TabStop = false;
		this.btnConfMark28.Text = "選択...";
		this.toolTip1.SetToolTip(this.btnConfMark28, "ネットで地図を表示します。");
		this.btnConfMark28.Click += new System.EventHandler(this.btnConfMark28_Click);
		// 
		// btnConfMapP28
		// 
		this.btnConfMapP28.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btnConfMapP28.Location = new System.Drawing.Point(423, 213);
		this.btnConfMapP28.Name = "btnConfMapP28";
		this.btnConfMapP28.Size = new System.Drawing.Size(60, 21);
		this.btnConfMapP28.TabIndex = 21;
		this.btnConfMapP28.TabStop = false;
		this.btnConfMapP28.Text = "確認...";
		this.toolTip1.SetToolTip(this.btnConfMapP28, "ネットで電話番号を検索します。");
		this.btnConfMapP28.Click += new System.EventHandler(this.btnConfMapP28_Click);
		// 
		// btnConfMapP25
		// 
		this.btnConfMapP25.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btnConfMapP25.Location = new System.Drawing.Point(423, 238);
		this.btnConfMapP25.Name = "btnConfMapP25";
		this.btnConfMapP25.Size = new System.Drawing.Size(60, 21);
		this.btnConfMapP25.TabIndex = 24;
		this.btnConfMapP25.TabStop = false;
		this.btnConfMapP25.Text = "確認...";
		this.toolTip1.SetToolTip(this.btnConfMapP25, "ネットで電話番号を検索します。");
		this.btnConfMapP25.Click += new System.EventHandler(this.btnConfMapP25_Click);
		// 
		// btnConfMarkAWS
		// 
		this.btnConfMarkAWS.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btnConfMarkAWS.Location = new System.Drawing.Point(423, 263);
		this.btnConfMarkAWS.Name = "btnConfMarkAWS";
		this.btnConfMarkAWS.Size = new System.Drawing.Size(60, 21);
		this.btnConfMarkAWS.TabIndex = 27;
		this.btnConfMarkAWS.TabStop = false;
		this.btnConfMarkAWS.Text = "表示...";
		this.toolTip1.SetToolTip(this.btnConfMarkAWS, "ネットからAWを検索します。");
		this.btnConfMarkAWS.Click += new System.EventHandler(this.btnConfMarkAWS_Click);
		// 
		// lbl27
		// 
		this.lbl27.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl27.Location = new System.Drawing.Point(15, 140);
		this.lbl27.Name = "lbl27";
		this.lbl27.Size = new System.Drawing.Size(90, 19);
		this.lbl27.TabIndex = 13;
		this.lbl27.Text = "事業所名";
		this.lbl27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lbl24
		// 
		this.lbl24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl24.Location = new System.Drawing.Point(15, 291);
		this.lbl24.Name = "lbl24";
		this.lbl24.Size = new System.Drawing.Size(90, 18);
		this.lbl24.TabIndex = 28;
		this.lbl24.Text = "都道府県市区町村";
		this.lbl24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lbl23
		// 
		this.lbl23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl23.Location = new System.Drawing.Point(15, 165);
		this.lbl23.Name = "lbl23";
		this.lbl23.Size = new System.Drawing.Size(90, 19);
		this.lbl23.TabIndex = 15;
		this.lbl23.Text = "屋号";
		this.lbl23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// lbl22
		// 
		this.lbl22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.lbl22.Location = new System.Drawing.Point(15, 190);
		this.lbl22.Name = "lbl22";
		this.lbl22.Size = new System.Drawing.Size(90, 19);
		this.lbl22.TabIndex = 17;
		this.lbl22.Text = "担当者名";
		this.lbl22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		// 
		// txt21AndAddress
		// 
		this.txt21AndAddress.Location = new System.Drawing.Point(109, 115);
		this.txt21AndAddress.Name = "txt21AndAddress";
		this.txt21AndAddress.Size = new System.Drawing.Size(310, 19);
		this.txt21AndAddress.TabIndex = 11;
		// 
		// tsTool
		// 
		this.tsTool.Dock = System.Windows.Forms.DockStyle.None;
		this.tsTool.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
		this.tsTool.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.toolStripSeparator1,
        this.btnOpenNew,
        this.btnSearch,
        this.btnPrintCsv});
		this.tsTool.Location = new System.Drawing.Point(487, 0);
		this.tsTool.Name = "tsTool";
		this.tsTool.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
		this.tsTool.Size = new System.Drawing.Size(87, 25);
		this.tsTool.TabIndex = 1;
		this.tsTool.Text = "tsTool";
		this.tsTool.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.tsTool_ItemClicked);
		// 
		// toolStripSeparator1
		// 
		this.toolStripSeparator1.Name = "toolStripSeparator1";
		this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
		// 
		// btnOpenNew
		// 
		this.btnOpenNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
		this.btnOpenNew.Image = ((System.Drawing.Image)(resources.GetObject("btnOpenNew.Image")));
		this.btnOpenNew.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.btnOpenNew.Name = "btnOpenNew";
		this.btnOpenNew.Size = new System.Drawing.Size(23, 22);
		this.btnOpenNew.ToolTipText = "新規求人情報編集ウィンドウを開く";
		// 
		// btnSearch
		// 
		this.btnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
		this.btnSearch.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.miSearchOpen,
        this.miSearchNewOpen,
        this.miSearchOpen2,
        this.miSearchNewOpen2});
		this.btnSearch.Image = ((System.Drawing.Image)(resources.GetObject("btnSearch.Image")));
		this.btnSearch.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.btnSearch.Name = "btnSearch";
		this.btnSearch.Size = new System.Drawing.Size(32, 22);
		this.btnSearch.ToolTipText = "求人情報の検索ウィンドウを開く";
		this.btnSearch.DropDownItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.btnSearch_DropDownItemClicked);
		// 
		// miSearchOpen
		// 
		this.miSearchOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
		this.miSearchOpen.Name = "miSearchOpen";
		this.miSearchOpen.Size = new System.Drawing.Size(455, 22);
		this.miSearchOpen.Text = "EditorWindow： 前回の検索条件で求人情報検索ウィンドウを開く\n";
		// 
		// miSearchNewOpen
		// 
		this.miSearchNewOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
		this.miSearchNewOpen.Name = "miSearchNewOpen";
		this.miSearchNewOpen.Size = new System.Drawing.Size(455, 22);
		this.miSearchNewOpen.Text = "EditorWindow： 新規に求人情報検索ウィンドウを開く";
		// 
		// miSearchOpen2
		// 
		this.miSearchOpen2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
		this.miSearchOpen2.Name = "miSearchOpen2";
		this.miSearchOpen2.Size = new System.Drawing.Size(455, 22);
		this.miSearchOpen2.Text = "SearchWindow：前回の検索条件で求人／会員情報検索ウィンドウを開く";
		// 
		// miSearchNewOpen2
		// 
		this.miSearchNewOpen2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
		this.miSearchNewOpen2.Name = "miSearchNewOpen2";
		this.miSearchNewOpen2.Size = new System.Drawing.Size(455, 22);
		this.miSearchNewOpen2.Text = "SearchWindow：新規に求人／会員情報検索ウィンドウを開く";
		// 
		// btnPrintCsv
		// 
		this.btnPrintCsv.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
		this.btnPrintCsv.Image = ((System.Drawing.Image)(resources.GetObject("btnPrintCsv.Image")));
		this.btnPrintCsv.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.btnPrintCsv.Name = "btnPrintCsv";
		this.btnPrintCsv.Size = new System.Drawing.Size(23, 22);
		this.btnPrintCsv.ToolTipText = "リストの内容をCSVファイルに出力する";
		// 
		// privivan
		// 
		this.privivan.SetPosition(-1);
		this.privivan.Location = new System.Drawing.Point(0, 0);
		this.privivan.Name = "privivan";
		this.privivan.SetListBox(null);
		this.privivan.SetCountText("");
		this.privivan.SetRowNumberText("");
		this.privivan.SetBaseFilter("");
		this.privivan.SetSearchText("");
		this.privivan.Size = new System.Drawing.Size(704, 25);
		this.privivan.SetSortChecked(false);
		this.privivan.SetSortExpression("");
		this.privivan.TabIndex = 0;
		this.privivan.ActionCompleted += new NavigationHandler(this.tsTool_ButtonPressed);
		this.privivan.NavigateRequested += new ClosingHandler(this.privivan_QueryInited);
		// 
		// MainForm
		// 
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
		this.ClientSize = new System.Drawing.Size(704, 492);
		this.Controls.Add(this.tsTool);
		this.Controls.Add(this.privivan);
		this.Controls.Add(this.split);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
		this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
		this.KeyPreview = true;
		this.MaximizeBox = false;
		this.Name = "MainForm";
		this.ShowInTaskbar = false;
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
		this.Text = "求人検索メンテナンス";
		this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm_FormClosing);
		this.Load += new System.EventHandler(this.MainForm_Load);
		this.Resize += new System.EventHandler(this.MainForm_Resize);
		this.split.Panel1.ResumeLayout(false);
		this.split.Panel2.ResumeLayout(false);
		this.split.Panel2.PerformLayout();
		this.split.ResumeLayout(false);
		this.tsTool.ResumeLayout(false);
		this.tsTool.PerformLayout();
		this.ResumeLayout(false);
		this.PerformLayout();
	}
	#endregion

	//----------------------------------------
	// フォームとツールの初期化
	//----------------------------------------
	void SetEditorControls()
	{
		// Init runs before the connection string, provider, field names and master data below are
		// read from AppContext.
		AppContext.Init();

		// Only rows whose txtMarkFlag is False and whose lngAreaId is set are loaded, ordered by
		// lngCompanyId; other rows never reach dvData or the CSV.
		string strSql = "";
		strSql += "SELECT ";
		strSql += "* ";
		strSql += "FROM ";
		strSql += "[privivan_t_rec_company] ";
		strSql += "WHERE ";
		strSql += "([privivan_t_rec_company].txtMarkFlag = False) ";
		strSql += "AND ([privivan_t_rec_company].lngAreaId Is Not Null) ";
		strSql += "ORDER BY ";
		strSql += "[privivan_t_rec_company].lngCompanyId";

		string[] strFields = AppContext.GetFieldNames("privivan_t_rec_company", "lngCompanyId");
		privivan.InitQuery(AppContext.ConnectionString, AppContext.Provider, "privivan_t_rec_company", strFields, strSql);
		// Columns added below go onto the view's underlying table, so every row gets them and the
		// view's filter and sort can use them.
		dvData = privivan.GetDataView();

		// Converts numeric lngPid to text for the read-only id box and the search column; for
		// example lngPid 42 gives "42".
		DataColumn colPid = new DataColumn();
		colPid.ColumnName = "txtPid";
		colPid.DataType = typeof(string);
		string strPidExp = "Convert(lngPid, 'System.String')";
		colPid.Expression = strPidExp;
		dvData.Table.Columns.Add(colPid);

		DataColumn colUseid = new DataColumn();
		colUseid.ColumnName = "txtUseid";
		colUseid.DataType = typeof(string);
		string strUseidExp = "Convert(lngUseid, 'System.String')";
		colUseid.Expression = strUseidExp;
		dvData.Table.Columns.Add(colUseid);

		// Joins the listed columns with single spaces into one text that the navigation bar
		// searches. In a DataColumn expression a null operand makes the result null, so the
		// empty-string defaults below keep new rows searchable.
		DataColumn colSearch = new DataColumn();
		colSearch.ColumnName = "txtSearch";
		colSearch.DataType = typeof(string);
		string strSearchExp = "txtPid";
		strSearchExp += " + ' ' + txtRecnumber";
		strSearchExp += " + ' ' + txtStoreName";
		strSearchExp += " + ' ' + txtYubin";
		strSearchExp += " + ' ' + txtAddress";
		strSearchExp += " + ' ' + txtComName";
		strSearchExp += " + ' ' + txtYagou";
		strSearchExp += " + ' ' + txtTantou";
		strSearchExp += " + ' ' + txtFax";
		strSearchExp += " + ' ' + txtTel1";
		strSearchExp += " + ' ' + txtTel2";
		strSearchExp += " + ' ' + txtUrl";
		strSearchExp += " + ' ' + txtPref";
		strSearchExp += " + ' ' + txtEPref";
		strSearchExp += " + ' ' + txtEAddress";
		strSearchExp += " + ' ' + txtPR";
		strSearchExp += " + ' ' + lngEditorId";
		colSearch.Expression = strSearchExp;
		dvData.Table.Columns.Add(colSearch);

		// DefaultValue applies only to rows added after this point; rows already loaded keep
		// whatever nulls the database returned.
		dvData.Table.Columns["txtRecnumber"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtStoreName"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtYubin"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtAddress"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtComName"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtYagou"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtTantou"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtFax"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtTel1"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtTel2"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtUrl"].DefaultValue = string.Empty;
		dvData.Table.Columns["txtPref"].DefaultValue = "";
		dvData.Table.Columns["txtEPref"].DefaultValue = "";
		dvData.Table.Columns["txtEAddress"].DefaultValue = "";
		dvData.Table.Columns["txtPR"].DefaultValue = string.Empty;
		// A numeric lngEditorId takes no empty string; the record actions stamp it on new rows.
		if (dvData.Table.Columns["lngEditorId"].DataType == typeof(string))
			dvData.Table.Columns["lngEditorId"].DefaultValue = string.Empty;

		// privivan searches the combined txtSearch column and filters on lngPid; txtSearch must be
		// added to the table before this name is set.
		privivan.SetBaseFilter("txtSearch");
		// The list is ordered by lngPid, not by the lngCompanyId order of the query.
		privivan.SetSortExpression("lngPid");
		privivan.SetListBox(this.IstList);

		// The list shows txtRecnumber for each row; because the list and all bindings use the same
		// dvData, selecting a list row moves every bound control to that record.
		this.IstList.DataSource = dvData;
		this.IstList.DisplayMember = "txtRecnumber";

		// データソースとのバインド
		txt21.DataBindings.Add("Text", dvData, "txtPid");
		// Each text box binds Text to one column of the current row, so edits go straight into
		// dvData.
		txt33.DataBindings.Add("Text", dvData, "txtRecnumber");
		txt26.DataBindings.Add("Text", dvData, "txtStoreName");
		txt1.DataBindings.Add("Text", dvData, "txtYubin");
		txt20.DataBindings.Add("Text", dvData, "txtAddress");
		txt21AndAddress.DataBindings.Add("Text", dvData, "txtComName");
		txt2.DataBindings.Add("Text", dvData, "txtYagou");
		txt28.DataBindings.Add("Text", dvData, "txtTantou");
		txt22.DataBindings.Add("Text", dvData, "txtFax");
		txt13.DataBindings.Add("Text", dvData, "txtTel1");
		txt15.DataBindings.Add("Text", dvData, "txtTel2");
		txt17.DataBindings.Add("Text", dvData, "txtUrl");
		txt24.DataBindings.Add("Text", dvData, "txtPR");
		// dtmUpdate is shown in the read-only txt25 and is refreshed by the stamp set in
		// privivan_QueryInited.
		txt25.DataBindings.Add("Text", dvData, "dtmUpdate");

		// SelectedValue bindings store the chosen item's ValueMember, txtYubun, into the record
		// column, so a record value must match a txtYubun in the master list for an item to show
		// as selected.
		cmbEPref.DataBindings.Add("SelectedValue", dvData, "txtPref");
		cmbPref.DataBindings.Add("SelectedValue", dvData, "txtEPref");
		cmbEAddress.DataBindings.Add("SelectedValue", dvData, "txtEAddress");
		txt19.DataBindings.Add("SelectedValue", dvData, "lngEditorId");

		// Each combo gets its own view over a master table, so the lists do not share a position
		// with each other or with dvData.
		DataViewManager dvManager = new DataViewManager(AppContext.MasterData);
		cmbEPref.DataSource = dvManager.CreateDataView(AppContext.MasterData.Tables["privivan_m_prefecture"]);
		cmbEPref.ValueMember = "txtYubun";
		cmbEPref.DisplayMember = "txtYubunName";
		cmbPref.DataSource = dvManager.CreateDataView(AppContext.MasterData.Tables["privivan_m_area"]);
		cmbPref.ValueMember = "txtYubun";
		cmbPref.DisplayMember = "txtYubunName";
		cmbEAddress.DataSource = dvManager.CreateDataView(AppContext.MasterData.Tables["DataContingency"]);
		cmbEAddress.ValueMember = "txtYubun";
		cmbEAddress.DisplayMember = "txtYubunName";
		txt19.DataSource = dvManager.CreateDataView(AppContext.MasterData.Tables["DataContingency01"]);
		txt19.ValueMember = "txtYubun";
		txt19.DisplayMember = "txtYubunName";
	}

	string GetNewKey()
	{
		// Takes the highest lngPid among rows whose lngUseid is the current editor id and returns
		// the next number as an 11-digit zero-padded string. For example, a maximum of 41 gives
		// "00000000042"; no rows (DBNull) or a maximum below 1 give "00000000001". The numbering
		// is per editor id, not across the whole table.
		DatabaseHelper objDb = new DatabaseHelper(AppContext.Provider, AppContext.ConnectionString);
		int intMinKey = 1;
		int intKey;
		int intNewkey;
		string strSql = "";
		strSql += "SELECT ";
		strSql += "max(lngPid) from [privivan_t_rec_company]";
		strSql += " where lngUseid = " + AppContext.Settings.EditorId.ToString() + ";";
		object objKey = objDb.ExecuteScalar(strSql, true);
		if (objKey == System.DBNull.Value)
		{
			intNewkey = intMinKey;
		}
		else
		{
			intKey = System.Convert.ToInt32(objKey);
			if (intKey < intMinKey)
			{
				intNewkey = intMinKey;
			}
			else
			{
				intNewkey = intKey + 1;
			}
		}
		return intNewkey.ToString("00000000000");
	}

	//----------------------------------------
	// 情報保存関数
	//----------------------------------------
	bool Write()
	{
		return true;
	}

	//----------------------------------------
	// CSV出力処理
	//----------------------------------------
	void PrintCsv(string[] strFields, string[] strCaptions)
	{
		// Writes a header line from strCaptions, then one line per row of dvData in the view's
		// current filter and sort, reading the columns named in strFields. Captions and fields are
		// paired by index by the caller.
		string strPrint;
		StreamWriter objWriter;
		string strMsg;

		// An empty view shows a message and returns before the save dialog opens.
		if (dvData.Count == 0)
		{
			strMsg = "データがありません。";
			MessageBox.Show(strMsg, "けんてきくんデータベースメンテナンスRe", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			return;
		}
		string strFileName = FileDialogs.SaveFile("csv", string.Empty, string.Empty, "CSVファイル(*.csv)|*.csv");
		// An empty name means the save dialog was cancelled, and no file is created.
		if (strFileName == string.Empty)
		{
			return;
		}
		Cursor.Current = Cursors.WaitCursor;
		// false overwrites an existing file; Encoding.Default is the system code page, not UTF-8.
		objWriter = new StreamWriter(strFileName, false, Encoding.Default);
		strPrint = string.Empty;
		// Each value is wrapped in double quotes with inner quotes doubled, CRLF reduced to LF and
		// tabs turned into spaces; for example ab"c is written as "ab""c".
		for (int intI = 0; intI < strCaptions.Length; intI++)
		{
			string strWk = strCaptions[intI];
			strWk = strWk.Replace("\r\n", "\n");
			strWk = strWk.Replace('\t', ' ');
			strWk = strWk.Replace(@"""", @"""""");
			if (strPrint != string.Empty)
			{
				strPrint += ",";
			}
			strPrint = strPrint + @"""" + strWk + @"""";
		}
		objWriter.WriteLine(strPrint);
		for (int intI = 0; intI < dvData.Count; intI++)
		{
			strPrint = string.Empty;
			for (int intJ = 0; intJ < strFields.Length; intJ++)
			{
				string strD = dvData[intI][strFields[intJ]].ToString();
				strD = strD.Replace("\r\n", "\n");
				strD = strD.Replace('\t', ' ');
				strD = strD.Replace(@"""", @"""""");
				if (strPrint != string.Empty)
				{
					strPrint += ",";
				}
				strPrint = strPrint + @"""" + strD + @"""";
			}
			objWriter.WriteLine(strPrint);
		}
		objWriter.Close();
		Cursor.Current = Cursors.Default;
		strMsg = "データをファイルに保存しました。";
		MessageBox.Show(strMsg, "けんてきくんデータベースメンテナンスRe", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
	}

	//----------------------------------------
	// データベースのConnect情報取得
	//----------------------------------------
	void InitYubinDBConnection()
	{
		// Chooses how to reach the postal-code database from the configured type. The file-based
		// types need their database file on disk; SQL Server needs both connection strings, an
		// existing database and a valid table. Any failed check sets yubinDB to null, and an
		// unlisted type leaves it unchanged.
		switch (AppContext.Settings.DatabaseType)
		{
			case AwDatabaseType.SQLite:
				if (System.IO.File.Exists(AppContext.YubinDbPathSqlite))
				{
					this.yubinDB = new EntryRepository(AppContext.Provider, AppContext.YubinConnectionString);
				}
				else
				{
					this.yubinDB = null;
				}
				break;
			case AwDatabaseType.SqlServer:
				// Both the system and the postal connection strings must be set before the
				// database's existence is checked.
				if (AppContext.Settings.YubinDatabaseConnectionStringSql == string.Empty || 
					AppContext.Settings.SysDatabaseConnectionStringSql == string.Empty)
				{
					this.yubinDB = null;
				}
				else
				{
					ConnectionStringDatabase clIsSqlConMngWk = new ConnectionStringDatabase(AppContext.Settings.SysDatabaseConnectionStringSql, AppContext.Settings.YubinDatabaseConnectionStringSql);
					if (clIsSqlConMngWk.Exists())
					{
						this.yubinDB = new EntryRepository(AppContext.Provider, AppContext.Settings.YubinDatabaseConnectionStringSql);
						if (this.yubinDB.IsTableValid() == false)
						{
							this.yubinDB = null;
						}
					}
					else
					{
						this.yubinDB = null;
					}
				}
				break;
			case AwDatabaseType.SqlServerCompact:
				if (System.IO.File.Exists(AppContext.YubinDbPathSdf))
				{
					this.yubinDB = new EntryRepository(AppContext.Provider, AppContext.YubinConnectionString);
				}
				else
				{
					this.yubinDB = null;
				}
				break;
			case AwDatabaseType.JetDatabase:
				if (System.IO.File.Exists(AppContext.YubinDbPathMdb))
				{
					this.yubinDB = new EntryRepository(AppContext.Provider, AppContext.YubinConnectionString);
				}
				else
				{
					this.yubinDB = null;
				}
				break;
		}
	}

	//----------------------------------------
	// 郵便番号候補の選択
	//----------------------------------------
	bool OpenConfList(SearchResult[] fdZip, bool blFromAddress)
	{
		// Fills the postal code into txt1 and the address into txt20 from lookup results and
		// returns true, or returns false when fdZip is null or the chooser is cancelled.
		bool blBack = true;

		if (fdZip != null)
		{
			// A single candidate is used directly; any other count opens the chooser dialog.
			if (fdZip.Length == 1)
			{
				this.txt1.Text = fdZip[0].GetZipCode();
				string strWk = fdZip[0].GetPref() + fdZip[0].GetCity() + fdZip[0].GetTown();
				if (fdZip[0].GetOther() != string.Empty)
				{
					strWk += fdZip[0].GetAddress();
				}
				// The address is built from prefecture, city and town, plus GetAddress when
				// GetOther is not empty. In an address search whose candidate has no other part,
				// MergeAddress combines it with the typed text instead of replacing it.
				if (blFromAddress && fdZip[0].GetOther() == string.Empty)
				{
					this.txt20.Text = this.yubinDB.MergeAddress(this.txt20.Text, strWk);
				}
				else
				{
					this.txt20.Text = strWk;
				}
			}
			else
			{
				CandidateChooserForm clWk = new CandidateChooserForm(fdZip);
				// The callers set the wait cursor, so it is reset while the dialog waits for the
				// user and restored afterwards.
				Cursor clOld = Cursor.Current;
				Cursor.Current = Cursors.Default;
				clWk.ShowDialog(this);
				Cursor.Current = clOld;

				// Repaints the area the dialog covered before the fields are changed.
				this.Update();
				if (clWk.DialogResult == System.Windows.Forms.DialogResult.OK)
				{
					// The chooser's index is used directly on fdZip, so the chooser must list the
					// candidates in array order.
					int intI = clWk.GetSelectedIndex();
					this.txt1.Text = fdZip[intI].GetZipCode();
					string strWk = fdZip[intI].GetPref() + fdZip[intI].GetCity() + fdZip[intI].GetTown();
					if (fdZip[intI].GetOther() != string.Empty)
					{
						strWk += fdZip[intI].GetAddress();
					}
					if (blFromAddress && fdZip[intI].GetOther() == string.Empty)
					{
						this.txt20.Text = this.yubinDB.MergeAddress(this.txt20.Text, strWk);
					}
					else
					{
						this.txt20.Text = strWk;
					}
				}
				else
				{
					blBack = false;
				}
			}
		}
		else
		{
			String strMsg = "該当する郵便番号がありませんので参照できません。";
			MessageBox.Show(strMsg, "けんてきくんデータベースメンテナンスRe", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			blBack = false;
		}
		return blBack;
	}

	//----------------------------------------
	// データ件数に合わせて入力欄を切り替える
	//----------------------------------------
	void SetMenu()
	{
		// Disables the editing area when the view is empty and moves focus to the navigation bar,
		// the only control left usable.
		bool blEnabled = true;
		if (dvData.Count == 0)
		{
			blEnabled = false;
			privivan.Focus();
		}
		split.Enabled = blEnabled;
		// The exact type test picks plain TextBox and ComboBox controls, txt19 included, and gives
		// them the grey Control colour while disabled.
		foreach (Control ctl in split.Panel2.Controls)
		{
			if (ctl.GetType() == typeof(TextBox) || ctl.GetType() == typeof(ComboBox))
			{
				ctl.Enabled = blEnabled;
				if (blEnabled)
				{
					ctl.BackColor = SystemColors.Window;
				}
				else
				{
					ctl.BackColor = SystemColors.Control;
				}
			}
		}
	}

	void SetControlButtonState()
	{
		// The string in ClientModeInfo.dv picks the mode: "FormSearchProcess" disables the toolbar
		// and every lookup button, "FormEditor" disables only new and search, and any other value
		// keeps the designer states.
		switch (ClientModeInfo.dv)
		{
			case "FormSearchProcess":
				btnOpenNew.Enabled = false;
				btnSearch.Enabled = false;
				btnPrintCsv.Enabled = false;

				mapConfirm.Enabled = false;
				btnConfMark28.Enabled = false;
				btnConfMapP28.Enabled = false;
				btnConfMapP25.Enabled = false;
				btnConfMarkAWS.Enabled = false;
				break;
			case "FormEditor":
				btnOpenNew.Enabled = false;
				btnSearch.Enabled = false;
				break;
			default:
				break;
		}

		// Independent of mode, the postal lookups are disabled when no postal database was opened;
		// nothing here enables a button again.
		if (this.yubinDB == null)
		{
			mapConfirm.Enabled = false;
			btnConfMark28.Enabled = false;
		}

		//----------------------------------------
		// フォームの動作環境に合わせてIMEモードを変更する
		//----------------------------------------
		this.txt21.ImeMode = ImeMode.Off;
		// Free-text Japanese fields get Hiragana, txt26 gets half-width katakana, and code, phone,
		// fax, URL and read-only fields have the IME switched off.
		this.txt33.ImeMode = ImeMode.Hiragana;
		this.txt26.ImeMode = ImeMode.KatakanaHalf;
		this.txt1.ImeMode = ImeMode.Off;
		this.txt20.ImeMode = ImeMode.Hiragana;
		this.txt21AndAddress.ImeMode = ImeMode.Hiragana;
		this.txt2.ImeMode = ImeMode.Off;
		this.txt28.ImeMode = ImeMode.Off;
		this.txt22.ImeMode = ImeMode.Off;
		this.txt13.ImeMode = ImeMode.Off;
		this.txt15.ImeMode = ImeMode.Off;
		this.txt17.ImeMode = ImeMode.Off;
		this.cmbEPref.ImeMode = ImeMode.Hiragana;
		this.cmbPref.ImeMode = ImeMode.Hiragana;
		this.cmbEAddress.ImeMode = ImeMode.Hiragana;
		this.txt24.ImeMode = ImeMode.Hiragana;
		this.txt19.ImeMode = ImeMode.Off;
		this.txt25.ImeMode = ImeMode.Off;
	}

	//----------------------------------------
	// フォーム生成時
	//----------------------------------------
	void MainForm_Load(object sender, EventArgs e)
	{
		//----------------------------------------
		// 変数初期化
		//----------------------------------------
		AppContext.Init();

		//----------------------------------------
		// 	処理の前状態を作る
		//----------------------------------------
		SetEditorControls();

		// Must precede SetControlButtonState, which reads yubinDB to decide the postal buttons.
		InitYubinDBConnection();

		//----------------------------------------
		// フォームの位置と状態を読み込む
		//----------------------------------------
		FormLayoutStore objLayout = new FormLayoutStore();
		objLayout.RestoreWindowPosition(this);
		objLayout.RestoreWindowSize(this);
		objLayout.RestoreWindowState(this);

		//----------------------------------------
		// スプリッタの位置を読み込む
		//----------------------------------------
		SettingsStore objReg = new SettingsStore();
		try
		{
			// The stored value defaults to the current distance when missing; a value that fails
			// to parse or cannot be applied is ignored and the designer distance of 203 is kept.
			split.SplitterDistance = Int32.Parse(objReg.ReadValue(this.Name, "spliter", split.SplitterDistance.ToString()));
		}
		catch
		{
		}

		split.Panel2MinSize = 273;

		//----------------------------------------
		// メニュー状態設定
		//----------------------------------------
		SetMenu();

		//----------------------------------------
		// 各ボタンの状態設定
		//----------------------------------------
		SetControlButtonState();

		//----------------------------------------
		// IME制御の設定
		//----------------------------------------
		this.clInputHistory.Attach(ref txt33, ref txt26);
	}

	//----------------------------------------
	// フォームクローズ時
	//----------------------------------------
	void MainForm_FormClosing(object sender, FormClosingEventArgs e)
	{
		// When the user cancels leaving the record, closing is cancelled, and the layout is not
		// saved nor the IME history detached.
		if (privivan.PerformAction(ActionKind.Leave) == DialogAnswer.Cancel)
		{
			e.Cancel = true;
			return;
		}

		//----------------------------------------
		// フォームの位置と状態を保存する
		//----------------------------------------
		FormLayoutStore objLayout = new FormLayoutStore();
		// Position, size and state are saved only when closing goes ahead.
		objLayout.SaveWindowPosition(this);
		objLayout.SaveWindowSize(this);
		objLayout.SaveWindowState(this);

		//----------------------------------------
		// スプリッタの位置を保存する
		//----------------------------------------
		SettingsStore objReg = new SettingsStore();
		// The splitter is saved only in the Normal state, so a maximized or minimized layout does
		// not overwrite the stored distance.
		if (WindowState == FormWindowState.Normal)
			objReg.WriteValue(this.Name, "spliter", split.SplitterDistance.ToString());

		this.clInputHistory.Detach();
	}

	//----------------------------------------
	// フォームのリサイズ時
	//----------------------------------------
	void MainForm_Resize(object sender, EventArgs e)
	{
		// Keeps the left list at least Panel1MinSize (150) wide; minimized windows are skipped.
		if (WindowState != FormWindowState.Minimized && split.SplitterDistance <= split.Panel1MinSize)
			split.SplitterDistance = split.Panel1MinSize;
	}

	//----------------------------------------
	// レコード操作の前処理
	//----------------------------------------
	void privivan_QueryInited(object sender, ActionContext e)
	{
		// Every action receives the current editor id and an update time; the time goes through
		// FormatDateTime and back, so it keeps only what that formatted string holds.
		e.SetNames(new string[] { "lngEditorId", "dtmUpdate" });
		e.SetValues(new object[] { AppContext.Settings.EditorId, System.Convert.ToDateTime(AppContext.FormatDateTime(DateTime.Now)) });

		switch (e.GetSource())
		{
			case ActionKind.New:
				// A new row gets lngUseid and lngEditorId set to the editor id, lngPid from
				// GetNewKey, such as "00000000042", and the update time.
				string[] strFields = new string[4];
				strFields[0] = "lngUseid";
				strFields[1] = "lngPid";
				strFields[2] = "lngEditorId";
				strFields[3] = "dtmUpdate";
				object[] objValues = new object[4];
				objValues[0] = AppContext.Settings.EditorId;
				objValues[1] = GetNewKey();
				objValues[2] = AppContext.Settings.EditorId;
				objValues[3] = System.Convert.ToDateTime(AppContext.FormatDateTime(DateTime.Now));
				e.SetColumnNames(strFields);
				e.SetColumnValues(objValues);
				break;
			case ActionKind.Save:
				if (!Write())
				{
					e.SetIsDone(true);
				}
				break;
			case ActionKind.Move:
				// A pending combo edit is written with an Update action before the navigation bar
				// moves on, and the flag is cleared so it is written once.
				if (blComboEdited)
				{
					privivan.PerformAction(ActionKind.Update);
					blComboEdited = false;
				}
				break;
			case ActionKind.Delete:
				break;
			default:
				break;
		}
	}

	//----------------------------------------
	// レコード操作の後処理
	//----------------------------------------
	void tsTool_ButtonPressed(object sender, ItemEventArgs e)
	{
		// Runs after each record action: SetMenu re-checks for an empty view, a new record gets
		// focus on txt33, the first editable field.
		SetMenu();
		ActionKind kind = e.GetAction();
		if (kind == ActionKind.New)
		{
			txt33.Focus();
		}
		if (e.Result == DialogAnswer.Succeeded)
		{
			// Master data is reloaded only when the action reports Succeeded.
			AppContext.ReloadMasterData();
		}
	}

	void PrefLeave(object sender, EventArgs e)
	{
		ComboBoxHelper.AdjustSelection((ComboBox)sender);
		// Only the Move step of privivan_QueryInited reads this flag, so an edit is written out when
		// the user moves to another record.
		blComboEdited = true;
	}

	void tsTool_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
	{
		// A click on the split button's arrow is handled by btnSearch_DropDownItemClicked, so it
		// is ignored here.
		if (e.ClickedItem == btnSearch && btnSearch.DropDownButtonPressed)
		{
			return;
		}
		// The current record must be left first; when the user cancels that, the toolbar click
		// does nothing.
		if (privivan.PerformAction(ActionKind.Leave) == DialogAnswer.Cancel)
		{
			return;
		}
		Cursor.Current = Cursors.WaitCursor;
		// Cases follow the item order in tsTool: 0 is the separator, 1 btnOpenNew, 2 btnSearch, 3
		// btnPrintCsv, so reordering items changes which case runs.
		switch (tsTool.Items.IndexOf(e.ClickedItem))
		{
			case 1:
				// Opens the filter dialog over the navigation bar's query view, then recomputes
				// the empty state and refreshes the list.
				Form frmFilter = new FilterDialog(privivan.GetQuery().GetView());
				frmFilter.ShowDialog(this);
				SetMenu();
				privivan.RefreshList();
				break;
			case 2:
				if (!btnSearch.DropDownButtonPressed)
				{
					// Opens a list window with dvData's current row filter; an open child with the
					// same Name is closed first, so one copy is open at a time.
					FilteredListForm frmList = new FilteredListForm(dvData.RowFilter);
					Form[] frmOpened = MdiWindowHelper.FindChildren(this.ParentForm, frmList.Name, null);
					if (frmOpened != null)
					{
						frmOpened[0].Close();
					}
					frmList.MdiParent = this.ParentForm;
					frmList.Show();
				}
				break;
			case 3:
				{
					// Each name must be a column of dvData's table, because PrintCsv reads rows by
					// name; caption i heads field i.
					string[] strFields = new string[16];
					string[] strCaptions = new string[16];
					strFields[0] = "txtPid";
					strFields[1] = "txtRecnumber";
					strFields[2] = "txtStoreName";
					strFields[3] = "txtYubin";
					strFields[4] = "txtAddress";
					strFields[5] = "txtComName";
					strFields[6] = "txtYagou";
					strFields[7] = "txtTantou";
					strFields[8] = "txtFax";
					strFields[9] = "txtTel1";
					strFields[10] = "txtTel2";
					strFields[11] = "txtUrl";
					strFields[12] = "txtPrefectureFullName";
					strFields[13] = "txtAreaFullName";
					strFields[14] = "ePidContingency";
					strFields[15] = "txtPR";
					strCaptions[0] = "求人詳細番号";
					strCaptions[1] = "求人番号";
					strCaptions[2] = "郵便番号";
					strCaptions[3] = "都道府県市区町村";
					strCaptions[4] = "住所";
					strCaptions[5] = "事業所名";
					strCaptions[6] = "屋号";
					strCaptions[7] = "担当者名";
					strCaptions[8] = "FAX番号";
					strCaptions[9] = "E_電話番号1";
					strCaptions[10] = "E_電話番号2";
					strCaptions[11] = "E_電話番号3";
					strCaptions[12] = "都道府県";
					strCaptions[13] = "市区町村";
					strCaptions[14] = "Eヘッダー(名称)";
					strCaptions[15] = "E_備考";
					PrintCsv(strFields, strCaptions);
					break;
				}
		}
		// Reset after the modal dialogs and the export return.
		Cursor.Current = Cursors.Default;
	}

	void btnSearch_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
	{
		if (privivan.PerformAction(ActionKind.Leave) == DialogAnswer.Cancel)
		{
			return;
		}
		Cursor.Current = Cursors.WaitCursor;
		Form frmWk = null;
		object objTag = null;
		// Cases follow the drop-down order: 0 opens a list window with no tag, 1 to 3 open
		// DetailForm in EditorWindow, SearchWindow or SearchWindowNew mode with tags EditorNew,
		// SearchOpen and SearchNew.
		switch (btnSearch.DropDownItems.IndexOf(e.ClickedItem))
		{
			case 0:
				frmWk = new FilteredListForm(dvData.RowFilter);
				break;
			case 1:
				frmWk = new DetailForm("EditorWindow", dvData.RowFilter);
				objTag = "EditorNew";
				break;
			case 2:
				frmWk = new DetailForm("SearchWindow", dvData.RowFilter);
				objTag = "SearchOpen";
				break;
			case 3:
				frmWk = new DetailForm("SearchWindowNew", dvData.RowFilter);
				objTag = "SearchNew";
				break;
		}
		if (frmWk != null)
		{
			// The tag is matched together with the Name, so each variant replaces only its own
			// earlier window, not the others.
			Form[] frmOpened = MdiWindowHelper.FindChildren(this.ParentForm, frmWk.Name, objTag);
			if (frmOpened != null)
			{
				frmOpened[0].Close();
			}
			frmWk.MdiParent = this.ParentForm;
			frmWk.Tag = objTag;
			frmWk.Show();
		}
		Cursor.Current = Cursors.Default;
	}

	//----------------------------------------
	// 住所から郵便番号を検索する
	//----------------------------------------
	void mapConfirm_Click(object sender, EventArgs e)
	{
		string strMsg;
		// Searches postal codes from the trimmed address in txt20 and fills the results through
		// OpenConfList in address mode. It relies on the button being disabled when yubinDB is
		// null.
		if (txt20.Text.Trim() == string.Empty)
		{
			strMsg = "住所が入力されていません。";
			MessageBox.Show(strMsg, "けんてきくんデータベースメンテナンスRe", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			return;
		}
		Cursor.Current = Cursors.WaitCursor;
		SearchResult[] fdZip = yubinDB.FindByAddress(txt20.Text.Trim());
		OpenConfList(fdZip, true);
		Cursor.Current = Cursors.Default;
	}

	//----------------------------------------
	// 郵便番号から住所を検索する
	//----------------------------------------
	void btnConfMark28_Click(object sender, EventArgs e)
	{
		string strMsg;
		if (txt1.Text.Trim() == string.Empty)
		{
			strMsg = "郵便番号が入力されていません。";
			MessageBox.Show(strMsg, "けんてきくんデータベースメンテナンスRe", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			return;
		}
		Cursor.Current = Cursors.WaitCursor;
		// The blank check trims the text, but the untrimmed postal code is passed to the lookup.
		SearchResult[] fdZip = yubinDB.FindByZipCode(txt1.Text);
		OpenConfList(fdZip, false);
		Cursor.Current = Cursors.Default;
	}

	void btnConfMapP28_Click(object sender, EventArgs e)
	{
		// Opens the default browser with a web search for the number in txt13. Only an exactly
		// empty string is rejected, and EscapeDataString encodes the query, so "03 1234" is sent
		// as "03%201234".
		string strTel = txt13.Text;
		if (strTel == string.Empty)
		{
			string strMsg = "電話番号が入力されていません。";
			MessageBox.Show(strMsg, "けんてきくんデータベースメンテナンスRe", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			return;
		}
		this.Cursor = Cursors.WaitCursor;
		Thread.Sleep(200);
		try
		{
			// A failure to start the browser is swallowed after a short pause, and the cursor is
			// still reset.
			Process.Start("https://search.example/?q=" + Uri.EscapeDataString(strTel));
		}
		catch
		{
			Thread.Sleep(200);
		}
		this.Cursor = Cursors.Default;
	}

	void btnConfMapP25_Click(object sender, EventArgs e)
	{
		// Same search as btnConfMapP28_Click, using the number in txt15.
		string strTel = txt15.Text;
		if (strTel == string.Empty)
		{
			string strMsg = "電話番号が入力されていません。";
			MessageBox.Show(strMsg, "けんてきくんデータベースメンテナンスRe", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			return;
		}
		this.Cursor = Cursors.WaitCursor;
		Thread.Sleep(200);
		try
		{
			Process.Start("https://search.example/?q=" + Uri.EscapeDataString(strTel));
		}
		catch
		{
			Thread.Sleep(200);
		}
		this.Cursor = Cursors.Default;
	}

	void btnConfMarkAWS_Click(object sender, EventArgs e)
	{
		string strUrl = txt17.Text;
		if (strUrl == string.Empty)
		{
			string strMsg = "URLが入力されていません。";
			MessageBox.Show(strMsg, "けんてきくんデータベースメンテナンスRe", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			return;
		}
		if (strUrl.IndexOf("https://") < 0 && strUrl.IndexOf("http://") < 0)
		{
			strUrl = "http://" + strUrl;
		}
		this.Cursor = Cursors.WaitCursor;
		Thread.Sleep(200);
		try
		{
			Uri uriWk;
			// Only absolute http or https URLs are opened; anything else is silently skipped.
			if (Uri.TryCreate(strUrl, UriKind.Absolute, out uriWk) &&
				(uriWk.Scheme == Uri.UriSchemeHttp || uriWk.Scheme == Uri.UriSchemeHttps))
			{
				Process.Start(uriWk.AbsoluteUri);
			}
		}
		catch
		{
			Thread.Sleep(200);
		}
		this.Cursor = Cursors.Default;
	}
}
