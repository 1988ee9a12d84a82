/*
 * Lets the user pick one licensing method and applies it through the shared licence manager held
 * by LicenceDialog. The constructor fills the controls from LicenceDialog's static values and
 * clears WizardSuccess. Finish writes the trimmed entries and the chosen method back first, then
 * rejects an empty value for that method. It then runs the method; activation first asks for user
 * details and waits in a TaskMonitor. Only when nothing threw or was cancelled does it set
 * WizardSuccess and close; manager errors appear in a message box and leave the dialog open.
 */
using System;
using System.Windows.Forms;
using DBUtil;

namespace ObveTraDialogs
{
    /// <summary>
    /// Licenses the modules by one of three methods: an activation code (activated over the
    /// internet), a licence file (copied to the licence folder) or a licence server (port@host).
    /// The choice and values are kept in the LicenceDialog statics; WizardSuccess tells the licence
    /// dialog to reload.
    /// </summary>
    internal sealed class WizardLicenseDialog : Form
    {
        internal WizardLicenseDialog()
        {
            InitializeComponent();
            Text = LocalisedText.Current["14537"];
            radioButtonActivationCode.Text = LocalisedText.Current["14538"];
            radioButtonLicenseFile.Text = LocalisedText.Current["14539"];
            radioButtonLicenceServer.Text = LocalisedText.Current["14540"];
            BrowseButton.Text = LocalisedText.Current["14541"];
            FinishButton.Text = LocalisedText.Current["14542"];
            CancelButton_.Text = LocalisedText.Current["14530"];

            // Cleared first, so closing with Cancel or after a failed Finish leaves it false.
            LicenceDialog.WizardSuccess = false;
            textBoxActivationCode.Text = LicenceDialog.ActivationCode;
            textBoxLicenseFile.Text = LicenceDialog.LicenseFile;
            // With no stored server entry, the manager's current setting is shown instead.
            textBoxLicenceServer.Text = LicenceDialog.LicenceServer ?? LicenceDialog.MyLicenceManager.LicenceServer;
            // If the stored method matches none of the three, no radio button starts checked, and
            // Finish then falls back to activation code.
            radioButtonActivationCode.Checked = LicenceDialog.LicenseMethod == LicenseMethods.ActivationCode;
            radioButtonLicenseFile.Checked = LicenceDialog.LicenseMethod == LicenseMethods.LicenseFile;
            radioButtonLicenceServer.Checked = LicenceDialog.LicenseMethod == LicenseMethods.LicenceServer;
        }

        private void BrowseButton_Click(object sender, EventArgs e)
        {
            OpenFileDialog openFileDialog = new OpenFileDialog();
            openFileDialog.Filter = "Licence Files|*.lic|All files|*.*";
            if (openFileDialog.ShowDialog() == DialogResult.OK)
            {
                textBoxLicenseFile.Text = openFileDialog.FileName;
                // Picking a file also selects the licence file method.
                radioButtonLicenseFile.Checked = true;
            }
        }

