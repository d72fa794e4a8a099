public sealed partial class AboutForm : System.Windows.Forms.Form
{
	/// <summary>
	/// Sequential layout with Auto charset lets this struct be passed by reference to
	/// SHGetFileInfo, whose character set must match the one chosen for the import.
	/// </summary>
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet = System.Runtime.InteropServices.CharSet.Auto)]
	private struct ShellFileInfo
	{
		public System.IntPtr IconHandle;
		public System.IntPtr SystemImageList;
		public int Attributes;
		/// <summary>
		/// The display name is marshalled as a fixed 260-character inline buffer, so longer names
		/// come back truncated.
		/// </summary>
		[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst = 260)]
		public string DisplayName;
		/// <summary>
		/// The type name likewise uses a fixed 80-character inline buffer.
		/// </summary>
		[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst = 80)]
		public string TypeName;
	}

	/// <summary>
	/// The size argument should be the marshalled size of ShellFileInfo so the shell writes within
	/// the buffer.
	/// </summary>
	[System.Runtime.InteropServices.DllImport("shell32.dll", EntryPoint = "SHGetFileInfo")]
	private static extern System.IntPtr SHGetFileInfo(string path, int fileAttributes, ref AboutForm.ShellFileInfo fileInfo, int fileInfoSize, int flags);

	private System.ComponentModel.IContainer components;
	private System.Windows.Forms.LinkLabel linkLabel;
	private System.Windows.Forms.Label label1;
	private System.Windows.Forms.Label label2;
	private System.Windows.Forms.Button okButton;
	private System.Windows.Forms.Label label3;
	private System.Windows.Forms.Label label4;
	private System.Windows.Forms.PictureBox iconPictureBox;
	private System.Windows.Forms.Panel panel;
	private System.Windows.Forms.RichTextBox richTextBox;
	private string captionText = string.Empty;
	private ViewMode viewMode = ViewMode.DataConnectOpenMdbReadOnly;
	private string productText = string.Empty;
	private string detailText = string.Empty;

	private System.Reflection.Assembly assembly;

	/// <summary>
	/// The given assembly is the one this window describes, which need not be the one holding this
	/// form.
	/// </summary>
	public AboutForm(System.Reflection.Assembly assembly)
	{
		this.cm();
		this.assembly = assembly;
	}

	/// <summary>
	/// Without an argument the window describes the assembly that contains this form.
	/// </summary>
	public AboutForm()
	{
		this.cm();
		this.assembly = System.Reflection.Assembly.GetExecutingAssembly();
	}

	/// <summary>
	/// Designer components are released only on an explicit dispose, not during finalization.
	/// </summary>
	protected override void Dispose(bool disposing)
	{
		if (disposing && this.components != null)
		{
			this.components.Dispose();
		}
		base.Dispose(disposing);
	}
}
