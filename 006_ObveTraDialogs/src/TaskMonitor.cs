/*
 * Shows a background licence task's messages in a read-only text box and keeps the dialog open
 * until the task ends. The constructor subscribes to the manager's three task events, and
 * FormClosed removes those handlers again. Each handler passes its work to the UI thread with
 * BeginInvoke. Completion with an empty message closes the dialog; a result or failure text stays
 * on show and enables Close. The finished flag, set by completion or failure, is what lets
 * OnFormClosing allow the dialog to close.
 */
using System;
using System.Windows.Forms;
using ObveTra;
using DBUtil;

namespace ObveTraDialogs
{
    /// <summary>
    /// Shows the progress of a background task of the licence manager. A message is added to the
    /// current line and an empty message starts a new line. A task that completes with no text
    /// closes the monitor; otherwise its result or error stays on show until Close.
    /// </summary>
    internal sealed class TaskMonitor : Form
    {
        private readonly LicenceManager licenceManager;
        /// <summary>
        /// Read and written only on the UI thread: every write runs inside a BeginInvoke delegate,
        /// and OnFormClosing cancels closing while it is false.
        /// </summary>
        private bool finished;

        internal TaskMonitor(LicenceManager licenceManager, string title)
        {
            this.licenceManager = licenceManager;
            InitializeComponent();
            Text = title;
            CloseButton.Text = LocalisedText.Current["14509"];
            // The handle is made now, so events raised before ShowDialog are queued for the dialog.
            CreateHandle();
            licenceManager.taskMessage += OnTaskMessage;
            licenceManager.taskComplete += OnTaskComplete;
            licenceManager.taskFailed += OnTaskFailed;
            FormClosed += OnFormClosed;
        }

        private void OnTaskMessage(string message)
        {
            // BeginInvoke queues the update on the thread that owns the handle, so the manager may
            // raise the event from any thread.
            BeginInvoke((Action)(() =>
            {
                if (message == "")
                    MessageTextBox.AppendText(Environment.NewLine);
                else
                    MessageTextBox.AppendText(message);
            }));
        }

        private void OnTaskComplete(string message)
        {
            BeginInvoke((Action)(() =>
            {
                // Set before DialogResult below, because assigning DialogResult starts closing and
                // OnFormClosing would otherwise cancel it.
                finished = true;
                if (message == "")
                {
                    DialogResult = DialogResult.OK;
                    return;
                }
                // Line endings are first reduced to "\n" and then widened, so "a\nb" and "a\r\nb"
                // both show as two lines in the text box.
                MessageTextBox.AppendText(Environment.NewLine + message.Replace("\r\n", "\n").Replace("\n", Environment.NewLine));
                CloseButton.Enabled = true;
            }));
        }

        private void OnTaskFailed(string message)
        {
            BeginInvoke((Action)(() =>
            {
                finished = true;
                MessageTextBox.AppendText(Environment.NewLine + message);
                CloseButton.Enabled = true;
            }));
        }

        private void OnFormClosed(object sender, FormClosedEventArgs e)
        {
            // Detaching the handlers stops the manager from calling BeginInvoke on this closed
            // form during a later task.
            licenceManager.taskMessage -= OnTaskMessage;
            licenceManager.taskComplete -= OnTaskComplete;
            licenceManager.taskFailed -= OnTaskFailed;
        }

        private void OnFormClosing(object sender, FormClosingEventArgs e)
        {
            // The monitor stays open while its task runs.
            if (!finished)
                e.Cancel = true;
        }

        private void CloseButton_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        private void InitializeComponent()
        {
            this.MessageTextBox = new System.Windows.Forms.TextBox();
            this.CloseButton = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // MessageTextBox
            // 
            this.MessageTextBox.Location = new System.Drawing.Point(12, 12);
            this.MessageTextBox.Multiline = true;
            this.MessageTextBox.Name = "MessageTextBox";
            this.MessageTextBox.ReadOnly = true;
            this.MessageTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.MessageTextBox.Size = new System.Drawing.Size(440, 180);
            this.MessageTextBox.TabIndex = 0;
            // 
            // CloseButton
            // 
            this.CloseButton.Enabled = false;
            this.CloseButton.Location = new System.Drawing.Point(358, 202);
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new System.Drawing.Size(94, 23);
            this.CloseButton.TabIndex = 1;
            this.CloseButton.Text = "Close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new System.EventHandler(this.CloseButton_Click);
            // 
            // TaskMonitor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(464, 237);
            this.Controls.Add(this.MessageTextBox);
            this.Controls.Add(this.CloseButton);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TaskMonitor";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnFormClosing);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.TextBox MessageTextBox;
        private System.Windows.Forms.Button CloseButton;
    }
}