        private void FinishButton_Click(object sender, EventArgs e)
        {
            // Stored before validation, so the entries survive an empty-value error or a cancelled
            // activation and refill the next dialog.
            LicenceDialog.ActivationCode = textBoxActivationCode.Text.Trim();
            LicenceDialog.LicenseFile = textBoxLicenseFile.Text.Trim();
            LicenceDialog.LicenceServer = textBoxLicenceServer.Text.Trim();
            LicenceDialog.LicenseMethod = radioButtonLicenseFile.Checked ? LicenseMethods.LicenseFile
                : radioButtonLicenceServer.Checked ? LicenseMethods.LicenceServer : LicenseMethods.ActivationCode;

            // Only the selected method's entry is checked; for example, a blank server entry with
            // the file method chosen still passes.
            string value = LicenceDialog.LicenseMethod == LicenseMethods.LicenseFile ? LicenceDialog.LicenseFile
                : LicenceDialog.LicenseMethod == LicenseMethods.LicenceServer ? LicenceDialog.LicenceServer : LicenceDialog.ActivationCode;
            if (value == "")
            {
                MessageBox.Show(LocalisedText.Current["14544"], Text);
                return;
            }

            try
            {
                switch (LicenceDialog.LicenseMethod)
                {
                    case LicenseMethods.ActivationCode:
                        UserDetailsDialog userDetailsDialog = new UserDetailsDialog(UserDetailsDialog.DialogType.DialogTypeActivation);
                        // Cancelling the user details returns without setting WizardSuccess and
                        // keeps the wizard open.
                        if (userDetailsDialog.ShowDialog() != DialogResult.OK)
                            return;
                        // Activated licences are files in the licence folder, read when no licence server is used.
                        LicenceDialog.MyLicenceManager.UseLicenceServer = false;
                        // The monitor is created before Activate, so its handlers are attached and
                        // its handle exists before the manager raises any task event. ShowDialog
                        // then blocks until the monitor closes.
                        using (TaskMonitor tm = new TaskMonitor(LicenceDialog.MyLicenceManager, LocalisedText.Current["14543"]))
                        {
                            LicenceDialog.MyLicenceManager.Activate(LicenceDialog.ActivationCode, userDetailsDialog.UserDetails);
                            tm.ShowDialog();
                        }
                        break;
                    case LicenseMethods.LicenseFile:
                        // If AddFile throws, UseLicenceServer is left as it was.
                        LicenceDialog.MyLicenceManager.AddFile(LicenceDialog.LicenseFile);
                        LicenceDialog.MyLicenceManager.UseLicenceServer = false;
                        break;
                    case LicenseMethods.LicenceServer:
                        // The server address is set before the switch to server mode.
                        LicenceDialog.MyLicenceManager.LicenceServer = LicenceDialog.LicenceServer;
                        LicenceDialog.MyLicenceManager.UseLicenceServer = true;
                        break;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Text);
                return;
            }
            LicenceDialog.WizardSuccess = true;
            DialogResult = DialogResult.OK;
        }

        private RadioButton AddRadioButton(int y)
        {
            RadioButton radioButton = new RadioButton();
            radioButton.Location = new System.Drawing.Point(12, y);
            radioButton.Size = new System.Drawing.Size(420, 20);
            Controls.Add(radioButton);
            return radioButton;
        }

        private TextBox AddTextBox(int y, int width)
        {
            TextBox textBox = new TextBox();
            // Text boxes are indented 20 pixels past the radio buttons, so each sits under its
            // option.
            textBox.Location = new System.Drawing.Point(32, y);
            textBox.Size = new System.Drawing.Size(width, 20);
            Controls.Add(textBox);
            return textBox;
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.radioButtonActivationCode = AddRadioButton(12);
            this.textBoxActivationCode = AddTextBox(34, 400);
            this.radioButtonLicenseFile = AddRadioButton(66);
            this.textBoxLicenseFile = AddTextBox(88, 300);
            this.BrowseButton = new System.Windows.Forms.Button();
            this.BrowseButton.Location = new System.Drawing.Point(338, 86);
            this.BrowseButton.Size = new System.Drawing.Size(94, 23);
            this.BrowseButton.Click += new System.EventHandler(this.BrowseButton_Click);
            this.radioButtonLicenceServer = AddRadioButton(120);
            this.textBoxLicenceServer = AddTextBox(142, 400);
            this.FinishButton = new System.Windows.Forms.Button();
            this.FinishButton.Location = new System.Drawing.Point(238, 180);
            this.FinishButton.Size = new System.Drawing.Size(94, 23);
            this.FinishButton.Click += new System.EventHandler(this.FinishButton_Click);
            this.CancelButton_ = new System.Windows.Forms.Button();
            this.CancelButton_.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.CancelButton_.Location = new System.Drawing.Point(338, 180);
            this.CancelButton_.Size = new System.Drawing.Size(94, 23);
            this.Controls.Add(this.BrowseButton);
            this.Controls.Add(this.FinishButton);
            this.Controls.Add(this.CancelButton_);
            this.AcceptButton = this.FinishButton;
            this.CancelButton = this.CancelButton_;
            this.ClientSize = new System.Drawing.Size(446, 215);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "WizardLicenseDialog";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.RadioButton radioButtonActivationCode;
        private System.Windows.Forms.TextBox textBoxActivationCode;
        private System.Windows.Forms.RadioButton radioButtonLicenseFile;
        private System.Windows.Forms.TextBox textBoxLicenseFile;
        private System.Windows.Forms.Button BrowseButton;
        private System.Windows.Forms.RadioButton radioButtonLicenceServer;
        private System.Windows.Forms.TextBox textBoxLicenceServer;
        private System.Windows.Forms.Button FinishButton;
        private System.Windows.Forms.Button CancelButton_;
    }
}
