/*
 * A modal dialog that replaces one of two passwords, chosen by radio button, once the user types
 * the current password and then the new one twice. The constructor stores each password twice: the
 * original copies are what the current entry is checked against, and the working copies are what
 * the two getters return. Checking happens only in the FormClosing handler, and only when the
 * dialog closes with OK. A rejected entry cancels the close, clears all three boxes and moves
 * focus back to the current-password box.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

public sealed class PasswordChangeForm : Form
    {
        /// <summary>
        /// Compared against the current-password entry and never reassigned after construction.
        /// </summary>
        private String originalPrimaryPassword;
        private String originalSecondaryPassword;

        /// <summary>
        /// Returned by the getters; equals the constructor argument unless an accepted OK replaces
        /// the selected one.
        /// </summary>
        private String primaryPassword;
        private String secondaryPassword;

        private System.ComponentModel.IContainer components;
        private RadioButton primaryRadioButton;
        private RadioButton secondaryRadioButton;
        private TextBox confirmPasswordTextBox;
        private TextBox newPasswordTextBox;
        private Label confirmPasswordLabel;
        private Label newPasswordLabel;
        private Button cancelButton;
        private Button okButton;
        private TextBox currentPasswordTextBox;
        private Label currentPasswordLabel;
        private Label bottomSeparatorLabel;
        private Label targetLabel;
        private Label topSeparatorLabel;

        public PasswordChangeForm(String primary, String secondary)
        {
            InitializeComponent(); originalPrimaryPassword = primary; originalSecondaryPassword = secondary; primaryPassword = primary; secondaryPassword = secondary;
        }

        public String GetPrimaryPassword()
        {
            return primaryPassword;
        }

        public String GetSecondaryPassword()
        {
            return secondaryPassword;
        }

        private void PasswordChangeForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (DialogResult == DialogResult.OK)
            {
                String expected; String newPassword = newPasswordTextBox.Text; String confirmation = confirmPasswordTextBox.Text;
                if (primaryRadioButton.Checked) { expected = originalPrimaryPassword; } else { expected = originalSecondaryPassword; }
                Boolean accepted; DialogResult answer;
                // A wrong current password or a mismatched confirmation is rejected with no
                // prompt. A matching but empty new password needs a Yes/No prompt whose default
                // button is No. Example: current correct, new "" and confirm "" gives the prompt;
                // Yes stores "", and No rejects.
                if (currentPasswordTextBox.Text == expected && newPassword == confirmation && newPassword != String.Empty) { accepted = true; } else { if (currentPasswordTextBox.Text == expected && newPassword == confirmation) { answer = MessageBox.Show(StringResolver.Resolve(-1511818406), StringResolver.Resolve(-1511822796), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2); if (answer == DialogResult.Yes) { accepted = true; } else { accepted = false; } } else { accepted = false; } }
                if (accepted)
                {
                    if (primaryRadioButton.Checked) { primaryPassword = newPassword; }
                    else { secondaryPassword = newPassword; }
                }
                else
                {
                    // Setting e.Cancel keeps the dialog open for another try, while the Cancel
                    // button closes it without this check because DialogResult is not OK.
                    MessageBox.Show(StringResolver.Resolve(-1511818489), StringResolver.Resolve(-1511822796), MessageBoxButtons.OK, MessageBoxIcon.Asterisk); currentPasswordTextBox.Text = String.Empty; newPasswordTextBox.Text = String.Empty; confirmPasswordTextBox.Text = String.Empty; currentPasswordTextBox.Focus(); e.Cancel = true;
                }
            }
        }

        protected override void Dispose(Boolean disposing)
        {
            if (disposing && components != null) { components.Dispose(); } base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            primaryRadioButton = new RadioButton(); secondaryRadioButton = new RadioButton(); confirmPasswordTextBox = new TextBox(); newPasswordTextBox = new TextBox(); confirmPasswordLabel = new Label(); newPasswordLabel = new Label(); cancelButton = new Button(); okButton = new Button(); currentPasswordTextBox = new TextBox(); currentPasswordLabel = new Label(); bottomSeparatorLabel = new Label(); targetLabel = new Label(); topSeparatorLabel = new Label(); SuspendLayout(); primaryRadioButton.Checked = true; primaryRadioButton.FlatStyle = FlatStyle.System; primaryRadioButton.Location = new Point(125, 15); primaryRadioButton.Name = StringResolver.Resolve(-1511817956); primaryRadioButton.Size = new Size(100, 19); primaryRadioButton.TabIndex = 1; primaryRadioButton.TabStop = true; primaryRadioButton.Text = StringResolver.Resolve(-1511818296); secondaryRadioButton.FlatStyle = FlatStyle.System; secondaryRadioButton.Location = new Point(240, 15); secondaryRadioButton.Name = StringResolver.Resolve(-1511817816); secondaryRadioButton.Size = new Size(100, 19); secondaryRadioButton.TabIndex = 2; secondaryRadioButton.Text = StringResolver.Resolve(-1511818305); confirmPasswordTextBox.ImeMode = ImeMode.Off; confirmPasswordTextBox.Location = new Point(135, 120); confirmPasswordTextBox.MaxLength = 20; confirmPasswordTextBox.Name = StringResolver.Resolve(-1511818326); confirmPasswordTextBox.PasswordChar = '*'; confirmPasswordTextBox.Size = new Size(205, 19); confirmPasswordTextBox.TabIndex = 9; newPasswordTextBox.ImeMode = ImeMode.Off; newPasswordTextBox.Location = new Point(135, 90); newPasswordTextBox.MaxLength = 20; newPasswordTextBox.Name = StringResolver.Resolve(-1511818367); newPasswordTextBox.PasswordChar = '*'; newPasswordTextBox.Size = new Size(205, 19); newPasswordTextBox.TabIndex = 7; confirmPasswordLabel.Font = new Font(StringResolver.Resolve(-1511817761), 9F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(128))); confirmPasswordLabel.Location = new Point(15, 120); confirmPasswordLabel.Name = StringResolver.Resolve(-1511819144); confirmPasswordLabel.Size = new Size(115, 19); confirmPasswordLabel.TabIndex = 8; confirmPasswordLabel.Text = StringResolver.Resolve(-1511819155); confirmPasswordLabel.TextAlign = ContentAlignment.MiddleLeft; newPasswordLabel.Font = new Font(StringResolver.Resolve(-1511817761), 9F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(128))); newPasswordLabel.Location = new Point(15, 90); newPasswordLabel.Name = StringResolver.Resolve(-1511817782); newPasswordLabel.Size = new Size(115, 19); newPasswordLabel.TabIndex = 6; newPasswordLabel.Text = StringResolver.Resolve(-1511819176); newPasswordLabel.TextAlign = ContentAlignment.MiddleLeft; cancelButton.DialogResult = DialogResult.Cancel; cancelButton.FlatStyle = FlatStyle.System; cancelButton.Location = new Point(255, 172); cancelButton.Name = StringResolver.Resolve(-1511824067); cancelButton.Size = new Size(85, 23); cancelButton.TabIndex = 12; cancelButton.Text = StringResolver.Resolve(-1511824088); okButton.DialogResult = DialogResult.OK; okButton.FlatStyle = FlatStyle.System; okButton.Location = new Point(165, 172); okButton.Name = StringResolver.Resolve(-1511821682); okButton.Size = new Size(85, 23); okButton.TabIndex = 11; okButton.Text = StringResolver.Resolve(-1511821443); currentPasswordTextBox.ImeMode = ImeMode.Off; currentPasswordTextBox.Location = new Point(135, 60); currentPasswordTextBox.MaxLength = 20; currentPasswordTextBox.Name = StringResolver.Resolve(-1511819209); currentPasswordTextBox.PasswordChar = '*'; currentPasswordTextBox.Size = new Size(205, 19); currentPasswordTextBox.TabIndex = 5; currentPasswordLabel.Font = new Font(StringResolver.Resolve(-1511817761), 9F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(128))); currentPasswordLabel.Location = new Point(15, 60); currentPasswordLabel.Name = StringResolver.Resolve(-1511821644); currentPasswordLabel.Size = new Size(115, 19); currentPasswordLabel.TabIndex = 4; currentPasswordLabel.Text = StringResolver.Resolve(-1511819223); currentPasswordLabel.TextAlign = ContentAlignment.MiddleLeft; bottomSeparatorLabel.BorderStyle = BorderStyle.Fixed3D; bottomSeparatorLabel.Font = new Font(StringResolver.Resolve(-1511817761), 9F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(128))); bottomSeparatorLabel.Location = new Point(15, 155); bottomSeparatorLabel.Name = StringResolver.Resolve(-1511819264); bottomSeparatorLabel.Size = new Size(325, 2); bottomSeparatorLabel.TabIndex = 10; bottomSeparatorLabel.TextAlign = ContentAlignment.MiddleLeft; targetLabel.Font = new Font(StringResolver.Resolve(-1511817761), 9F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(128))); targetLabel.Location = new Point(15, 15); targetLabel.Name = StringResolver.Resolve(-1511821655); targetLabel.Size = new Size(105, 19); targetLabel.TabIndex = 0; targetLabel.Text = StringResolver.Resolve(-1511819023); targetLabel.TextAlign = ContentAlignment.MiddleLeft; topSeparatorLabel.BorderStyle = BorderStyle.Fixed3D; topSeparatorLabel.Font = new Font(StringResolver.Resolve(-1511817761), 9F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(128))); topSeparatorLabel.Location = new Point(15, 45); topSeparatorLabel.Name = StringResolver.Resolve(-1511818648); topSeparatorLabel.Size = new Size(325, 2); topSeparatorLabel.TabIndex = 3; topSeparatorLabel.TextAlign = ContentAlignment.MiddleLeft; AcceptButton = okButton; AutoScaleMode = AutoScaleMode.None; CancelButton = cancelButton; ClientSize = new Size(354, 207); ControlBox = false; Controls.Add(primaryRadioButton); Controls.Add(secondaryRadioButton); Controls.Add(confirmPasswordTextBox); Controls.Add(newPasswordTextBox); Controls.Add(confirmPasswordLabel); Controls.Add(newPasswordLabel); Controls.Add(cancelButton); Controls.Add(okButton); Controls.Add(currentPasswordTextBox); Controls.Add(currentPasswordLabel); Controls.Add(bottomSeparatorLabel); Controls.Add(targetLabel); Controls.Add(topSeparatorLabel); FormBorderStyle = FormBorderStyle.FixedDialog; MaximizeBox = false; MinimizeBox = false; Name = StringResolver.Resolve(-1511819032); ShowInTaskbar = false; StartPosition = FormStartPosition.CenterScreen; Text = StringResolver.Resolve(-1511817793); FormClosing += new FormClosingEventHandler(PasswordChangeForm_FormClosing); ResumeLayout(false); PerformLayout();
        }
    }
