/// <summary>
/// What the about window is shown for. The mode is kept; the window looks the same for each.
/// </summary>
public enum ViewMode
{
	DataConnectOpenMdbReadOnly,
	About
}

public sealed partial class AboutForm
{
	public void SetTitle(string title)
	{
		this.captionText = title;
	}

	public void SetViewMode(ViewMode mode)
	{
		this.viewMode = mode;
	}

	public void SetMessage(string message)
	{
		this.detailText = message;
	}

	public void SetLink(string link)
	{
		this.linkLabel.Text = link;
	}

	/// <summary>
	/// The labels show the product, version, copyright and company of the described assembly, the
	/// picture its file's icon.
	/// </summary>
	private void AboutForm_Load(object sender, System.EventArgs e)
	{
		System.Diagnostics.FileVersionInfo info = System.Diagnostics.FileVersionInfo.GetVersionInfo(this.assembly.Location);
		this.productText = info.ProductName;
		this.Text = this.captionText;
		this.label1.Text = this.productText;
		this.label2.Text = info.ProductVersion;
		this.label3.Text = info.LegalCopyright;
		this.label4.Text = info.CompanyName;
		this.richTextBox.Text = this.detailText;
		this.iconPictureBox.Image = AboutForm.GetFileIcon(this.assembly.Location).ToBitmap();
	}

	private void linkLabel_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
	{
		try
		{
			// Any failure to start the browser is ignored without a message, as the homepage menu does.
			System.Diagnostics.Process.Start(this.linkLabel.Text);
		}
		catch
		{ }
	}

	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		this.iconPictureBox = new System.Windows.Forms.PictureBox();
		this.label1 = new System.Windows.Forms.Label();
		this.label2 = new System.Windows.Forms.Label();
		this.label3 = new System.Windows.Forms.Label();
		this.label4 = new System.Windows.Forms.Label();
		this.panel = new System.Windows.Forms.Panel();
		this.richTextBox = new System.Windows.Forms.RichTextBox();
		this.linkLabel = new System.Windows.Forms.LinkLabel();
		this.okButton = new System.Windows.Forms.Button();
		((System.ComponentModel.ISupportInitialize)(this.iconPictureBox)).BeginInit();
		this.panel.SuspendLayout();
		this.SuspendLayout();
		// 
		// iconPictureBox
		// 
		this.iconPictureBox.Location = new System.Drawing.Point(15, 15);
		this.iconPictureBox.Name = "iconPictureBox";
		this.iconPictureBox.Size = new System.Drawing.Size(32, 32);
		this.iconPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
		this.iconPictureBox.TabStop = false;
		// 
		// label1
		// 
		this.label1.Font = new System.Drawing.Font(this.Font, System.Drawing.FontStyle.Bold);
		this.label1.Location = new System.Drawing.Point(60, 15);
		this.label1.Name = "label1";
		this.label1.Size = new System.Drawing.Size(325, 19);
		// 
		// label2
		// 
		this.label2.Location = new System.Drawing.Point(60, 37);
		this.label2.Name = "label2";
		this.label2.Size = new System.Drawing.Size(325, 19);
		// 
		// label3
		// 
		this.label3.Location = new System.Drawing.Point(60, 59);
		this.label3.Name = "label3";
		this.label3.Size = new System.Drawing.Size(325, 19);
		// 
		// label4
		// 
		this.label4.Location = new System.Drawing.Point(60, 81);
		this.label4.Name = "label4";
		this.label4.Size = new System.Drawing.Size(325, 19);
		// 
		// panel
		// 
		this.panel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.panel.Controls.Add(this.richTextBox);
		this.panel.Location = new System.Drawing.Point(15, 108);
		this.panel.Name = "panel";
		this.panel.Size = new System.Drawing.Size(370, 140);
		// 
		// richTextBox
		// 
		this.richTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
		this.richTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
		this.richTextBox.Name = "richTextBox";
		this.richTextBox.ReadOnly = true;
		this.richTextBox.TabStop = false;
		// 
		// linkLabel
		// 
		this.linkLabel.Location = new System.Drawing.Point(15, 256);
		this.linkLabel.Name = "linkLabel";
		this.linkLabel.Size = new System.Drawing.Size(280, 19);
		this.linkLabel.TabIndex = 1;
		this.linkLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_LinkClicked);
		// 
		// okButton
		// 
		this.okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
		this.okButton.Location = new System.Drawing.Point(305, 254);
		this.okButton.Name = "okButton";
		this.okButton.Size = new System.Drawing.Size(80, 23);
		this.okButton.TabIndex = 0;
		this.okButton.Text = "OK";
		// 
		// AboutForm
		// 
		this.AcceptButton = this.okButton;
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
		this.CancelButton = this.okButton;
		this.ClientSize = new System.Drawing.Size(400, 290);
		this.Controls.Add(this.iconPictureBox);
		this.Controls.Add(this.label1);
		this.Controls.Add(this.label2);
		this.Controls.Add(this.label3);
		this.Controls.Add(this.label4);
		this.Controls.Add(this.panel);
		this.Controls.Add(this.linkLabel);
		this.Controls.Add(this.okButton);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "AboutForm";
		this.ShowInTaskbar = false;
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Load += new System.EventHandler(this.AboutForm_Load);
		((System.ComponentModel.ISupportInitialize)(this.iconPictureBox)).EndInit();
		this.panel.ResumeLayout(false);
		this.ResumeLayout(false);
	}
}
