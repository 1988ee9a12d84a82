/*
 * Collects a name, company, e-mail address and country, plus two yes/no choices, under a title
 * chosen by dialog type. OK closes only when the name and e-mail are not blank after trimming. The
 * caller then reads UserDetails, which builds a new object from the current control values on each
 * read. Cancel closes through the button's own DialogResult, without validation.
 */
using System;
using System.Windows.Forms;
using ObveTra;
using DBUtil;

namespace ObveTraDialogs
{
    /// <summary>
    /// Asks for the user's registration details, sent with an evaluation request or an activation
    /// </summary>
    internal sealed class UserDetailsDialog : Form
    {
        internal enum DialogType { DialogTypeEvaluation, DialogTypeActivation }

        internal UserDetailsDialog(DialogType dialogType)
        {
            InitializeComponent();
            // Key "14522" is used for evaluation and "14521" for every other type.
            Text = LocalisedText.Current[dialogType == DialogType.DialogTypeEvaluation ? "14522" : "14521"];
            labelName.Text = LocalisedText.Current["14523"];
            labelCompany.Text = LocalisedText.Current["14524"];
            labelEmail.Text = LocalisedText.Current["14525"];
            labelCountry.Text = LocalisedText.Current["14526"];
            checkBoxStudent.Text = LocalisedText.Current["14527"];
            checkBoxPermission.Text = LocalisedText.Current["14528"];
            OKButton.Text = LocalisedText.Current["14529"];
            CancelButton_.Text = LocalisedText.Current["14530"];
        }

        /// <summary>
        /// The details entered; read after OK
        /// </summary>
        internal UserDetails UserDetails
        {
            get
            {
                // Argument order is country, name, company, e-mail, then the two check boxes as
                // "Y" or "N"; text is passed untrimmed, so spaces around a valid name are kept.
                return new UserDetails(textBoxCountry.Text, textBoxName.Text, textBoxCompany.Text, textBoxEmail.Text,
                    checkBoxStudent.Checked ? "Y" : "N", checkBoxPermission.Checked ? "Y" : "N");
            }
        }

        private void OKButton_Click(object sender, EventArgs e)
        {
            // The name and e-mail address are needed: the server's answer goes to that address.
            if (textBoxName.Text.Trim() == "" || textBoxEmail.Text.Trim() == "")
            {
                // The dialog stays open with all entries kept.
                MessageBox.Show(LocalisedText.Current["14531"], Text);
                return;
            }
            DialogResult = DialogResult.OK;
        }

        private Label AddLabel(int y)
        {
            Label label = new Label();
            // Lowered 3 pixels so the label text lines up with the text box on the same row.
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

        /// <summary>
        /// Rows are 28 pixels apart starting at 12. AcceptButton makes Enter run the same
        /// validation as clicking OK.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.labelName = AddLabel(12);
            this.textBoxName = AddTextBox(12);
            this.labelCompany = AddLabel(40);
            this.textBoxCompany = AddTextBox(40);
            this.labelEmail = AddLabel(68);
            this.textBoxEmail = AddTextBox(68);
            this.labelCountry = AddLabel(96);
            this.textBoxCountry = AddTextBox(96);
            this.checkBoxStudent = new System.Windows.Forms.CheckBox();
            this.checkBoxStudent.Location = new System.Drawing.Point(118, 124);
            this.checkBoxStudent.Size = new System.Drawing.Size(230, 20);
            this.checkBoxPermission = new System.Windows.Forms.CheckBox();
            this.checkBoxPermission.Location = new System.Drawing.Point(118, 148);
            this.checkBoxPermission.Size = new System.Drawing.Size(230, 20);
            this.OKButton = new System.Windows.Forms.Button();
            this.OKButton.Location = new System.Drawing.Point(154, 180);
            this.OKButton.Size = new System.Drawing.Size(94, 23);
            this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
            this.CancelButton_ = new System.Windows.Forms.Button();
            this.CancelButton_.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.CancelButton_.Location = new System.Drawing.Point(254, 180);
            this.CancelButton_.Size = new System.Drawing.Size(94, 23);
            this.Controls.Add(this.checkBoxStudent);
            this.Controls.Add(this.checkBoxPermission);
            this.Controls.Add(this.OKButton);
            this.Controls.Add(this.CancelButton_);
            this.AcceptButton = this.OKButton;
            this.CancelButton = this.CancelButton_;
            this.ClientSize = new System.Drawing.Size(362, 215);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "UserDetailsDialog";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Label labelName;
        private System.Windows.Forms.TextBox textBoxName;
        private System.Windows.Forms.Label labelCompany;
        private System.Windows.Forms.TextBox textBoxCompany;
        private System.Windows.Forms.Label labelEmail;
        private System.Windows.Forms.TextBox textBoxEmail;
        private System.Windows.Forms.Label labelCountry;
        private System.Windows.Forms.TextBox textBoxCountry;
        private System.Windows.Forms.CheckBox checkBoxStudent;
        private System.Windows.Forms.CheckBox checkBoxPermission;
        private System.Windows.Forms.Button OKButton;
        /// <summary>
        /// The trailing underscore keeps this field apart from the inherited CancelButton property,
        /// which InitializeComponent sets to it.
        /// </summary>
        private System.Windows.Forms.Button CancelButton_;
    }
}
