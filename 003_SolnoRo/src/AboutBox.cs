/*
 * A fixed dialog naming the program: its title and label come from localised texts, with the
 * manager's title on the label's first line, and OK closes it.
 */
using System.Drawing;
using System.Windows.Forms;

using DBUtil;

namespace SolnoRo
{
    /// <summary>
    /// Names the program.
    /// </summary>
    public class AboutBox : Form
    {
        private Label ProductLabel;
        private Button OkButton;

        public AboutBox()
        {
            InitializeComponent();
            Text = LocalisedText.Current["7171"];
            ProductLabel.Text = SimulationManager.MessageBoxTitle + "\n" + LocalisedText.Current["7122"];
        }

        private void InitializeComponent()
        {
            ProductLabel = new Label();
            OkButton = new Button();
            SuspendLayout();
            // 
            // ProductLabel
            // 
            ProductLabel.Location = new Point(12, 12);
            ProductLabel.Name = "ProductLabel";
            ProductLabel.Size = new Size(300, 60);
            // 
            // OkButton
            // 
            OkButton.DialogResult = DialogResult.OK;
            OkButton.Location = new Point(237, 80);
            OkButton.Name = "OkButton";
            OkButton.Size = new Size(75, 25);
            OkButton.TabIndex = 0;
            OkButton.Text = "OK";
            // 
            // AboutBox
            // 
            AcceptButton = OkButton;
            ClientSize = new Size(324, 117);
            Controls.Add(ProductLabel);
            Controls.Add(OkButton);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "AboutBox";
            ShowInTaskbar = false;
            ResumeLayout(false);
        }
    }
}
