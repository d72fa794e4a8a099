/*
 * Modal form that lets the user pick a printer, a page range and a copy count, and writes the
 * result into the PrinterSettings object the caller passes in. On load it fills a sorted printer
 * list and reselects the index saved the last time the dialog was accepted, falling back to the
 * default printer. Each printer selection queries the Windows spooler through winspool.drv for
 * level-2 printer data and shows its status text, driver, port and comment. When the form closes
 * with any result other than Cancel, the page boxes and copy count are validated; bad input shows
 * a message and keeps the form open, while good input is copied into the settings and the printer
 * index is saved. The radio buttons and page boxes keep each other in step, and the copy count
 * decides whether collation can be chosen.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using System.ComponentModel;
using Microsoft.Win32;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using System.Text;
using System.Diagnostics;

/// <summary>
/// ï¿½vï¿½ï¿½ï¿½ï¿½ï¿½^ï¿½Ìƒvï¿½ï¿½ï¿½pï¿½eï¿½Bï¿½fï¿½Bï¿½Aï¿½ï¿½ï¿½Oï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½B
/// </summary>
public sealed class PrintRangeDialog : System.Windows.Forms.Form
{
	private System.ComponentModel.IContainer components;
	private System.Windows.Forms.Label Label6;
	private System.Windows.Forms.Label Label5;
	private System.Windows.Forms.TextBox TextSelectToPage;
	private System.Windows.Forms.Label Label4;
	private System.Windows.Forms.TextBox TextSelectFromPage;
	private System.Windows.Forms.RadioButton RadioButtonSelectAll;
	private System.Windows.Forms.Label Label2;
	private System.Windows.Forms.Button Button1;
	private System.Windows.Forms.Label LabelCopies;
	private System.Windows.Forms.CheckBox CheckBoxCollate;
	private System.Windows.Forms.GroupBox GrbPrintRange;
	private System.Windows.Forms.RadioButton RadioButtonPageAll;
	private System.Windows.Forms.PictureBox PictureBox1;
	private System.Windows.Forms.GroupBox GroupBox2;
	private System.Windows.Forms.NumericUpDown _nudCopies;
	private System.Windows.Forms.PictureBox PictureBox2;
	private System.Windows.Forms.ComboBox ComboBoxPrinterName;
	private System.Windows.Forms.Label Label1;
	private System.Windows.Forms.Label Label3;
	private System.Windows.Forms.GroupBox GroupBox1;
	private System.Windows.Forms.CheckBox CheckBoxOutputFile;
	private System.Windows.Forms.Button ButtonProperty;
	private System.Windows.Forms.Label LabelSource;
	private System.Windows.Forms.Label LabelPaperSize;
	private System.Windows.Forms.Label LabelType;
	private System.Windows.Forms.Label LabelStats;
	private System.Windows.Forms.Label LabelPaperKind;
	private System.Windows.Forms.Label LabelLocation;
	private System.Windows.Forms.Label LabelStatus;
	private System.Windows.Forms.Button ButtonCancel;
	private System.Windows.Forms.RadioButton RadioButtonSelectPage;
	/// <summary>
	/// Page count passed by the caller; written back into the to-page box whenever the all-pages
	/// option is chosen.
	/// </summary>
	private int mMaxPageNumber;
	/// <summary>
	/// Single page used by the current-page option for both ends of the range.
	/// </summary>
	private int mCurrentPageNumber;

	/// <summary>
	/// Field order follows the Win32 PRINTER_INFO_2 layout, because PtrToStructure fills the fields
	/// in declaration order; inserting or reordering a field shifts every field after it.
	/// </summary>
	private struct PrinterInfo
	{
		public string ServerName;
		public string PrinterName;
		public string ShareName;
		public string PortName;
		public string DriverName;
		public string Comment;
		public string Location;
		public IntPtr DevMode;
		public string SepFile;
		public string PrintProcessor;
		public string Datatype;
		public string Parameters;
		public IntPtr SecurityDescriptor;
		public int Attributes;
		public int Priority;
		public int DefaultPriority;
		public int StartTime;
		public int UntilTime;
		public int Status;
		public int JobCount;
		public int AveragePagesPerMinute;
	}

	/// <summary>
	/// Reads level-2 information for the named printer using the usual two-call pattern: the first
	/// GetPrinter call passes no buffer so that only the required size comes back, and the second
	/// call fills a buffer of exactly that size. An open failure throws a Win32Exception before the
	/// try block, so no ClosePrinter is attempted on a handle that was never opened.
	/// </summary>
	private PrinterInfo GetPrinterInfo2(string sName)
	{
		int dewReturned = 0;
		IntPtr hPrinter = IntPtr.Zero;
		IntPtr pAddr = IntPtr.Zero;

		if (OpenPrinter(sName, out hPrinter, IntPtr.Zero) == 0)
		{
			throw (new Win32Exception(Marshal.GetLastWin32Error()));
		}

		try
		{
			// 初回 
			int cbNeeded = 0;
			GetPrinter(hPrinter, 2, IntPtr.Zero, 0, out cbNeeded);

			// A size that is not positive means the spooler reported nothing to read, so the
			// method throws rather than allocating an empty buffer.
			if (cbNeeded <= 0)
			{
				throw new Exception();
			}

			pAddr = Marshal.AllocHGlobal(cbNeeded);
			int ret = GetPrinter(hPrinter, 2, pAddr, cbNeeded, out dewReturned);
			if (ret == 0)
			{
				throw new Win32Exception(Marshal.GetLastWin32Error());
			}

			// The structure, including its strings, is copied out of the unmanaged buffer before
			// the finally block frees it, so the returned strings stay usable.
			return (PrinterInfo)Marshal.PtrToStructure(pAddr, typeof(PrinterInfo));
		}
		finally
		{
			// Runs on every path after a successful open, including the throws above; freeing
			// IntPtr.Zero when the allocation was never reached does nothing.
			ClosePrinter(hPrinter);
			Marshal.FreeHGlobal(pAddr);
		}
	}

	/// <summary>
	/// Maps a raw status word to display text. Only the value 0 or a single flag on its own matches
	/// a case; for example 0x00000400 selects the printing text, while 0x00000408 (printing
	/// together with a paper jam) matches nothing and returns the empty string.
	/// </summary>
	private string GetStatus2String(int iStatus)
	{
		const int PRINTER_STATUS_PAUSED = 0x00000001;
		const int PRINTER_STATUS_ERROR = 0x00000002;
		const int PRINTER_STATUS_PENDING_DELETION = 0x00000004;
		const int PRINTER_STATUS_PAPER_JAM = 0x00000008;
		const int PRINTER_STATUS_PAPER_OUT = 0x00000010;
		const int PRINTER_STATUS_MANUAL_FEED = 0x00000020;
		const int PRINTER_STATUS_PAPER_PROBLEM = 0x00000040;
		const int PRINTER_STATUS_OFFLINE = 0x00000080;
		const int PRINTER_STATUS_IO_ACTIVE = 0x00000100;
		const int PRINTER_STATUS_BUSY = 0x00000200;
		const int PRINTER_STATUS_PRINTING = 0x00000400;
		const int PRINTER_STATUS_OUTPUT_BIN_FULL = 0x00000800;
		const int PRINTER_STATUS_NOT_AVAILABLE = 0x00001000;
		const int PRINTER_STATUS_WAITING = 0x00002000;
		const int PRINTER_STATUS_PROCESSING = 0x00004000;
		const int PRINTER_STATUS_INITIALIZING = 0x00008000;
		const int PRINTER_STATUS_WARMING_UP = 0x00010000;
		const int PRINTER_STATUS_TONER_LOW = 0x00020000;
		const int PRINTER_STATUS_NO_TONER = 0x00040000;
		const int PRINTER_STATUS_PAGE_PUNT = 0x00080000;
		const int PRINTER_STATUS_USER_INTERVENTION = 0x00100000;
		const int PRINTER_STATUS_OUT_OF_MEMORY = 0x00200000;
		const int PRINTER_STATUS_DOOR_OPEN = 0x00400000;
		const int PRINTER_STATUS_SERVER_UNKNOWN = 0x00800000;
		const int PRINTER_STATUS_POWER_SAVE = 0x01000000;

		string sRet = string.Empty;
		switch (iStatus)
		{
			case 0:
				sRet = StringResources.DecodeString(938653617);
				break;

			case PRINTER_STATUS_PAUSED:
				sRet = StringResources.DecodeString(938653574);
				break;

			case PRINTER_STATUS_ERROR:
				sRet = StringResources.DecodeString(938653669);
				break;

			case PRINTER_STATUS_PENDING_DELETION:
				sRet = StringResources.DecodeString(938653661);
				break;

			case PRINTER_STATUS_PAPER_JAM:
				sRet = StringResources.DecodeString(938653497);
				break;

			case PRINTER_STATUS_PAPER_OUT:
				sRet = StringResources.DecodeString(938653463);
				break;

			case PRINTER_STATUS_MANUAL_FEED:
				sRet = StringResources.DecodeString(938653552);
				break;

			case PRINTER_STATUS_PAPER_PROBLEM:
				sRet = StringResources.DecodeString(938653351);
				break;

			case PRINTER_STATUS_OFFLINE:
				sRet = StringResources.DecodeString(938653340);
				break;

			case PRINTER_STATUS_IO_ACTIVE:
				sRet = StringResources.DecodeString(938653410);
				break;

			case PRINTER_STATUS_BUSY:
				sRet = StringResources.DecodeString(938653224);
				break;

			case PRINTER_STATUS_PRINTING:
				sRet = StringResources.DecodeString(938653197);
				break;

			case PRINTER_STATUS_OUTPUT_BIN_FULL:
				sRet = StringResources.DecodeString(938653202);
				break;

			case PRINTER_STATUS_NOT_AVAILABLE:
				sRet = StringResources.DecodeString(938653258);
				break;

			case PRINTER_STATUS_WAITING:
				sRet = StringResources.DecodeString(938653109);
				break;

			case PRINTER_STATUS_PROCESSING:
				sRet = StringResources.DecodeString(938653083);
				break;

			case PRINTER_STATUS_INITIALIZING:
				sRet = StringResources.DecodeString(938653134);
				break;

			case PRINTER_STATUS_WARMING_UP:
				sRet = StringResources.DecodeString(938652971);
				break;

			case PRINTER_STATUS_TONER_LOW:
				sRet = StringResources.DecodeString(938652938);
				break;

			case PRINTER_STATUS_NO_TONER:
				sRet = StringResources.DecodeString(938653031);
				break;

			case PRINTER_STATUS_PAGE_PUNT:
				sRet = StringResources.DecodeString(938652992);
				break;

			case PRINTER_STATUS_USER_INTERVENTION:
				sRet = StringResources.DecodeString(938652851);
				break;

			case PRINTER_STATUS_OUT_OF_MEMORY:
				sRet = StringResources.DecodeString(938652872);
				break;

			case PRINTER_STATUS_DOOR_OPEN:
				sRet = StringResources.DecodeString(938652707);
				break;

			case PRINTER_STATUS_SERVER_UNKNOWN:
				sRet = StringResources.DecodeString(938652675);
				break;

			case PRINTER_STATUS_POWER_SAVE:
				sRet = StringResources.DecodeString(938652798);
				break;
		}

		return sRet;

	}

	/// <summary>
	/// CharSet.Auto lets the runtime pick the platform's string form of OpenPrinter for the printer
	/// name.
	/// </summary>
	[DllImport("winspool.drv", EntryPoint = "OpenPrinter", CharSet = CharSet.Auto)]
	private static extern int OpenPrinter(string pPrinterName, out IntPtr phPrinter, IntPtr pDefault);
	[DllImport("winspool.drv", EntryPoint = "ClosePrinter")]
	private static extern int ClosePrinter(IntPtr hPrinter);
	[DllImport("winspool.drv", EntryPoint = "GetPrinter")]
	private static extern int GetPrinter(IntPtr hPrinter, int dwLevel, IntPtr pPrinter, int dwBuf, out int dwNeeded);

	/// <summary>
	/// ï¿½vï¿½ï¿½ï¿½fï¿½[ï¿½^ï¿½ï¿½ï¿½ï¿½ï¿½Wï¿½ï¿½ï¿½Xï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½Iï¿½uï¿½Wï¿½Fï¿½Nï¿½g
	/// </summary>
	private PrinterSettings printerSet = new PrinterSettings();

	/// <summary>
	/// Keeps the selected printer's list index between openings of the dialog, under the
	/// application's product name.
	/// </summary>
	private SettingsStore _udService = new SettingsStore();

	/// <summary>
	/// ï¿½Nï¿½ï¿½ï¿½Xï¿½Rï¿½ï¿½ï¿½Xï¿½gï¿½ï¿½ï¿½Nï¿½^
	/// </summary>
	public PrintRangeDialog(PrinterSettings ps, int nMax, int nCurrent)
	{
		//
		// Windows Form ï¿½fï¿½Uï¿½Cï¿½iï¿½[ï¿½Ì•Kï¿½vï¿½ï¿½ï¿½ï¿½ï¿½\ï¿½bï¿½hï¿½Å‚ï¿½ï¿½B
		//
		InitializeComponent();

		// PrinterSettings is a class, so this keeps the caller's own object, and every later write
		// to printerSet reaches the caller; the instance created by the field initializer is
		// discarded.
		printerSet = ps;
		mMaxPageNumber = nMax;
		mCurrentPageNumber = nCurrent;
		TextSelectFromPage.Text = StringResources.DecodeString(938648703);
		// Replaces the to-page text set by the designer so that the range starts out covering all
		// pages up to nMax.
		TextSelectToPage.Text = nMax.ToString();
	}

	/// <summary>
	/// ï¿½gï¿½pï¿½ï¿½ï¿½Å‚ï¿½ï¿½ï¿½Ç‚ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½\ï¿½[ï¿½Xï¿½Nï¿½ï¿½ï¿½[ï¿½ï¿½ï¿½Ç‚ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½Ü‚ï¿½ï¿½B
	/// </summary>
	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	#region Windows Form ï¿½fï¿½Uï¿½Cï¿½iï¿½ï¿½ ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ï¿½ê‚½ï¿½Rï¿½[ï¿½h 

	/// <summary>
	/// ï¿½fï¿½Uï¿½Cï¿½iï¿½ ï¿½TÎ‘Î‰ğB
	/// ï¿½Ú‚ï¿½ï¿½×‚Ù‚ï¿½ï¿½ï¿½ï¿½\ï¿½[ï¿½Xï¿½Rï¿½[ï¿½hï¿½Ìï¿½ï¿½eï¿½ï¿½ï¿½ï¿½
	/// ï¿½Rï¿½[ï¿½hï¿½E ï¿½Gï¿½fï¿½Bï¿½^ï¿½Åİ’è‚·ï¿½é‚±ï¿½Æ‚Í‚Å‚ï¿½ï¿½Ü‚ï¿½B
	/// </summary>
	private void InitializeComponent()
	{
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PrintRangeDialog));
		this.Label6 = new System.Windows.Forms.Label();
		this.Label5 = new System.Windows.Forms.Label();
		this.TextSelectToPage = new System.Windows.Forms.TextBox();
		this.Label4 = new System.Windows.Forms.Label();
		this.TextSelectFromPage = new System.Windows.Forms.TextBox();
		this.RadioButtonSelectAll = new System.Windows.Forms.RadioButton();
		this.Label2 = new System.Windows.Forms.Label();
		this.Button1 = new System.Windows.Forms.Button();
		this.LabelCopies = new System.Windows.Forms.Label();
		this.CheckBoxCollate = new System.Windows.Forms.CheckBox();
		this.GrbPrintRange = new System.Windows.Forms.GroupBox();
		this.RadioButtonSelectPage = new System.Windows.Forms.RadioButton();
		this.RadioButtonPageAll = new System.Windows.Forms.RadioButton();
		this.PictureBox1 = new System.Windows.Forms.PictureBox();
		this.GroupBox2 = new System.Windows.Forms.GroupBox();
		this._nudCopies = new System.Windows.Forms.NumericUpDown();
		this.PictureBox2 = new System.Windows.Forms.PictureBox();
		this.ComboBoxPrinterName = new System.Windows.Forms.ComboBox();
		this.Label1 = new System.Windows.Forms.Label();
		this.Label3 = new System.Windows.Forms.Label();
		this.GroupBox1 = new System.Windows.Forms.GroupBox();
		this.CheckBoxOutputFile = new System.Windows.Forms.CheckBox();
		this.ButtonProperty = new System.Windows.Forms.Button();
		this.LabelSource = new System.Windows.Forms.Label();
		this.LabelPaperSize = new System.Windows.Forms.Label();
		this.LabelType = new System.Windows.Forms.Label();
		this.LabelStats = new System.Windows.Forms.Label();
		this.LabelPaperKind = new System.Windows.Forms.Label();
		this.LabelLocation = new System.Windows.Forms.Label();
		this.LabelStatus = new System.Windows.Forms.Label();
		this.ButtonCancel = new System.Windows.Forms.Button();
		this.GrbPrintRange.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)this.PictureBox1).BeginInit();
		this.GroupBox2.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)this._nudCopies).BeginInit();
		((System.ComponentModel.ISupportInitialize)this.PictureBox2).BeginInit();
		this.GroupBox1.SuspendLayout();
		this.SuspendLayout();
		this.Label6.Location = new System.Drawing.Point(85, 78);
		this.Label6.Name = "Label6";
		this.Label6.Size = new System.Drawing.Size(30, 12);
		this.Label6.TabIndex = 5;
		this.Label6.Text = "";
		this.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this.Label5.Location = new System.Drawing.Point(85, 52);
		this.Label5.Name = "Label5";
		this.Label5.Size = new System.Drawing.Size(30, 12);
		this.Label5.TabIndex = 2;
		this.Label5.Text = "";
		this.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this.TextSelectToPage.ImeMode = System.Windows.Forms.ImeMode.Disable;
		this.TextSelectToPage.Location = new System.Drawing.Point(120, 75);
		this.TextSelectToPage.MaxLength = 5;
		this.TextSelectToPage.Name = "TextSelectToPage";
		this.TextSelectToPage.Size = new System.Drawing.Size(40, 19);
		this.TextSelectToPage.TabIndex = 6;
		this.TextSelectToPage.Text = StringResources.DecodeString(938648703);
		this.TextSelectToPage.TextChanged += new System.EventHandler(this.TextSelectToPage_TextChanged);
		this.Label4.Location = new System.Drawing.Point(165, 52);
		this.Label4.Name = "Label4";
		this.Label4.Size = new System.Drawing.Size(85, 12);
		this.Label4.TabIndex = 4;
		this.Label4.Text = "ï¿½y„ï¿½";
		this.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.TextSelectFromPage.ImeMode = System.Windows.Forms.ImeMode.Disable;
		this.TextSelectFromPage.Location = new System.Drawing.Point(120, 49);
		this.TextSelectFromPage.MaxLength = 5;
		this.TextSelectFromPage.Name = "TextSelectFromPage";
		this.TextSelectFromPage.Size = new System.Drawing.Size(40, 19);
		this.TextSelectFromPage.TabIndex = 3;
		this.TextSelectFromPage.Text = StringResources.DecodeString(938648703);
		this.TextSelectFromPage.TextChanged += new System.EventHandler(this.TextSelectFromPage_TextChanged);
		this.RadioButtonSelectAll.Checked = true;
		this.RadioButtonSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.RadioButtonSelectAll.Location = new System.Drawing.Point(20, 25);
		this.RadioButtonSelectAll.Name = "RadioButtonSelectAll";
		this.RadioButtonSelectAll.Size = new System.Drawing.Size(100, 16);
		this.RadioButtonSelectAll.TabIndex = 0;
		this.RadioButtonSelectAll.TabStop = true;
		this.RadioButtonSelectAll.Text = "ï¿½Sï¿½ï¿½";
		this.RadioButtonSelectAll.CheckedChanged += new System.EventHandler(this.RadioButtonSelectAll_CheckedChanged);
		this.Label2.Location = new System.Drawing.Point(165, 78);
		this.Label2.Name = "Label2";
		this.Label2.Size = new System.Drawing.Size(85, 12);
		this.Label2.TabIndex = 7;
		this.Label2.Text = "ï¿½yÜ‚Å‚ï¿½";
		this.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.Button1.DialogResult = System.Windows.Forms.DialogResult.OK;
		this.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.Button1.Location = new System.Drawing.Point(320, 285);
		this.Button1.Name = "Button1";
		this.Button1.Size = new System.Drawing.Size(80, 21);
		this.Button1.TabIndex = 3;
		this.Button1.Text = "ï¿½ï¿½ï¿½ï¿½";
		this.LabelCopies.Location = new System.Drawing.Point(20, 25);
		this.LabelCopies.Name = "LabelCopies";
		this.LabelCopies.Size = new System.Drawing.Size(105, 12);
		this.LabelCopies.TabIndex = 0;
		this.LabelCopies.Text = "ï¿½ï¿½ï¿½Ü@ï¿½";
		this.LabelCopies.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
		this.CheckBoxCollate.Enabled = false;
		this.CheckBoxCollate.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.CheckBoxCollate.Location = new System.Drawing.Point(20, 50);
		this.CheckBoxCollate.Name = "CheckBoxCollate";
		this.CheckBoxCollate.Size = new System.Drawing.Size(140, 18);
		this.CheckBoxCollate.TabIndex = 2;
		this.CheckBoxCollate.Text = "ï¿½gÌï¿½•ÊÚsq";
		this.CheckBoxCollate.CheckedChanged += new System.EventHandler(this.CheckBoxCollate_CheckedChanged);
		this.GrbPrintRange.Controls.Add(this.RadioButtonPageAll);
		this.GrbPrintRange.Controls.Add(this.Label6);
		this.GrbPrintRange.Controls.Add(this.Label5);
		this.GrbPrintRange.Controls.Add(this.TextSelectToPage);
		this.GrbPrintRange.Controls.Add(this.Label4);
		this.GrbPrintRange.Controls.Add(this.TextSelectFromPage);
		this.GrbPrintRange.Controls.Add(this.RadioButtonSelectAll);
		this.GrbPrintRange.Controls.Add(this.Label2);
		this.GrbPrintRange.Controls.Add(this.RadioButtonSelectPage);
		this.GrbPrintRange.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.GrbPrintRange.Location = new System.Drawing.Point(15, 140);
		this.GrbPrintRange.Name = "GrbPrintRange";
		this.GrbPrintRange.Size = new System.Drawing.Size(260, 133);
		this.GrbPrintRange.TabIndex = 1;
		this.GrbPrintRange.TabStop = false;
		this.GrbPrintRange.Text = "ï¿½ï¿½ï¿½@ï¿½Í[";
		this.RadioButtonPageAll.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.RadioButtonPageAll.Location = new System.Drawing.Point(20, 100);
		this.RadioButtonPageAll.Name = "RadioButtonPageAll";
		this.RadioButtonPageAll.Size = new System.Drawing.Size(200, 16);
		this.RadioButtonPageAll.TabIndex = 8;
		this.RadioButtonPageAll.Text = "Ú‚ï¿½ÌŒï¿½+ÌŒï¿½";
		this.RadioButtonPageAll.CheckedChanged += new System.EventHandler(this.RadioButtonPageAll_CheckedChanged);
		this.RadioButtonSelectPage.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.RadioButtonSelectPage.Location = new System.Drawing.Point(20, 50);
		this.RadioButtonSelectPage.Name = "RadioButtonSelectPage";
		this.RadioButtonSelectPage.Size = new System.Drawing.Size(100, 16);
		this.RadioButtonSelectPage.TabIndex = 1;
		this.RadioButtonSelectPage.Text = "ï¿½Aï¿½Ú‚ï¿½Mï¿½ï¿½";
		this.PictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("PictureBox1.Image")));
		this.PictureBox1.Location = new System.Drawing.Point(40, 70);
		this.PictureBox1.Name = "PictureBox1";
		this.PictureBox1.Size = new System.Drawing.Size(100, 38);
		this.PictureBox1.TabIndex = 5;
		this.PictureBox1.TabStop = false;
		this.GroupBox2.Controls.Add(this.PictureBox1);
		this.GroupBox2.Controls.Add(this._nudCopies);
		this.GroupBox2.Controls.Add(this.LabelCopies);
		this.GroupBox2.Controls.Add(this.CheckBoxCollate);
		this.GroupBox2.Controls.Add(this.PictureBox2);
		this.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.GroupBox2.Location = new System.Drawing.Point(290, 140);
		this.GroupBox2.Name = "GroupBox2";
		this.GroupBox2.Size = new System.Drawing.Size(200, 133);
		this.GroupBox2.TabIndex = 2;
		this.GroupBox2.TabStop = false;
		this.GroupBox2.Text = "ï¿½ï¿½ï¿½Ü@Í";
		this._nudCopies.ImeMode = System.Windows.Forms.ImeMode.Off;
		this._nudCopies.Location = new System.Drawing.Point(130, 22);
		this._nudCopies.Maximum = new System.Decimal(new int[] {
																   1000,
																   0,
																   0,
																   0});
		this._nudCopies.Minimum = new System.Decimal(new int[] {
																   1,
																   0,
																   0,
																   0});
		this._nudCopies.Name = "_nudCopies";
		this._nudCopies.Size = new System.Drawing.Size(50, 19);
		this._nudCopies.TabIndex = 1;
		this._nudCopies.Value = new System.Decimal(new int[] {
																 1,
																 0,
																 0,
																 0});
		this._nudCopies.ValueChanged += new System.EventHandler(this._nudCopies_ValueChanged);
		this.PictureBox2.Image = ((System.Drawing.Image)(resources.GetObject("PictureBox2.Image")));
		this.PictureBox2.Location = new System.Drawing.Point(40, 70);
		this.PictureBox2.Name = "PictureBox2";
		this.PictureBox2.Size = new System.Drawing.Size(100, 38);
		this.PictureBox2.TabIndex = 5;
		this.PictureBox2.TabStop = false;
		this.PictureBox2.Visible = false;
		this.ComboBoxPrinterName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.ComboBoxPrinterName.Location = new System.Drawing.Point(95, 21);
		this.ComboBoxPrinterName.Name = "ComboBoxPrinterName";
		this.ComboBoxPrinterName.Size = new System.Drawing.Size(250, 20);
		this.ComboBoxPrinterName.TabIndex = 1;
		this.ComboBoxPrinterName.SelectedIndexChanged += new System.EventHandler(this.ComboBoxPrinterName_SelectedIndexChanged);
		this.Label1.Location = new System.Drawing.Point(20, 25);
		this.Label1.Name = "Label1";
		this.Label1.Size = new System.Drawing.Size(70, 12);
		this.Label1.TabIndex = 0;
		this.Label1.Text = "ï¿½vï¿½ï¿½ï¿½ï¿½ï¿½^ï¿½";
		this.Label3.Location = new System.Drawing.Point(20, 48);
		this.Label3.Name = "Label3";
		this.Label3.Size = new System.Drawing.Size(70, 12);
		this.Label3.TabIndex = 2;
		this.Label3.Text = "ï¿½Ôzï¿½";
		this.GroupBox1.Controls.Add(this.CheckBoxOutputFile);
		this.GroupBox1.Controls.Add(this.ButtonProperty);
		this.GroupBox1.Controls.Add(this.ComboBoxPrinterName);
		this.GroupBox1.Controls.Add(this.Label1);
		this.GroupBox1.Controls.Add(this.Label3);
		this.GroupBox1.Controls.Add(this.LabelSource);
		this.GroupBox1.Controls.Add(this.LabelPaperSize);
		this.GroupBox1.Controls.Add(this.LabelType);
		this.GroupBox1.Controls.Add(this.LabelStats);
		this.GroupBox1.Controls.Add(this.LabelPaperKind);
		this.GroupBox1.Controls.Add(this.LabelLocation);
		this.GroupBox1.Controls.Add(this.LabelStatus);
		this.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.GroupBox1.Location = new System.Drawing.Point(15, 10);
		this.GroupBox1.Name = "GroupBox1";
		this.GroupBox1.Size = new System.Drawing.Size(475, 120);
		this.GroupBox1.TabIndex = 0;
		this.GroupBox1.TabStop = false;
		this.GroupBox1.Text = "ï¿½vï¿½ï¿½ï¿½ï¿½ï¿½^ï¿½İ’ï¿½";
		this.CheckBoxOutputFile.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.CheckBoxOutputFile.Location = new System.Drawing.Point(355, 90);
		this.CheckBoxOutputFile.Name = "CheckBoxOutputFile";
		this.CheckBoxOutputFile.Size = new System.Drawing.Size(115, 18);
		this.CheckBoxOutputFile.TabIndex = 11;
		this.CheckBoxOutputFile.Text = "ï¿½tï¿½ï¿½ï¿½Iï¿½Ö‚Ìoï¿½ï¿½";
		this.ButtonProperty.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.ButtonProperty.Location = new System.Drawing.Point(355, 21);
		this.ButtonProperty.Name = "ButtonProperty";
		this.ButtonProperty.Size = new System.Drawing.Size(100, 21);
		this.ButtonProperty.TabIndex = 10;
		this.ButtonProperty.Text = "ï¿½vï¿½ï¿½ï¿½pï¿½eï¿½Bï¿½Aï¿½";
		this.ButtonProperty.Click += new System.EventHandler(this.ButtonProperty_Click);
		this.LabelSource.Location = new System.Drawing.Point(20, 63);
		this.LabelSource.Name = "LabelSource";
		this.LabelSource.Size = new System.Drawing.Size(70, 12);
		this.LabelSource.TabIndex = 4;
		this.LabelSource.Text = "ï¿½pï¿½ï¿½ï¿½ï¿½ï¿½æ“¾ï¿½";
		this.LabelPaperSize.Location = new System.Drawing.Point(20, 78);
		this.LabelPaperSize.Name = "LabelPaperSize";
		this.LabelPaperSize.Size = new System.Drawing.Size(70, 12);
		this.LabelPaperSize.TabIndex = 6;
		this.LabelPaperSize.Text = "ï¿½pï¿½ï¿½ï¿½ï¿½ï¿½Tï¿½Cï¿½Oï¿½";
		this.LabelType.Location = new System.Drawing.Point(20, 93);
		this.LabelType.Name = "LabelType";
		this.LabelType.Size = new System.Drawing.Size(70, 12);
		this.LabelType.TabIndex = 8;
		this.LabelType.Text = "ï¿½vï¿½ï¿½ï¿½ï¿½ï¿½^ï¿½Ş@ï¿½";
		this.LabelStats.Location = new System.Drawing.Point(95, 63);
		this.LabelStats.Name = "LabelStats";
		this.LabelStats.Size = new System.Drawing.Size(355, 12);
		this.LabelStats.TabIndex = 5;
		this.LabelPaperKind.Location = new System.Drawing.Point(95, 93);
		this.LabelPaperKind.Name = "LabelPaperKind";
		this.LabelPaperKind.Size = new System.Drawing.Size(245, 12);
		this.LabelPaperKind.TabIndex = 9;
		this.LabelLocation.Location = new System.Drawing.Point(95, 78);
		this.LabelLocation.Name = "LabelLocation";
		this.LabelLocation.Size = new System.Drawing.Size(355, 12);
		this.LabelLocation.TabIndex = 7;
		this.LabelStatus.Location = new System.Drawing.Point(95, 48);
		this.LabelStatus.Name = "LabelStatus";
		this.LabelStatus.Size = new System.Drawing.Size(355, 12);
		this.LabelStatus.TabIndex = 3;
		this.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		this.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.ButtonCancel.Location = new System.Drawing.Point(410, 285);
		this.ButtonCancel.Name = "CancelButton";
		this.ButtonCancel.Size = new System.Drawing.Size(80, 21);
		this.ButtonCancel.TabIndex = 4;
		this.ButtonCancel.Text = "ï¿½ï¿½ï¿½";
		this.AcceptButton = this.Button1;
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
		this.CancelButton = this.ButtonCancel;
		this.ClientSize = new System.Drawing.Size(504, 318);
		this.ControlBox = false;
		this.Controls.Add(this.Button1);
		this.Controls.Add(this.GrbPrintRange);
		this.Controls.Add(this.GroupBox2);
		this.Controls.Add(this.GroupBox1);
		this.Controls.Add(this.ButtonCancel);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		this.KeyPreview = true;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "InitSetPrinter";
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
		this.Text = "ï¿½xï¿½ï¿½ï¿½ï¿½ï¿½~ï¿½İ’ï¿½";
		this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.InitSetPrinter_FormClosing);
		this.Load += new System.EventHandler(this.InitSetPrinter_Load);
		this.GrbPrintRange.ResumeLayout(false);
		this.GrbPrintRange.PerformLayout();
		((System.ComponentModel.ISupportInitialize)this.PictureBox1).EndInit();
		this.GroupBox2.ResumeLayout(false);
		((System.ComponentModel.ISupportInitialize)this._nudCopies).EndInit();
		((System.ComponentModel.ISupportInitialize)this.PictureBox2).EndInit();
		this.GroupBox1.ResumeLayout(false);
		this.ResumeLayout(false);

	}
	#endregion

	//ï¿½ï¿½ï¿½Ìƒtï¿½Hï¿½[ï¿½ï¿½ï¿½ï¿½Ä‚Î‚ê‚½ï¿½Æ‚ï¿½
	private void InitSetPrinter_Load(object sender, System.EventArgs e)
	{
		//ï¿½Iï¿½[ï¿½iï¿½[ï¿½tï¿½Hï¿½[ï¿½ï¿½ï¿½.Iconï¿½È‚ç“¯ï¿½ï¿½ï¿½Aï¿½Cï¿½Rï¿½ï¿½ï¿½Ìƒtï¿½Hï¿½[ï¿½ï¿½ï¿½ÉƒZï¿½bï¿½g
		if (this.Owner != null)
		{
			// Uses the owner's icon so the dialog looks like part of the window that opened it.
			this.Icon = this.Owner.Icon;
		}
		
		ArrayList arrPrinters = new ArrayList();
		//ï¿½fï¿½tï¿½Hï¿½ï¿½ï¿½gï¿½vï¿½ï¿½ï¿½ï¿½ï¿½^Ìï¿½ï¿½Xï¿½gï¿½Ê’u
		int nDefaultPrinterIndex = 0;
		// A new PrinterSettings names the default printer.
		string sDefaultPrinter = new PrinterSettings().PrinterName;

		foreach (String sPrinter in PrinterSettings.InstalledPrinters)
		{
			arrPrinters.Add(sPrinter);
		}
		
		// Sorting before filling the combo box makes list positions, and therefore the saved
		// index, refer to the alphabetical order of printer names.
		arrPrinters.Sort();

		int nPrintersCount = arrPrinters.Count;
		for(int i = 0; i < nPrintersCount; i++)
		{
			string sPrinterName = arrPrinters[i].ToString();
			ComboBoxPrinterName.Items.Add(sPrinterName);

			if (sPrinterName == sDefaultPrinter)
			{
				// If the default printer is not among the installed printers, the index stays at
				// 0, the first name in the sorted list.
				nDefaultPrinterIndex = i;
			}
		}

		if (nPrintersCount == 0)
		{
			// With no printers there is nothing to configure or accept, so only Cancel stays
			// usable.
			ButtonProperty.Enabled = false;
			Button1.Enabled = false;
		}

		// These two labels are hidden whatever the designer set.
		this.Label5.Visible = false;
		this.Label6.Visible = false;
		
		try
		{
			// The default index is passed as the fallback value. A value that does not parse, or
			// an index outside the list, throws; the empty catch swallows either case and the
			// check below takes over.
			this.ComboBoxPrinterName.SelectedIndex = int.Parse(this._udService.ReadValue(Application.ProductName, StringResources.DecodeString(938652753), nDefaultPrinterIndex.ToString()));
		}
		catch
		{
		}
		// A box left unselected, or an index of -1 stored by an OK without a printer, takes the
		// default printer.
		if (this.ComboBoxPrinterName.SelectedIndex == -1 && nPrintersCount > 0)
		{
			this.ComboBoxPrinterName.SelectedIndex = nDefaultPrinterIndex;
		}
	}

	//ï¿½ï¿½ï¿½Ìƒtï¿½Hï¿½[ï¿½ï¿½ï¿½ï¿½Â‚ï¿½ï¿½ï¿½^[ï¿½Cï¿½xï¿½ï¿½ï¿½g
	private void InitSetPrinter_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
	{
		// These defaults are overwritten by parsing, except when a parse throws, in which case the
		// input-error path is taken and none of them are used.
		int nFromPageStart = 1;
		int nPrintMaxPage = this.mMaxPageNumber;
		short nCopies = 1;
		bool bInputError = false;

		// Cancel skips validation entirely, so the caller's settings are left untouched.
		if (DialogResult == DialogResult.Cancel)
		{
			return;
		}
		try
		{
			nFromPageStart = int.Parse(this.TextSelectFromPage.Text);
			nPrintMaxPage = int.Parse(this.TextSelectToPage.Text);
			// The copy control only allows 1 to 1000, so the cast to short cannot overflow.
			nCopies = (short)this._nudCopies.Value;

			if (nFromPageStart < 1)
			{
				bInputError = true;
			}
			if (nPrintMaxPage < 1)
			{
				bInputError = true;
			}
			// Example: from "3" and to "2" fails here; from "1" and to "5" with two copies passes
			// and sets FromPage 1, ToPage 5, Copies 2.
			if (nPrintMaxPage < nFromPageStart)
			{
				bInputError = true;
			}
			if (nCopies < 1)
			{
				bInputError = true;
			}
		}
		catch
		{
			// Non-numeric or empty page text makes int.Parse throw, which is treated the same as
			// an out-of-range value.
			bInputError = true;
		}

		if (bInputError)
		{
			string sMsg = StringResources.DecodeString(938654625);
			MessageBox.Show(sMsg, StringResources.DecodeString(938649030), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			// Cancelling the closing event keeps the dialog open with the user's input intact, so
			// it can be corrected.
			e.Cancel = true;
			return;
		}
		
		printerSet.Collate = this.CheckBoxCollate.Checked;
		printerSet.Copies = nCopies;
		// FromPage and ToPage are written even when all pages is selected; in that case the boxes
		// still hold the full range set by the all-pages handler, unless the user has changed
		// them.
		printerSet.FromPage = nFromPageStart;
		printerSet.ToPage = nPrintMaxPage;
		printerSet.PrinterName = this.ComboBoxPrinterName.Text;
		printerSet.PrintToFile = this.CheckBoxOutputFile.Checked;
		if(this.RadioButtonSelectAll.Checked)
		{
			// ï¿½Sï¿½Ä‚ï¿½ï¿½
			printerSet.PrintRange = PrintRange.AllPages;
		}
		else
		{
			//ï¿½Ú‚ÌŒTï¿½Mï¿½ ï¿½ï¿½ï¿½ÌŒï¿½
			printerSet.PrintRange = PrintRange.SomePages;
		}

		// The index is saved only after validation succeeds, so a cancelled or rejected dialog
		// leaves the stored choice unchanged. With no printer selected, -1 is stored, and the load
		// handler treats that as the default printer.
		this._udService.WriteValue(Application.ProductName, StringResources.DecodeString(938652753), this.ComboBoxPrinterName.SelectedIndex.ToString());
	}

	/// <summary>
	/// Storing the name here means the properties button always opens the printer currently shown
	/// in the box.
	/// </summary>
	private void ComboBoxPrinterName_SelectedIndexChanged(object sender, System.EventArgs e)
	{
		printerSet.PrinterName = this.ComboBoxPrinterName.Text;
		// Forces the combo box to repaint right away, so the new selection is drawn before the
		// spooler query below runs.
		this.ComboBoxPrinterName.Update();

		try
		{
			PrinterInfo udPrinterInfo = this.GetPrinterInfo2(printerSet.PrinterName);
			this.LabelStatus.Text = this.GetStatus2String(udPrinterInfo.Status);
			this.LabelStats.Text = udPrinterInfo.DriverName;
			this.LabelLocation.Text = udPrinterInfo.PortName;
			this.LabelPaperKind.Text = udPrinterInfo.Comment;

		}
		catch 
		{
			// Any failure to open or read the printer clears all four info labels instead of
			// leaving the previous printer's details on screen.
			this.LabelStatus.Text = string.Empty;
			this.LabelStats.Text = string.Empty;
			this.LabelLocation.Text = string.Empty;
			this.LabelPaperKind.Text = string.Empty;
		}
	}

	/// <summary>
	/// Opens the system Control Panel page for the selected printer. Quote characters are stripped
	/// from the name so that it cannot end the quoted argument early.
	/// </summary>
	private void ButtonProperty_Click(object sender, System.EventArgs e)
	{
		// ï¿½}ï¿½ï¿½ï¿½Jï¿½[ï¿½Ïï¿½
		this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
		
		// ï¿½vï¿½ï¿½ï¿½Zï¿½Xï¿½ï¿½ï¿½Jï¿½n
		ProcessStartInfo udPInfo = new ProcessStartInfo();
		string sysFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System);
		udPInfo.FileName = sysFolder + "\\control.exe";
		udPInfo.Arguments = "/name Microsoft.DevicesAndPrinters /page \"" + printerSet.PrinterName.Replace("\"", string.Empty) + "\"";
		Process myProcess = new Process();
		myProcess.StartInfo = udPInfo;
		// There is no catch, so a failure to start still propagates, but only after the Process
		// object is disposed and the wait cursor is reset.
		try
		{
			myProcess.Start();
		}
		finally
		{
			myProcess.Dispose();
			this.Cursor = System.Windows.Forms.Cursors.Default;
		}
	}

	/// <summary>
	/// Only the newly checked button acts; the event also fires on the button being unchecked, and
	/// that case is ignored.
	/// </summary>
	private void RadioButtonSelectAll_CheckedChanged(object sender, System.EventArgs e)
	{
		if (RadioButtonSelectAll.Checked)
		{
			this.TextSelectFromPage.Text = StringResources.DecodeString(938648703);
			this.TextSelectToPage.Text = this.mMaxPageNumber.ToString();
		}
	}

	/// <summary>
	/// This option sets both page boxes to the single page number the constructor received as
	/// nCurrent.
	/// </summary>
	private void RadioButtonPageAll_CheckedChanged(object sender, System.EventArgs e)
	{
		if (RadioButtonPageAll.Checked)
		{
			this.TextSelectFromPage.Text = this.mCurrentPageNumber.ToString();
			this.TextSelectToPage.Text = this.mCurrentPageNumber.ToString();
		}
	}

	/// <summary>
	/// ï¿½yÜ‚Å‚ï¿½ TextChanged
	/// </summary>
	private void TextSelectFromPage_TextChanged(object sender, System.EventArgs e)
	{
		// Only typing by the user, while the box has focus, switches to the page-range option.
		// Text set by the radio handlers arrives while the radio button has focus, so those
		// changes do not flip the selection back.
		if(this.TextSelectFromPage.Focused)
		{
			this.RadioButtonSelectPage.Checked = true;
		}
	}

	/// <summary>
	/// ï¿½yÜ‚Å‚ï¿½ TextChanged
	/// </summary>
	private void TextSelectToPage_TextChanged(object sender, System.EventArgs e)
	{
		if(this.TextSelectToPage.Focused)
		{
			this.RadioButtonSelectPage.Checked = true;
		}
	}

	private void _nudCopies_ValueChanged(object sender, System.EventArgs e)
	{
		// Collation means nothing for a single copy, so the check box is enabled only for two or
		// more copies; its checked state is kept when it becomes disabled.
		if(1 < this._nudCopies.Value)
		{
			this.CheckBoxCollate.Enabled = true;
		}
		else
		{
			this.CheckBoxCollate.Enabled = false;
		}
	}

	private void CheckBoxCollate_CheckedChanged(object sender, System.EventArgs e)
	{
		// Both pictures sit at the same position, so toggling their visibility swaps the collated
		// and uncollated illustrations in place.
		if (CheckBoxCollate.Checked)
		{
			this.PictureBox2.Visible = true;
			this.PictureBox1.Visible = false;
		}
		else
		{
			this.PictureBox2.Visible = false;
			this.PictureBox1.Visible = true;
		}
	}
}
