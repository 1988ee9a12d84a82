/*
 * Dialog listing one job's files, fetched from the viewer when the form loads. The user picks a
 * file by Save or by double-click and chooses a target in a save dialog, then the viewer copies
 * the file there. Errors from either viewer call are shown in a message box and the dialog stays
 * open.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using DBUtil;

namespace SolnoRo
{
    /// <summary>
    /// Lists the files a job holds on its server; the chosen file is saved to a place picked by the user.
    /// </summary>
    public class FileList : Form
    {
        private readonly int _job;
        private readonly Viewer _viewer;
        private ListBox FilesList;
        private Button SaveButton;
        private Button CloseButton;

        public FileList(int job, Viewer viewer)
        {
            _job = job;
            _viewer = viewer;
            InitializeComponent();
            Text = LocalisedText.Current["7193"];
        }

        private void InitializeComponent()
        {
            FilesList = new ListBox();
            SaveButton = new Button();
            CloseButton = new Button();
            SuspendLayout();
            // 
            // FilesList
            // 
            FilesList.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            FilesList.Location = new Point(12, 12);
            FilesList.Name = "FilesList";
            FilesList.Size = new Size(360, 212);
            FilesList.TabIndex = 0;
            FilesList.DoubleClick += SaveButton_Click;
            // 
            // SaveButton
            // 
            SaveButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            SaveButton.Location = new Point(216, 232);
            SaveButton.Name = "SaveButton";
            SaveButton.Size = new Size(75, 25);
            SaveButton.TabIndex = 1;
            SaveButton.Text = "Save...";
            SaveButton.Click += SaveButton_Click;
            // 
            // CloseButton
            // 
            CloseButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            CloseButton.DialogResult = DialogResult.Cancel;
            CloseButton.Location = new Point(297, 232);
            CloseButton.Name = "CloseButton";
            CloseButton.Size = new Size(75, 25);
            CloseButton.TabIndex = 2;
            CloseButton.Text = "Close";
            // 
            // FileList
            // 
            CancelButton = CloseButton;
            ClientSize = new Size(384, 269);
            Controls.Add(FilesList);
            Controls.Add(SaveButton);
            Controls.Add(CloseButton);
            MinimizeBox = false;
            Name = "FileList";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Load += FileList_Load;
            ResumeLayout(false);
        }

        private void FileList_Load(object sender, EventArgs e)
        {
            try
            {
                foreach (var file in _viewer.JobFiles(_job))
                {
                    // Empty names are skipped, so no blank row appears in the list.
                    if (file != "")
                    {
                        FilesList.Items.Add(file);
                    }
                }
            }
            catch (Exception ex)
            {
                SimulationManager.MyMessageBox(ex.Message);
            }
        }

        private void SaveButton_Click(object sender, EventArgs e)
        {
            // Save, or a double-click on empty space, does nothing while no file is chosen.
            if (FilesList.SelectedItem == null)
            {
                return;
            }
            var name = (string)FilesList.SelectedItem;
            // The save dialog proposes the file's own name; cancelling it ends the click without a
            // download.
            using (var dialog = new SaveFileDialog { FileName = name })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK)
                {
                    return;
                }
                try
                {
                    // The download uses the job number and the name exactly as listed, so the name
                    // must match the server's entry.
                    _viewer.GetJobFile(_job, name, dialog.FileName);
                }
                catch (Exception ex)
                {
                    SimulationManager.MyMessageBox(ex.Message);
                }
            }
        }
    }
}
