/*
 * Implements a modal Windows Forms dialog that shows the licence state held by a LicenceManager
 * and lets the user evaluate, license, deactivate, reset and exclude modules. The constructor
 * stores the manager in a static property and builds the grid columns, the Load event fills the
 * module and activation-code grids, and Shown applies localised captions. Every action that
 * changes licensing runs the manager call under a modal TaskMonitor, then reloads the grids and
 * calls EnableDisable so the buttons and tabs match the new state. Module exclusions are kept as a
 * comma-separated user setting, and the "show messages" choice is saved when the form closes.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using ObveTra;
using DBUtil;
using System.Text.RegularExpressions;

namespace ObveTraDialogs
{
    /// <summary>
    /// The licence-related properties are static, so they are shared by every instance and by any
    /// other form that reads or sets them.
    /// </summary>
    internal sealed class LicenceDialog : Form
    {
        /// <summary>
        /// Set from localised text when the form is first shown, and then used as the window
        /// caption.
        /// </summary>
        public static string Title { get; private set; }

        public static string LicenseFile { set; get; }
        public static string ActivationCode { set; get; }
        public static string LicenceServer { set; get; }
        public static LicenseMethods LicenseMethod { set; get; }
        /// <summary>
        /// Read by buttonLicense_Click after the wizard closes to decide whether the grids are
        /// reloaded.
        /// </summary>
        public static bool WizardSuccess { set; get; }
        /// <summary>
        /// Assigned in the constructor, so the most recently built dialog decides which manager all
        /// static users see.
        /// </summary>
        public static LicenceManager MyLicenceManager { get; private set; }

        /// <summary>
        /// The values double as tab indices and must follow the order in which InitializeComponent
        /// adds the tab pages (Licence is 0, Activation is 1).
        /// </summary>
        enum MyTabs { Licence, Activation }

        internal LicenceDialog(LicenceManager licenceManager)
        {
            LicenceDialog.MyLicenceManager = licenceManager;
            InitializeComponent();
            this.Shown += this.OnShown;
            // Must run before InitGrids, which adds the Message column only when this box is
            // checked. The CheckedChanged handler does nothing here because the window handle does
            // not exist yet.
            this.checkBoxMessages.Checked = Properties.Settings.Default.ShowMessages;
            InitGrids();
        }

        private void OnShown(object sender, EventArgs e)
        {
            // Captions are reapplied when the form is shown; the column headers are null-checked
            // because the Message column exists only while messages are enabled.
            InitialiseUIStrings();
        }

        private void InitialiseUIStrings()
        {
            this.buttonPurchase.Text = LocalisedText.Current["14507"];
            this.EvaluateButton.Text = LocalisedText.Current["14508"];
            this.CloseButton.Text = LocalisedText.Current["14509"];
            this.buttonHelp.Text = LocalisedText.Current["14510"];
            this.ModulesTabPage.Text = LocalisedText.Current["14511"];
            this.ActivationCodesTabPage.Text = LocalisedText.Current["14512"];
            this.buttonLicense.Text = LocalisedText.Current["14513"];
            this.buttonSettings.Text = LocalisedText.Current["14514"];
            this.checkBoxMessages.Text = LocalisedText.Current["14515"];
            this.buttonDeactivate.Text = LocalisedText.Current["14516"];
            this.ResetButton.Text = LocalisedText.Current["15155"];

            Title = LocalisedText.Current["15151"];
            Text = Title;

            if (ModuleLicenceGridView != null)
            {
                if (ModuleLicenceGridView.Columns["Module"] != null)
                {
                    ModuleLicenceGridView.Columns["Module"].HeaderText = LocalisedText.Current["14563"];
                }

                if (ModuleLicenceGridView.Columns["Use"] != null)
                {
                    ModuleLicenceGridView.Columns["Use"].HeaderText = LocalisedText.Current["14564"];
                }

                if (ModuleLicenceGridView.Columns["Expires"] != null)
                {
                    ModuleLicenceGridView.Columns["Expires"].HeaderText = LocalisedText.Current["14565"];
                }

                if (ModuleLicenceGridView.Columns["Message"] != null)
                {
                    ModuleLicenceGridView.Columns["Message"].HeaderText = LocalisedText.Current["14566"];
                }
            }
        }

        private void InitGrids()
        {
            // Rows are filled later by LoadLicenceGrid. Negative widths here become fill weights
            // (see GetColumn), and the positive width gives a fixed-size icon column.
            InitGrid(ModuleLicenceGridView);
            ModuleLicenceGridView.Columns.Add(GetColumn(new DataGridViewImageColumn(), "Licensed", "", 30));
            ModuleLicenceGridView.Columns.Add(GetColumn(new DataGridViewTextBoxColumn(), "Module", LocalisedText.Current["14563"], -30));
            ModuleLicenceGridView.Columns.Add(GetColumn(new DataGridViewCheckBoxColumn(), "Use", LocalisedText.Current["14564"], -30));
            ModuleLicenceGridView.Columns.Add(GetColumn(new DataGridViewTextBoxColumn(), "Expires", LocalisedText.Current["14565"], -30));
            if (checkBoxMessages.Checked)
            {
                ModuleLicenceGridView.Columns.Add(GetColumn(new DataGridViewTextBoxColumn(), "Message", LocalisedText.Current["14566"], -30));
            }
            if (ModuleLicenceGridView.Columns["Licensed"] != null)
            {
                // A null NullValue keeps unlicensed rows blank instead of showing the image
                // column's default placeholder.
                ModuleLicenceGridView.Columns["Licensed"].DefaultCellStyle.NullValue = null;
            }
            if (ModuleLicenceGridView.Columns["Use"] != null)
            {
                ((DataGridViewCheckBoxColumn)ModuleLicenceGridView.Columns["Use"]).TrueValue = true;
                ((DataGridViewCheckBoxColumn)ModuleLicenceGridView.Columns["Use"]).FalseValue = false;
                ((DataGridViewCheckBoxColumn)ModuleLicenceGridView.Columns["Use"]).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            }

            InitGrid(ActivationCodeGridView);
            ActivationCodeGridView.Columns.Add(GetColumn(new DataGridViewCheckBoxColumn(), "" + ActivationColumns.Deactivate, "", 50));
            // GetColumn makes every column read-only; the Deactivate check box is the only cell
            // the user may edit.
            ActivationCodeGridView.Columns[0].ReadOnly = false;
            // Column names and headers are the ActivationColumns enum names, converted to strings
            // by concatenating them with an empty string.
            ActivationCodeGridView.Columns.Add(GetColumn(new DataGridViewTextBoxColumn(), "" + ActivationColumns.Code, "" + ActivationColumns.Code, -50));
            ActivationCodeGridView.Columns.Add(GetColumn(new DataGridViewTextBoxColumn(), "" + ActivationColumns.Modules, "" + ActivationColumns.Modules, -50));
        }

        private void InitGrid(DataGridView dgv)
        {
            dgv.AllowUserToAddRows = false;
            dgv.AllowUserToDeleteRows = false;
            dgv.AllowUserToResizeRows = false;
            dgv.RowHeadersVisible = false;
            dgv.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            // Clearing the columns lets InitGrids run again when the message check box changes,
            // without duplicating columns.
            dgv.Columns.Clear();
        }

        private DataGridViewColumn GetColumn(DataGridViewColumn column, String name, String header, int width)
        {
            column.Name = name;
            column.HeaderText = header;
            column.ReadOnly = true;
            // A positive width gives a fixed pixel size, and anything else becomes a relative fill
            // weight, for example 30 gives a 30-pixel column and -30 gives FillWeight 30.
            if (width > 0)
            {
                column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                column.Width = width;
            }
            else
            {
                column.FillWeight = Math.Abs(width);
            }
            return column;
        }

        void Form1_Load(object sender, EventArgs e)
        {
            // Fills the grids from the manager's current data without reloading licences, then
            // sets the state of the buttons and tabs.
            LoadLicenceGrid();
            LoadActivationCodes();
            EnableDisable();
        }

        void EnableDisable()
        {
            bool anyActivations = false;

            // The loop body is empty. Each step reads the check box in the current row, then
            // advances, and it stops once a checked row is found. It uses EditedFormattedValue so
            // that a tick still being edited counts.
            for (int row = 0; !anyActivations && row < ActivationCodeGridView.RowCount; anyActivations = (bool)ActivationCodeGridView[0, row].EditedFormattedValue, row++) ;
            
            buttonDeactivate.Visible = TabControl.SelectedIndex == (int)MyTabs.Activation;
            if (buttonDeactivate.Visible)
            {
                buttonDeactivate.Enabled = anyActivations;
            }

            checkBoxMessages.Visible = TabControl.SelectedIndex == (int)MyTabs.Licence;

            // Under a licence server the Activation tab is disabled and the Licence tab is forced.
            // Changing SelectedIndex raises SelectedIndexChanged, which calls this method again,
            // but that second call makes no further change to the index.
            if (MyLicenceManager.UseLicenceServer)
            {
                TabControl.TabPages[(int)MyTabs.Activation].Enabled = false;
                TabControl.SelectedIndex = (int)MyTabs.Licence;
            }
            else
            {
                TabControl.TabPages[(int)MyTabs.Activation].Enabled = true;
            }
        }

        void LoadActivationCodes()
        {
            // The setting holds "code:modules" pairs separated by ';'. Empty entries are dropped,
            // so "A:m1;;B:m2" gives two rows.
            string[] codes = SystemSettings.Settings["ACTIVATION_CODES"].Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
            ActivationCodeGridView.RowCount = codes.Length;
            for (int i = 0; i < codes.Length; i++)
            {
                // A count of 2 keeps any later colons in the modules part, so "A:m1:m2" gives the
                // code "A" and the modules "m1:m2".
                string[] code = codes[i].Split(new char[] { ':' }, 2, StringSplitOptions.RemoveEmptyEntries);
                ActivationCodeGridView[1, i].Value = code[0];
                ActivationCodeGridView[2, i].Value = code[1];
            }
        }

        void SetLicenseMode(bool atLeastOneLicence)
        {
            // Evaluation is offered only when no module is licensed.
            EvaluateButton.Enabled = false;

            if (!atLeastOneLicence)
            {
                labelLicenceMode.Text = LocalisedText.Current["15152"];
                EvaluateButton.Enabled = true;
            }
            else
            {
                if (MyLicenceManager.UseLicenceServer)
                {
                    // The label shows the text after the first '@' of the server string, for
                    // example "a@b" shows "b".
                    string[] parts = MyLicenceManager.LicenceServer.Split('@');
                    labelLicenceMode.Text = LocalisedText.Current["15153"] + " : " + parts[1];
                }
                else
                {
                    labelLicenceMode.Text = LocalisedText.Current["15154"];
                }
            }
        }

        void LoadLicences()
        {
            // The monitor is built over the manager before the reload starts and is shown modally,
            // so the grid refresh runs only after the monitor closes.
            TaskMonitor tm = new TaskMonitor(MyLicenceManager, LocalisedText.Current["14518"]);
            MyLicenceManager.ReLoadLicences();
            tm.ShowDialog();
            tm.Dispose();
            LoadLicenceGrid();
        }

        void LoadLicenceGrid()
        {
            System.Collections.Generic.List<ModuleLicence> licences = MyLicenceManager.Modules;
            ModuleLicenceGridView.RowCount = licences.Count;

            bool atLeastOneLicence = false;

            if( ModuleLicenceGridView.Columns["Use"] != null)
            { 
                // The Use check boxes mean something only when a licence server is in use, so they
                // are hidden otherwise.
                ModuleLicenceGridView.Columns["Use"].Visible = MyLicenceManager.UseLicenceServer;
            }

            for (int i = 0; i < licences.Count; i++)
            {
                ModuleLicenceGridView["Module", i].Value = licences[i].ModuleName;

                if (licences[i].Licensed)
                {
                    atLeastOneLicence = true;
                    ModuleLicenceGridView["Licensed", i].Value = Properties.Resources.Checkmark_Circle_Green_16_n_p;
                    ModuleLicenceGridView["Expires", i].Value = licences[i].ExpiryDate;
                    // The Use value comes from the excluded-modules setting in both the licensed
                    // and the unlicensed case.
                    ModuleLicenceGridView["Use", i].Value = !IsExcludedModule(licences[i].ModuleCode);
                }
                else
                {
                    ModuleLicenceGridView["Licensed", i].Value = null;
                    ModuleLicenceGridView["Expires", i].Value = "";
                    ModuleLicenceGridView["Use", i].Value = !IsExcludedModule(licences[i].ModuleCode);

                    // The Length > 3 test makes the four-character Substring below safe. A message
                    // starting "-3:" gets text 14557. One starting "-1:", "-6:" or "-18:" leaves
                    // Expires blank, and any other message longer than three characters gets text
                    // 14558.
                    if (licences[i].Message != null && licences[i].Message.Length > 3)
                    {
                        if (licences[i].Message.Substring(0, 3) == "-3:")
                        {
                            ModuleLicenceGridView["Expires", i].Value = LocalisedText.Current["14557"];
                        }
                        else
                        {
                            if (licences[i].Message.Substring(0, 3) != "-1:" &&
                                licences[i].Message.Substring(0, 3) != "-6:" &&
                                licences[i].Message.Substring(0, 4) != "-18:")
                            {
                                ModuleLicenceGridView["Expires", i].Value = LocalisedText.Current["14558"];
                            }
                        }
                    }
                }

                if (checkBoxMessages.Checked)
                {
                    ModuleLicenceGridView["Message", i].Value = licences[i].Message;
                }
            }


            // The mode label and the Evaluate button depend on whether any row was licensed.
            SetLicenseMode(atLeastOneLicence);
        }

        private void EvaluateButton_Click(object sender, EventArgs e)
        {
            // The evaluation request is sent only if the user confirms their details. Any failure
            // is shown in a message box, and the monitor is disposed in every case.
            UserDetailsDialog getUD = new UserDetailsDialog(UserDetailsDialog.DialogType.DialogTypeEvaluation);
            if (getUD.ShowDialog() == DialogResult.OK)
            {                
                TaskMonitor tm = null;
                try
                {
                    tm = new TaskMonitor(MyLicenceManager, LocalisedText.Current["15156"]);
                    MyLicenceManager.Evaluate(getUD.UserDetails);
                    tm.ShowDialog();
                }
                catch (System.Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                finally
                {
                    if (tm != null) tm.Dispose();
                }                
            }
        }

        private void CloseButton_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void TabControl_SelectedIndexChanged(object sender, EventArgs e)
        {
            EnableDisable();
        }

        /// <summary>
        /// Runs on mouse up so that a ticked Deactivate check box immediately enables or disables
        /// the Deactivate button.
        /// </summary>
        private void ActivationCodeGridView_CellMouseUp(object sender, DataGridViewCellMouseEventArgs e)
        {
            EnableDisable();
        }

        private void SetProxySettingsButton_Click(object sender, EventArgs e)
        {
            ProxySettings ps = new ProxySettings();
            if (ps.ShowDialog() == DialogResult.OK)
            {
                // The licences are reloaded only if the settings dialog returns OK.
                LoadLicences();
            }
        }

        private void buttonPurchase_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process.Start("http://www.syratix.example/buy");
        }

        private void buttonHelp_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process.Start("http://www.syratix.example/helpv4.2/#_Licensing_and_activation.htm");
        }

        private void checkBoxMessages_CheckedChanged(object sender, EventArgs e)
        {
            // Skipped while the form is still being constructed. After that the columns are
            // rebuilt to add or drop the Message column, and both grids are refilled because
            // clearing the columns leaves them empty.
            if (this.IsHandleCreated)
            {
                // Changes only the in-memory setting. LicenceDialog_FormClosing persists it.
                Properties.Settings.Default.ShowMessages = checkBoxMessages.Checked;
                InitGrids();
                LoadLicences();
                LoadActivationCodes();
            }
        }

        private void LicenceDialog_FormClosing(object sender, FormClosingEventArgs e)
        {
            Properties.Settings.Default.Save();
        }

        private void buttonDeactivate_Click(object sender, EventArgs e)
        {
            TaskMonitor tm = null;
            try
            {
                // Revokes each ticked code in turn, showing a monitor for each one, and stops at
                // the first exception. The grids and buttons are refreshed afterwards whether or
                // not a revoke failed.
                for (int row = 0; row < ActivationCodeGridView.RowCount; row++)
                {
                    if ((bool)ActivationCodeGridView[0, row].EditedFormattedValue == true)
                    {
                        tm = new TaskMonitor(MyLicenceManager, LocalisedText.Current["14520"]);
                        MyLicenceManager.Revoke((string)ActivationCodeGridView[1, row].Value);
                        tm.ShowDialog();
                    }
                }
            }
            catch (System.Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                if (tm != null) tm.Dispose();
            }
            LoadLicences();
            LoadActivationCodes();
            EnableDisable();
        }

        private void buttonLicense_Click(object sender, EventArgs e)
        {
            WizardLicenseDialog wizard = new WizardLicenseDialog();
            ((Form)wizard).ShowDialog();
            
            // The grids are refreshed only if the wizard reported success through the static
            // WizardSuccess property.
            if( WizardSuccess )
            {
                LoadLicences();
                LoadActivationCodes();
                EnableDisable();
            }
        }

        private void ResetButton_Click(object sender, EventArgs e)
        {
            // Asks for confirmation first. A failed reset is reported, and the grids are reloaded
            // either way.
            if(MessageBox.Show(LocalisedText.Current["15157"],LocalisedText.Current["15155"], MessageBoxButtons.OKCancel) == DialogResult.OK )
            {
                TaskMonitor tm = null;
                try
                {
                    tm = new TaskMonitor(MyLicenceManager, LocalisedText.Current["15155"]);
                    MyLicenceManager.Reset();
                    tm.ShowDialog();
                }
                catch (System.Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
                finally
                {
                    if (tm != null) tm.Dispose();
                }
                
                LoadLicences();
                LoadActivationCodes();
                EnableDisable();
            }
        }

        private void AddExcludedModule( string module )
        {
            string excludedModules = UserSettings.Settings["LICENSE_SERVER_EXCLUDED_MODULES"];

            // Keeps the list comma-separated, so an empty setting plus "A" gives "A" and "A" plus
            // "B" gives "A,B".
            if (excludedModules != "") excludedModules += ",";
            excludedModules += module;

            UserSettings.Settings["LICENSE_SERVER_EXCLUDED_MODULES"] = excludedModules;
            UserSettings.Settings.Save();
        }

        private bool IsExcludedModule( string module )
        {
            // The pattern matches the module at the start of the list or after a comma, so "A,B"
            // matches the module "B".
            Regex regex = new Regex("(^|,)" + module );
            string excludedModules = UserSettings.Settings["LICENSE_SERVER_EXCLUDED_MODULES"];
            Match match = regex.Match(excludedModules);
            return match.Success;
        }

        private void RemoveExcludedModule(string module)
        {
            Regex regex = new Regex("(^|,)" + module );
            string excludedModules = UserSettings.Settings["LICENSE_SERVER_EXCLUDED_MODULES"];
            // Removes the match together with its leading comma, so removing "B" from "A,B" leaves
            // "A".
            excludedModules = regex.Replace(excludedModules, "");

            UserSettings.Settings["LICENSE_SERVER_EXCLUDED_MODULES"] = excludedModules;
            UserSettings.Settings.Save();
        }

        private void ModuleLicenceGridView_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            // The cell is toggled here by hand rather than through the grid's own editing. The row
            // index maps to MyLicenceManager.Modules because LoadLicenceGrid fills the rows in
            // that list's order.
            if (ModuleLicenceGridView.Columns["Use"] != null && e.ColumnIndex == ModuleLicenceGridView.Columns["Use"].Index)
            {
                DataGridViewCheckBoxCell cell = (DataGridViewCheckBoxCell)ModuleLicenceGridView["Use", e.RowIndex];
                if (cell.Value == null || (bool)cell.Value == false)
                {
                    cell.Value = true;
                    RemoveExcludedModule(MyLicenceManager.Modules[e.RowIndex].ModuleCode);
                }
                else
                {
                    cell.Value = false;
                    AddExcludedModule(MyLicenceManager.Modules[e.RowIndex].ModuleCode);
                }
                ModuleLicenceGridView.CommitEdit(DataGridViewDataErrorContexts.Commit);
                // Reloading rebuilds every row from the setting, so the Use column reflects the
                // exclusion list just saved.
                LoadLicences();
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LicenceDialog));
            this.buttonPurchase = new System.Windows.Forms.Button();
            this.EvaluateButton = new System.Windows.Forms.Button();
            this.CloseButton = new System.Windows.Forms.Button();
            this.buttonHelp = new System.Windows.Forms.Button();
            this.TabControl = new System.Windows.Forms.TabControl();
            this.ModulesTabPage = new System.Windows.Forms.TabPage();
            this.ModuleLicenceGridView = new System.Windows.Forms.DataGridView();
            this.ActivationCodesTabPage = new System.Windows.Forms.TabPage();
            this.ActivationCodeGridView = new System.Windows.Forms.DataGridView();
            this.OpenFileDialog = new System.Windows.Forms.OpenFileDialog();
            this.buttonLicense = new System.Windows.Forms.Button();
            this.buttonSettings = new System.Windows.Forms.Button();
            this.checkBoxMessages = new System.Windows.Forms.CheckBox();
            this.buttonDeactivate = new System.Windows.Forms.Button();
            this.labelLicenceMode = new System.Windows.Forms.Label();
            this.ResetButton = new System.Windows.Forms.Button();
            this.TabControl.SuspendLayout();
            this.ModulesTabPage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ModuleLicenceGridView)).BeginInit();
            this.ActivationCodesTabPage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ActivationCodeGridView)).BeginInit();
            this.SuspendLayout();
            // 
            // buttonPurchase
            // 
            this.buttonPurchase.Location = new System.Drawing.Point(512, 226);
            this.buttonPurchase.Name = "buttonPurchase";
            this.buttonPurchase.Size = new System.Drawing.Size(94, 23);
            this.buttonPurchase.TabIndex = 5;
            this.buttonPurchase.Tag = "+";
            this.buttonPurchase.Text = "Purchase";
            this.buttonPurchase.UseVisualStyleBackColor = true;
            this.buttonPurchase.Click += new System.EventHandler(this.buttonPurchase_Click);
            // 
            // EvaluateButton
            // 
            this.EvaluateButton.Location = new System.Drawing.Point(512, 67);
            this.EvaluateButton.Name = "EvaluateButton";
            this.EvaluateButton.Size = new System.Drawing.Size(94, 23);
            this.EvaluateButton.TabIndex = 6;
            this.EvaluateButton.Tag = "+";
            this.EvaluateButton.Text = "Evaluate";
            this.EvaluateButton.UseVisualStyleBackColor = true;
            this.EvaluateButton.Click += new System.EventHandler(this.EvaluateButton_Click);
            // 
            // CloseButton
            // 
            this.CloseButton.Location = new System.Drawing.Point(512, 296);
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new System.Drawing.Size(94, 23);
            this.CloseButton.TabIndex = 8;
            this.CloseButton.Tag = "+";
            this.CloseButton.Text = "Close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new System.EventHandler(this.CloseButton_Click);
            // 
            // buttonHelp
            // 
            this.buttonHelp.Location = new System.Drawing.Point(512, 255);
            this.buttonHelp.Name = "buttonHelp";
            this.buttonHelp.Size = new System.Drawing.Size(94, 23);
            this.buttonHelp.TabIndex = 9;
            this.buttonHelp.Tag = "+";
            this.buttonHelp.Text = "Help";
            this.buttonHelp.UseVisualStyleBackColor = true;
            this.buttonHelp.Click += new System.EventHandler(this.buttonHelp_Click);
            // 
            // TabControl
            // 
            this.TabControl.Controls.Add(this.ModulesTabPage);
            this.TabControl.Controls.Add(this.ActivationCodesTabPage);
            this.TabControl.Location = new System.Drawing.Point(10, 47);
            this.TabControl.Name = "TabControl";
            this.TabControl.SelectedIndex = 0;
            this.TabControl.Size = new System.Drawing.Size(481, 275);
            this.TabControl.TabIndex = 10;
            this.TabControl.SelectedIndexChanged += new System.EventHandler(this.TabControl_SelectedIndexChanged);
            // 
            // ModulesTabPage
            // 
            this.ModulesTabPage.Controls.Add(this.ModuleLicenceGridView);
            this.ModulesTabPage.Location = new System.Drawing.Point(4, 22);
            this.ModulesTabPage.Name = "ModulesTabPage";
            this.ModulesTabPage.Size = new System.Drawing.Size(473, 249);
            this.ModulesTabPage.TabIndex = 0;
            this.ModulesTabPage.Text = "Module Licences";
            this.ModulesTabPage.UseVisualStyleBackColor = true;
            // 
            // ModuleLicenceGridView
            // 
            this.ModuleLicenceGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.ModuleLicenceGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ModuleLicenceGridView.Location = new System.Drawing.Point(0, 0);
            this.ModuleLicenceGridView.Name = "ModuleLicenceGridView";
            this.ModuleLicenceGridView.Size = new System.Drawing.Size(473, 249);
            this.ModuleLicenceGridView.TabIndex = 4;
            this.ModuleLicenceGridView.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.ModuleLicenceGridView_CellContentClick);
            // 
            // ActivationCodesTabPage
            // 
            this.ActivationCodesTabPage.Controls.Add(this.ActivationCodeGridView);
            this.ActivationCodesTabPage.Location = new System.Drawing.Point(4, 22);
            this.ActivationCodesTabPage.Name = "ActivationCodesTabPage";
            this.ActivationCodesTabPage.Padding = new System.Windows.Forms.Padding(3);
            this.ActivationCodesTabPage.Size = new System.Drawing.Size(473, 249);
            this.ActivationCodesTabPage.TabIndex = 1;
            this.ActivationCodesTabPage.Text = "Activation Codes";
            this.ActivationCodesTabPage.UseVisualStyleBackColor = true;
            // 
            // ActivationCodeGridView
            // 
            this.ActivationCodeGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.ActivationCodeGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ActivationCodeGridView.Location = new System.Drawing.Point(3, 3);
            this.ActivationCodeGridView.Name = "ActivationCodeGridView";
            this.ActivationCodeGridView.Size = new System.Drawing.Size(467, 243);
            this.ActivationCodeGridView.TabIndex = 0;
            this.ActivationCodeGridView.CellMouseUp += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.ActivationCodeGridView_CellMouseUp);
            // 
            // OpenFileDialog
            // 
            this.OpenFileDialog.Filter = "Licence Files|*.lic|All files|*.*";
            // 
            // buttonLicense
            // 
            this.buttonLicense.Location = new System.Drawing.Point(512, 96);
            this.buttonLicense.Name = "buttonLicense";
            this.buttonLicense.Size = new System.Drawing.Size(94, 23);
            this.buttonLicense.TabIndex = 12;
            this.buttonLicense.Tag = "+";
            this.buttonLicense.Text = "License";
            this.buttonLicense.UseVisualStyleBackColor = true;
            this.buttonLicense.Click += new System.EventHandler(this.buttonLicense_Click);
            // 
            // buttonSettings
            // 
            this.buttonSettings.Location = new System.Drawing.Point(512, 197);
            this.buttonSettings.Name = "buttonSettings";
            this.buttonSettings.Size = new System.Drawing.Size(94, 23);
            this.buttonSettings.TabIndex = 13;
            this.buttonSettings.Tag = "+";
            this.buttonSettings.Text = "Settings";
            this.buttonSettings.UseVisualStyleBackColor = true;
            this.buttonSettings.Click += new System.EventHandler(this.SetProxySettingsButton_Click);
            // 
            // checkBoxMessages
            // 
            this.checkBoxMessages.AutoSize = true;
            this.checkBoxMessages.Location = new System.Drawing.Point(13, 327);
            this.checkBoxMessages.Margin = new System.Windows.Forms.Padding(2);
            this.checkBoxMessages.Name = "checkBoxMessages";
            this.checkBoxMessages.Size = new System.Drawing.Size(108, 17);
            this.checkBoxMessages.TabIndex = 14;
            this.checkBoxMessages.Text = "Show messsages";
            this.checkBoxMessages.UseVisualStyleBackColor = true;
            this.checkBoxMessages.CheckedChanged += new System.EventHandler(this.checkBoxMessages_CheckedChanged);
            // 
            // buttonDeactivate
            // 
            this.buttonDeactivate.Location = new System.Drawing.Point(512, 125);
            this.buttonDeactivate.Name = "buttonDeactivate";
            this.buttonDeactivate.Size = new System.Drawing.Size(94, 23);
            this.buttonDeactivate.TabIndex = 15;
            this.buttonDeactivate.Tag = "+";
            this.buttonDeactivate.Text = "Deactivate";
            this.buttonDeactivate.UseVisualStyleBackColor = true;
            this.buttonDeactivate.Click += new System.EventHandler(this.buttonDeactivate_Click);
            // 
            // labelLicenceMode
            // 
            this.labelLicenceMode.AutoSize = true;
            this.labelLicenceMode.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point,
                ((byte)(0)));
            this.labelLicenceMode.Location = new System.Drawing.Point(10, 18);
            this.labelLicenceMode.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.labelLicenceMode.Name = "labelLicenceMode";
            this.labelLicenceMode.Size = new System.Drawing.Size(122, 17);
            this.labelLicenceMode.TabIndex = 16;
            this.labelLicenceMode.Text = "labelLicenceMode";
            // 
            // ResetButton
            // 
            this.ResetButton.Location = new System.Drawing.Point(512, 168);
            this.ResetButton.Name = "ResetButton";
            this.ResetButton.Size = new System.Drawing.Size(94, 23);
            this.ResetButton.TabIndex = 17;
            this.ResetButton.Tag = "+";
            this.ResetButton.Text = "Reset";
            this.ResetButton.UseVisualStyleBackColor = true;
            this.ResetButton.Click += new System.EventHandler(this.ResetButton_Click);
            // 
            // LicenceDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(634, 359);
            this.Controls.Add(this.ResetButton);
            this.Controls.Add(this.labelLicenceMode);
            this.Controls.Add(this.buttonDeactivate);
            this.Controls.Add(this.checkBoxMessages);
            this.Controls.Add(this.buttonSettings);
            this.Controls.Add(this.buttonLicense);
            this.Controls.Add(this.TabControl);
            this.Controls.Add(this.buttonHelp);
            this.Controls.Add(this.CloseButton);
            this.Controls.Add(this.EvaluateButton);
            this.Controls.Add(this.buttonPurchase);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "LicenceDialog";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Licence Information";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.LicenceDialog_FormClosing);
            this.Load += new System.EventHandler(this.Form1_Load);
            this.TabControl.ResumeLayout(false);
            this.ModulesTabPage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ModuleLicenceGridView)).EndInit();
            this.ActivationCodesTabPage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ActivationCodeGridView)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private IContainer components;
        private System.Windows.Forms.Button buttonPurchase;
        private System.Windows.Forms.Button EvaluateButton;
        private System.Windows.Forms.Button CloseButton;
        private System.Windows.Forms.Button buttonHelp;
        private System.Windows.Forms.TabControl TabControl;
        private System.Windows.Forms.TabPage ModulesTabPage;
        /// <summary>
        /// These two grids are rebuilt by InitGrids and filled by LoadLicenceGrid and
        /// LoadActivationCodes.
        /// </summary>
        private DataGridView ModuleLicenceGridView;
        private System.Windows.Forms.TabPage ActivationCodesTabPage;
        private DataGridView ActivationCodeGridView;
        private System.Windows.Forms.OpenFileDialog OpenFileDialog;
        private System.Windows.Forms.Button buttonLicense;
        private System.Windows.Forms.Button buttonSettings;
        private System.Windows.Forms.CheckBox checkBoxMessages;
        private System.Windows.Forms.Button buttonDeactivate;
        private System.Windows.Forms.Label labelLicenceMode;
        private System.Windows.Forms.Button ResetButton;
    }
}
