public sealed partial class AboutForm : System.Windows.Forms.Form
{
	/// <summary>
	/// The icon the system associates with the file. shell32's SHGetFileInfo does not exist here,
	/// so the managed call gives it.
	/// </summary>
	private static System.Drawing.Icon GetFileIcon(string path)
	{
		// No exception handling surrounds the extraction, so a failure for the given path reaches
		// the caller.
		return System.Drawing.Icon.ExtractAssociatedIcon(path);
	}

	/// <summary>
	/// Container for designer components; Dispose releases it only when it was created.
	/// </summary>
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
	/// <summary>
	/// The text fields start as empty strings rather than null.
	/// </summary>
	private string captionText = string.Empty;
	private ViewMode viewMode = ViewMode.DataConnectOpenMdbReadOnly;
	private string productText = string.Empty;
	private string detailText = string.Empty;

	/// <summary>
	/// Assembly chosen at construction: the caller's one, or the executing assembly by default.
	/// </summary>
	private System.Reflection.Assembly assembly;

	public AboutForm(System.Reflection.Assembly assembly)
	{
		// InitializeComponent runs first in both constructors, before the assembly field is
		// assigned.
		this.InitializeComponent();
		this.assembly = assembly;
	}

	public AboutForm()
	{
		this.InitializeComponent();
		// GetExecutingAssembly returns the assembly that holds this form's code.
		this.assembly = System.Reflection.Assembly.GetExecutingAssembly();
	}

	protected override void Dispose(bool disposing)
	{
		if (disposing && this.components != null)
		{
			this.components.Dispose();
		}
		base.Dispose(disposing);
	}
}
