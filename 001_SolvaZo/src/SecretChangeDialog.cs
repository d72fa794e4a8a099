/*
 * Lets the user change one of two secret values, picked with the radio buttons, by typing the
 * current value of that one and the new value twice. The check runs in FormClosing and only when
 * the dialog result is OK. On success the chosen value is replaced and can be read back through
 * GetFirstValue or GetSecondValue; on failure the close is cancelled so the user can try again.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System.ComponentModel;

public sealed class SecretChangeDialog : System.Windows.Forms.Form
{

	/// <summary>
	/// The constructor values, kept unchanged for checking the current entry; firstValue and
	/// secondValue start equal to them and change only on an accepted close.
	/// </summary>
	private string originalFirst;
	private string originalSecond;
	private string firstValue;
	private string secondValue;


	public string GetFirstValue()
	{
		return firstValue;
	}

	public string GetSecondValue()
	{
		return secondValue;
	}

	public SecretChangeDialog(string first, string second) : base()
	{
		//This call is required by the Windows Form Designer.
		InitializeComponent();

		originalFirst = first;
		originalSecond = second;
		firstValue = first;
		secondValue = second;
	}

	/// <summary>
	/// The entry is accepted when the current text equals the selected original exactly and the new
	/// and confirm texts are equal; an empty new value also needs a Yes on a prompt whose default
	/// button is No.
	/// </summary>
	private void SecretChangeDialog_FormClosing(object sender, FormClosingEventArgs e)
	{
		// Any result other than OK, such as from the Cancel button, closes without checks or
		// changes.
		if (base.DialogResult == DialogResult.OK) {
			string originalCode;
			string newCode = this.newTextBox.Text;
			string confirmCode = this.confirmTextBox.Text;
			if (this.firstOptionButton.Checked) {
				originalCode = this.originalFirst;
			}
			else {
				originalCode = this.originalSecond;
			}
			string currentCode = this.currentTextBox.Text;
			bool flag;
			if (currentCode == originalCode) {
				if (Operators.CompareString(newCode, confirmCode, false) == 0) {
					if (Operators.CompareString(newCode, string.Empty, false) != 0) {
						flag = true;
					}
					else {
						string message = StringResources.GetString(938643806);
						DialogResult dialogResult = MessageBox.Show(message, StringResources.GetString(938649030), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2);
						flag = dialogResult == DialogResult.Yes;
					}
				}
				else {
					flag = false;
				}
			}
			else {
				flag = false;
			}
			if (flag) {
				if (this.firstOptionButton.Checked) {
					this.firstValue = newCode;
				}
				else {
					this.secondValue = newCode;
				}
				return;
			}
			string failMessage = StringResources.GetString(938643605);
			Interaction.MsgBox(failMessage, MsgBoxStyle.OkOnly | MsgBoxStyle.Information, StringResources.GetString(938649030));
			// Any failure clears all three boxes, puts focus on the current box and keeps the
			// dialog open, leaving both values as they were.
			this.currentTextBox.Text = string.Empty;
			this.newTextBox.Text = string.Empty;
			this.confirmTextBox.Text = string.Empty;
			this.currentTextBox.Focus();
			e.Cancel = true;
		}
	}

	protected override void Dispose(bool disposing)
	{
		if (disposing)
		{
			if (this.components != null) {
				this.components.Dispose();
			}
		}
		base.Dispose(disposing);
	}

	//Required by the Windows Form Designer
	private System.ComponentModel.IContainer components;
	private System.Windows.Forms.RadioButton firstOptionButton;
	private System.Windows.Forms.RadioButton secondOptionButton;
	private System.Windows.Forms.TextBox confirmTextBox;
	private System.Windows.Forms.TextBox newTextBox;
	private System.Windows.Forms.Label confirmLabel;
	private System.Windows.Forms.Label newLabel;
	private System.Windows.Forms.Button cancelButton;
	private System.Windows.Forms.Button okButton;
	private System.Windows.Forms.TextBox currentTextBox;
	private System.Windows.Forms.Label currentLabel;
	private System.Windows.Forms.Label bottomRule;
	private System.Windows.Forms.Label targetLabel;
	private System.Windows.Forms.Label topRule;
	//NOTE: The following procedure is required by the Windows Form Designer
	//It can be modified using the Windows Form Designer.
	//Do not modify it using the code editor.
	private void InitializeComponent()
	{
		this.firstOptionButton = new System.Windows.Forms.RadioButton();
		this.secondOptionButton = new System.Windows.Forms.RadioButton();
		this.confirmTextBox = new System.Windows.Forms.TextBox();
		this.newTextBox = new System.Windows.Forms.TextBox();
		this.confirmLabel = new System.Windows.Forms.Label();
		this.newLabel = new System.Windows.Forms.Label();
		this.cancelButton = new System.Windows.Forms.Button();
		this.okButton = new System.Windows.Forms.Button();
		this.currentTextBox = new System.Windows.Forms.TextBox();
		this.currentLabel = new System.Windows.Forms.Label();
		this.bottomRule = new System.Windows.Forms.Label();
		this.targetLabel = new System.Windows.Forms.Label();
		this.topRule = new System.Windows.Forms.Label();
		this.SuspendLayout();
		this.firstOptionButton.Checked = true;
		this.firstOptionButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.firstOptionButton.Location = new System.Drawing.Point(125, 15);
		this.firstOptionButton.Name = StringResources.GetString(938641615);
		this.firstOptionButton.Size = new System.Drawing.Size(100, 19);
		this.firstOptionButton.TabIndex = 1;
		this.firstOptionButton.TabStop = true;
		this.firstOptionButton.Text = StringResources.GetString(938643500);
		this.secondOptionButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.secondOptionButton.Location = new System.Drawing.Point(240, 15);
		this.secondOptionButton.Name = StringResources.GetString(938641508);
		this.secondOptionButton.Size = new System.Drawing.Size(100, 19);
		this.secondOptionButton.TabIndex = 2;
		this.secondOptionButton.Text = StringResources.GetString(938643517);
		this.confirmTextBox.ImeMode = System.Windows.Forms.ImeMode.Off;
		this.confirmTextBox.Location = new System.Drawing.Point(135, 120);
		this.confirmTextBox.MaxLength = 20;
		this.confirmTextBox.Name = StringResources.GetString(938643470);
		this.confirmTextBox.PasswordChar = '*';
		this.confirmTextBox.Size = new System.Drawing.Size(205, 19);
		this.confirmTextBox.TabIndex = 9;
		this.newTextBox.ImeMode = System.Windows.Forms.ImeMode.Off;
		this.newTextBox.Location = new System.Drawing.Point(135, 90);
		this.newTextBox.MaxLength = 20;
		this.newTextBox.Name = StringResources.GetString(938643479);
		this.newTextBox.PasswordChar = '*';
		this.newTextBox.Size = new System.Drawing.Size(205, 19);
		this.newTextBox.TabIndex = 7;
		this.confirmLabel.Font = new System.Drawing.Font(StringResources.GetString(938641416), 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.confirmLabel.Location = new System.Drawing.Point(15, 120);
		this.confirmLabel.Name = StringResources.GetString(938651693);
		this.confirmLabel.Size = new System.Drawing.Size(115, 19);
		this.confirmLabel.TabIndex = 8;
		this.confirmLabel.Text = StringResources.GetString(938643580);
		this.confirmLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.newLabel.Font = new System.Drawing.Font(StringResources.GetString(938641416), 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.newLabel.Location = new System.Drawing.Point(15, 90);
		this.newLabel.Name = StringResources.GetString(938651849);
		this.newLabel.Size = new System.Drawing.Size(115, 19);
		this.newLabel.TabIndex = 6;
		this.newLabel.Text = StringResources.GetString(938643529);
		this.newLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		this.cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.cancelButton.Location = new System.Drawing.Point(255, 172);
		this.cancelButton.Name = StringResources.GetString(938650880);
		this.cancelButton.Size = new System.Drawing.Size(85, 23);
		this.cancelButton.TabIndex = 12;
		this.cancelButton.Text = StringResources.GetString(938650989);
		this.okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
		this.okButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.okButton.Location = new System.Drawing.Point(165, 172);
		this.okButton.Name = StringResources.GetString(938648235);
		this.okButton.Size = new System.Drawing.Size(85, 23);
		this.okButton.TabIndex = 11;
		this.okButton.Text = StringResources.GetString(938648248);
		this.currentTextBox.ImeMode = System.Windows.Forms.ImeMode.Off;
		this.currentTextBox.Location = new System.Drawing.Point(135, 60);
		this.currentTextBox.MaxLength = 20;
		this.currentTextBox.Name = StringResources.GetString(938643542);
		this.currentTextBox.PasswordChar = '*';
		this.currentTextBox.Size = new System.Drawing.Size(205, 19);
		this.currentTextBox.TabIndex = 5;
		this.currentLabel.Font = new System.Drawing.Font(StringResources.GetString(938641416), 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.currentLabel.Location = new System.Drawing.Point(15, 60);
		this.currentLabel.Name = StringResources.GetString(938648417);
		this.currentLabel.Size = new System.Drawing.Size(115, 19);
		this.currentLabel.TabIndex = 4;
		this.currentLabel.Text = StringResources.GetString(938645432);
		this.currentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.bottomRule.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.bottomRule.Font = new System.Drawing.Font(StringResources.GetString(938641416), 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.bottomRule.Location = new System.Drawing.Point(15, 155);
		this.bottomRule.Name = StringResources.GetString(938643060);
		this.bottomRule.Size = new System.Drawing.Size(325, 2);
		this.bottomRule.TabIndex = 10;
		this.bottomRule.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.targetLabel.Font = new System.Drawing.Font(StringResources.GetString(938641416), 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.targetLabel.Location = new System.Drawing.Point(15, 15);
		this.targetLabel.Name = StringResources.GetString(938648388);
		this.targetLabel.Size = new System.Drawing.Size(105, 19);
		this.targetLabel.TabIndex = 0;
		this.targetLabel.Text = StringResources.GetString(938645377);
		this.targetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.topRule.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
		this.topRule.Font = new System.Drawing.Font(StringResources.GetString(938641416), 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		this.topRule.Location = new System.Drawing.Point(15, 45);
		this.topRule.Name = StringResources.GetString(938643364);
		this.topRule.Size = new System.Drawing.Size(325, 2);
		this.topRule.TabIndex = 3;
		this.topRule.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		this.AcceptButton = this.okButton;
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
		this.CancelButton = this.cancelButton;
		this.ClientSize = new System.Drawing.Size(354, 207);
		this.ControlBox = false;
		this.Controls.Add(this.firstOptionButton);
		this.Controls.Add(this.secondOptionButton);
		this.Controls.Add(this.confirmTextBox);
		this.Controls.Add(this.newTextBox);
		this.Controls.Add(this.confirmLabel);
		this.Controls.Add(this.newLabel);
		this.Controls.Add(this.cancelButton);
		this.Controls.Add(this.okButton);
		this.Controls.Add(this.currentTextBox);
		this.Controls.Add(this.currentLabel);
		this.Controls.Add(this.bottomRule);
		this.Controls.Add(this.targetLabel);
		this.Controls.Add(this.topRule);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = StringResources.GetString(938645486);
		this.ShowInTaskbar = false;
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
		this.Text = StringResources.GetString(938641429);
		this.FormClosing += new FormClosingEventHandler(this.SecretChangeDialog_FormClosing);
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}
