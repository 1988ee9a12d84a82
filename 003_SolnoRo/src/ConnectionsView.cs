/*
 * Dialog showing the job servers the viewer holds details for, one row per server with its name,
 * port and user and an icon for its last connection. The label shows the path of JobServers.txt in
 * the given folder.
 */
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using DBUtil;

namespace SolnoRo
{
    /// <summary>
    /// Shows the job servers read from JobServers.txt in the given folder, each with the state of
    /// its last connection.
    /// </summary>
    public class ConnectionsView : Form
    {
        private Label FileLabel;
        private ListView ServersList;
        private ImageList StatusImages;
        private Button CloseButton;

        public ConnectionsView(Viewer viewer, string jobServerFolder)
        {
            InitializeComponent();
            Text = LocalisedText.Current["7187"];
            FileLabel.Text = Path.Combine(jobServerFolder, "JobServers.txt");
            // With no server details the list is left empty.
            if (viewer.ServerDetails != null)
            {
                // Image index 0 is the checkmark added first to StatusImages and 1 is the error
                // image, so any state other than OK gets the error icon.
                foreach (var details in viewer.ServerDetails)
                {
                    // details: server, port, user, password, state ("OK" or "XX").
                    var item = new ListViewItem(new[] { details[0], details[1], details[2] }, details[4] == "OK" ? 0 : 1);
                    ServersList.Items.Add(item);
                }
            }
        }

        private void InitializeComponent()
        {
            FileLabel = new Label();
            ServersList = new ListView();
            StatusImages = new ImageList();
            CloseButton = new Button();
            SuspendLayout();
            // 
            // FileLabel
            // 
            FileLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            FileLabel.Location = new Point(12, 9);
            FileLabel.Name = "FileLabel";
            FileLabel.Size = new Size(420, 20);
            // 
            // StatusImages
            // 
            StatusImages.Images.Add(Properties.Resources.Network___Checkmark_16_n_p);
            StatusImages.Images.Add(Properties.Resources.Network___Error_16_n_p);
            // 
            // ServersList
            // 
            ServersList.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            ServersList.Columns.Add(LocalisedText.Current["7137"], 200);
            ServersList.Columns.Add("Port", 80);
            ServersList.Columns.Add("User", 120);
            ServersList.FullRowSelect = true;
            ServersList.Location = new Point(12, 32);
            ServersList.Name = "ServersList";
            ServersList.Size = new Size(420, 190);
            ServersList.SmallImageList = StatusImages;
            ServersList.TabIndex = 0;
            ServersList.View = View.Details;
            // 
            // CloseButton
            // 
            CloseButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            CloseButton.DialogResult = DialogResult.Cancel;
            CloseButton.Location = new Point(357, 232);
            CloseButton.Name = "CloseButton";
            CloseButton.Size = new Size(75, 25);
            CloseButton.TabIndex = 1;
            CloseButton.Text = "Close";
            // 
            // ConnectionsView
            // 
            CancelButton = CloseButton;
            ClientSize = new Size(444, 269);
            Controls.Add(FileLabel);
            Controls.Add(ServersList);
            Controls.Add(CloseButton);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "ConnectionsView";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ResumeLayout(false);
        }
    }
}
