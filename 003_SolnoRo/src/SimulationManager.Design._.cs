/*
 * Lays out the main form: a menu strip, a tool strip of image-only buttons, a status strip and a
 * Viewer control. Their Click and viewer events are wired to handlers in the other half of this
 * partial class. The Settings menu item and the Show Connections button share one handler.
 */
namespace SolnoRo {
    partial class SimulationManager {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            // Managed components are released only when disposing is true; the base class still
            // runs in both cases.
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SimulationManager));
            this.SaveFileDialog = new System.Windows.Forms.SaveFileDialog();
            this.StatusStrip = new System.Windows.Forms.StatusStrip();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemSettings = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemExitProgram = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripMenuItemHelpContents = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripMenuItemHelpAbout = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.toolStripButtonGetJobFiles = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonStartRV = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripButtonViewFiles = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonStopJob = new System.Windows.Forms.ToolStripButton();
            this.toolStripButtonDeleteJobs = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripButtonShowConnections = new System.Windows.Forms.ToolStripButton();
            this.viewer1 = new SolnoRo.Viewer();
            this.menuStrip1.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // StatusStrip
            // 
            this.StatusStrip.Location = new System.Drawing.Point(0, 601);
            this.StatusStrip.Name = "StatusStrip";
            this.StatusStrip.Padding = new System.Windows.Forms.Padding(1, 0, 19, 0);
            this.StatusStrip.Size = new System.Drawing.Size(1389, 22);
            this.StatusStrip.TabIndex = 9;
            this.StatusStrip.Text = "statusStrip1";
            // 
            // menuStrip1
            // 
            this.menuStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(1389, 28);
            this.menuStrip1.TabIndex = 12;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemSettings,
            this.toolStripMenuItemExitProgram});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Size = new System.Drawing.Size(44, 24);
            this.fileToolStripMenuItem.Text = "File";
            // 
            // toolStripMenuItemSettings
            // 
            this.toolStripMenuItemSettings.Name = "toolStripMenuItemSettings";
            this.toolStripMenuItemSettings.Size = new System.Drawing.Size(163, 24);
            this.toolStripMenuItemSettings.Text = "Settings";
            this.toolStripMenuItemSettings.Click += new System.EventHandler(this.toolStripButtonShowConnections_Click);
            // 
            // toolStripMenuItemExitProgram
            // 
            this.toolStripMenuItemExitProgram.Name = "toolStripMenuItemExitProgram";
            this.toolStripMenuItemExitProgram.Size = new System.Drawing.Size(163, 24);
            this.toolStripMenuItemExitProgram.Text = "Exit Program";
            this.toolStripMenuItemExitProgram.Click += new System.EventHandler(this.toolStripMenuItemExitProgram_Click);
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ToolStripMenuItemHelpContents,
            this.ToolStripMenuItemHelpAbout});
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.Size = new System.Drawing.Size(53, 24);
            this.helpToolStripMenuItem.Text = "Help";
            // 
            // ToolStripMenuItemHelpContents
            // 
            this.ToolStripMenuItemHelpContents.Name = "ToolStripMenuItemHelpContents";
            this.ToolStripMenuItemHelpContents.Size = new System.Drawing.Size(136, 24);
            this.ToolStripMenuItemHelpContents.Text = "Contents";
            this.ToolStripMenuItemHelpContents.Click += new System.EventHandler(this.ToolStripMenuItemHelpContents_Click);
            // 
            // ToolStripMenuItemHelpAbout
            // 
            this.ToolStripMenuItemHelpAbout.Name = "ToolStripMenuItemHelpAbout";
            this.ToolStripMenuItemHelpAbout.Size = new System.Drawing.Size(136, 24);
            this.ToolStripMenuItemHelpAbout.Text = "About";
            this.ToolStripMenuItemHelpAbout.Click += new System.EventHandler(this.ToolStripMenuItemHelpAbout_Click);
            // 
            // toolStrip1
            // 
            this.toolStrip1.BackColor = System.Drawing.SystemColors.Control;
            this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip1.ImageScalingSize = new System.Drawing.Size(24, 24);
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButtonGetJobFiles,
            this.toolStripButtonStartRV,
            this.toolStripSeparator1,
            this.toolStripButtonViewFiles,
            this.toolStripButtonStopJob,
            this.toolStripButtonDeleteJobs,
            this.toolStripSeparator2,
            this.toolStripButtonShowConnections});
            this.toolStrip1.Location = new System.Drawing.Point(0, 28);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(1389, 31);
            this.toolStrip1.TabIndex = 13;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // toolStripButtonGetJobFiles
            // 
            this.toolStripButtonGetJobFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonGetJobFiles.Image = global::SolnoRo.Properties.Resources.Report_Column_Chart___Import_24_n_p;
            this.toolStripButtonGetJobFiles.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonGetJobFiles.Margin = new System.Windows.Forms.Padding(15, 1, 5, 2);
            this.toolStripButtonGetJobFiles.Name = "toolStripButtonGetJobFiles";
            this.toolStripButtonGetJobFiles.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonGetJobFiles.Text = "Get Job Files";
            this.toolStripButtonGetJobFiles.Click += new System.EventHandler(this.toolStripButtonGetJobFiles_Click);
            // 
            // toolStripButtonStartRV
            // 
            this.toolStripButtonStartRV.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonStartRV.Image = global::SolnoRo.Properties.Resources.Load_to_Results_Viewer_24_n_p;
            this.toolStripButtonStartRV.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonStartRV.Margin = new System.Windows.Forms.Padding(5, 1, 5, 2);
            this.toolStripButtonStartRV.Name = "toolStripButtonStartRV";
            this.toolStripButtonStartRV.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonStartRV.Text = "toolStripButtonStartRV";
            this.toolStripButtonStartRV.Click += new System.EventHandler(this.toolStripButtonStartRV_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 31);
            // 
            // toolStripButtonViewFiles
            // 
            this.toolStripButtonViewFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonViewFiles.Image = global::SolnoRo.Properties.Resources.Folder_and_Text_Documents___View_24_n_p;
            this.toolStripButtonViewFiles.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonViewFiles.Margin = new System.Windows.Forms.Padding(5, 1, 5, 2);
            this.toolStripButtonViewFiles.Name = "toolStripButtonViewFiles";
            this.toolStripButtonViewFiles.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonViewFiles.Text = "View Files";
            this.toolStripButtonViewFiles.Click += new System.EventHandler(this.toolStripButtonViewFiles_Click);
            // 
            // toolStripButtonStopJob
            // 
            this.toolStripButtonStopJob.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonStopJob.Image = global::SolnoRo.Properties.Resources.Stop_24_n_p;
            this.toolStripButtonStopJob.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonStopJob.Margin = new System.Windows.Forms.Padding(5, 1, 5, 2);
            this.toolStripButtonStopJob.Name = "toolStripButtonStopJob";
            this.toolStripButtonStopJob.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonStopJob.Text = "Stop Job";
            this.toolStripButtonStopJob.Click += new System.EventHandler(this.toolStripButtonStopJob_Click);
            // 
            // toolStripButtonDeleteJobs
            // 
            this.toolStripButtonDeleteJobs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonDeleteJobs.Image = global::SolnoRo.Properties.Resources.Delete_Red_24_n_p;
            this.toolStripButtonDeleteJobs.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonDeleteJobs.Margin = new System.Windows.Forms.Padding(5, 1, 5, 2);
            this.toolStripButtonDeleteJobs.Name = "toolStripButtonDeleteJobs";
            this.toolStripButtonDeleteJobs.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonDeleteJobs.Text = "Delete Jobs";
            this.toolStripButtonDeleteJobs.Click += new System.EventHandler(this.toolStripButtonDeleteJobs_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 31);
            // 
            // toolStripButtonShowConnections
            // 
            this.toolStripButtonShowConnections.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButtonShowConnections.Image = global::SolnoRo.Properties.Resources.Network___Properties_24_n_p;
            this.toolStripButtonShowConnections.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonShowConnections.Margin = new System.Windows.Forms.Padding(5, 1, 5, 2);
            this.toolStripButtonShowConnections.Name = "toolStripButtonShowConnections";
            this.toolStripButtonShowConnections.Size = new System.Drawing.Size(28, 28);
            this.toolStripButtonShowConnections.Text = "Show Connections";
            this.toolStripButtonShowConnections.Click += new System.EventHandler(this.toolStripButtonShowConnections_Click);
            // 
            // viewer1
            // 
            this.viewer1.AutoSize = true;
            this.viewer1.JobServerFile = null;
            this.viewer1.Location = new System.Drawing.Point(0, 64);
            this.viewer1.Margin = new System.Windows.Forms.Padding(5);
            this.viewer1.Name = "viewer1";
            this.viewer1.Size = new System.Drawing.Size(1389, 532);
            this.viewer1.TabIndex = 0;
            this.viewer1.Changed += new System.EventHandler(this.viewer1_Changed);
            this.viewer1.StatusChanged += new System.EventHandler<StatusEventArgs>(this.viewer1_StatusChanged);
            // 
            // SimulationManager
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1389, 623);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(this.StatusStrip);
            this.Controls.Add(this.menuStrip1);
            this.Controls.Add(this.viewer1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.menuStrip1;
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "SimulationManager";
            this.Text = "Simulation Manager";
            this.Shown += new System.EventHandler(this.Form1_Shown);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
        /// <summary>
        /// The designer docks nothing and sizes this control from its original layout; the
        /// constructor later turns AutoSize off and docks it to fill the client area.
        /// </summary>
        private Viewer viewer1;
        private System.Windows.Forms.SaveFileDialog SaveFileDialog;
        private System.Windows.Forms.StatusStrip StatusStrip;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemExitProgram;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton toolStripButtonStartRV;
        private System.Windows.Forms.ToolStripButton toolStripButtonShowConnections;
        private System.Windows.Forms.ToolStripButton toolStripButtonDeleteJobs;
        private System.Windows.Forms.ToolStripButton toolStripButtonViewFiles;
        private System.Windows.Forms.ToolStripButton toolStripButtonStopJob;
        private System.Windows.Forms.ToolStripButton toolStripButtonGetJobFiles;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolStripMenuItemHelpContents;
        private System.Windows.Forms.ToolStripMenuItem ToolStripMenuItemHelpAbout;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItemSettings;
    }
}
