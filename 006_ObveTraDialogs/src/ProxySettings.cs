/*
 * Dialog that loads the four proxy values from the user settings into text boxes when it is built.
 * It writes them back and saves the settings only when OK is clicked, so Cancel or closing the
 * dialog leaves the settings unchanged. Labels and text boxes are placed in rows 28 pixels apart
 * by two helpers, which also add them to the form.
 */
using System;
using System.Windows.Forms;
using DBUtil;

namespace ObveTraDialogs
{
    /// <summary>
    /// Edits the proxy server of the user settings (PROXY_ADDRESS, PROXY_PORT, PROXY_USERNAME,
    /// PROXY_PASSWORD) used to reach the licence and activation servers; an empty address means no proxy
    /// </summary>
    internal sealed class ProxySettings : Form
    {
        internal ProxySettings()
        {
            InitializeComponent();
            Text = LocalisedText.Current["14532"];
            labelAddress.Text = LocalisedText.Current["14533"];
            labelPort.Text = LocalisedText.Current["14534"];
            labelUsername.Text = LocalisedText.Current["14535"];
            labelPassword.Text = LocalisedText.Current["14536"];
            OKButton.Text = LocalisedText.Current["14529"];
            CancelButton_.Text = LocalisedText.Current["14530"];
            // The boxes are filled only after InitializeComponent has created them; before that
            // the fields are null.
            textBoxAddress.Text = UserSettings.Settings["PROXY_ADDRESS"];
            textBoxPort.Text = UserSettings.Settings["PROXY_PORT"];
            textBoxUsername.Text = UserSettings.Settings["PROXY_USERNAME"];
            textBoxPassword.Text = UserSettings.Settings["PROXY_PASSWORD"];
        }

        private void OKButton_Click(object sender, EventArgs e)
        {
            // Address and port are trimmed, so an address of only spaces is saved as empty,
            // meaning no proxy; the user name and password are kept exactly as typed.
            UserSettings.Settings["PROXY_ADDRESS"] = textBoxAddress.Text.Trim();
            UserSettings.Settings["PROXY_PORT"] = textBoxPort.Text.Trim();
            UserSettings.Settings["PROXY_USERNAME"] = textBoxUsername.Text;
            UserSettings.Settings["PROXY_PASSWORD"] = textBoxPassword.Text;
            UserSettings.Settings.Save();
            // The OK button has no DialogResult of its own, so setting it here closes the modal
            // dialog only after the settings are saved.
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// The label sits 3 pixels lower than the text box of its row so that their texts line up.
        /// </summary>
        private Label AddLabel(int y)
        {
            Label label = new Label();
            label.Location = new System.Drawing.Point(12, y + 3);
            label.Size = new System.Drawing.Size(100, 17);
            Controls.Add(label);
            return label;
        }

        private TextBox AddTextBox(int y)
        {
            TextBox textBox = new TextBox();
            textBox.Location = new System.Drawing.Point(118, y);
            textBox.Size = new System.Drawing.Size(230, 20);
            Controls.Add(textBox);
            return textBox;
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.labelAddress = AddLabel(12);
            this.textBoxAddress = AddTextBox(12);
            this.labelPort = AddLabel(40);
            this.textBoxPort = AddTextBox(40);
            this.labelUsername = AddLabel(68);
            this.textBoxUsername = AddTextBox(68);
            this.labelPassword = AddLabel(96);
            this.textBoxPassword = AddTextBox(96);
            this.textBoxPassword.UseSystemPasswordChar = true;
            this.OKButton = new System.Windows.Forms.Button();
            this.OKButton.Location = new System.Drawing.Point(154, 130);
            this.OKButton.Size = new System.Drawing.Size(94, 23);
            this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
            this.CancelButton_ = new System.Windows.Forms.Button();
            this.CancelButton_.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.CancelButton_.Location = new System.Drawing.Point(254, 130);
            this.CancelButton_.Size = new System.Drawing.Size(94, 23);
            this.Controls.Add(this.OKButton);
            this.Controls.Add(this.CancelButton_);
            this.AcceptButton = this.OKButton;
            this.CancelButton = this.CancelButton_;
            this.ClientSize = new System.Drawing.Size(362, 165);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ProxySettings";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Label labelAddress;
        private System.Windows.Forms.TextBox textBoxAddress;
        private System.Windows.Forms.Label labelPort;
        private System.Windows.Forms.TextBox textBoxPort;
        private System.Windows.Forms.Label labelUsername;
        private System.Windows.Forms.TextBox textBoxUsername;
        private System.Windows.Forms.Label labelPassword;
        private System.Windows.Forms.TextBox textBoxPassword;
        private System.Windows.Forms.Button OKButton;
        private System.Windows.Forms.Button CancelButton_;
    }
}
