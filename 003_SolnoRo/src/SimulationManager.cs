/*
 * Lists simulation jobs through the Viewer control and lets the user view job files, stop or
 * delete jobs, copy filtered job files to a folder, and open results in an external viewer
 * program. The constructor only stores the view type and parameter and builds the controls. The
 * Shown handler points viewer1 at the job-server file and loads the jobs, so viewer1 is first
 * queried after the form appears. EnableDisable recomputes every button from viewer1's selection,
 * job status and UseWaitCursor, and runs after each action and each Changed event. Opening results
 * copies job files into a random temp folder, starts the program registered for .eso files, and
 * blocks until that program signals or exits.
 */
namespace SolnoRo {
	using System;
	using System.Threading;
	using System.Windows.Forms;
	using System.Diagnostics;
	using System.Collections.Generic;
    using System.Drawing;
    using System.Text;
	using System.Text.RegularExpressions;
    using System.ComponentModel;
    using DBJobProcessor;
    using System.IO;
    using Microsoft.Win32;
    using System.Linq;
    using DBUtil;

    public partial class SimulationManager : Form {
        /// <summary>
        /// Any exception during construction is shown in a message box instead of being thrown, so
        /// the caller still receives a form object.
        /// </summary>
        public SimulationManager(ViewType type, string parameter) {
            try {
                _type = type;
                _parameter = parameter;

                // Reloads the localised strings that InitialiseLocalisationStrings applies when
                // the form is shown.
                LocalisedText.Reload();
                InitializeComponent();
                viewer1.AutoSize = false;
                viewer1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right; ;
                // The form's font scaling leaves viewer1's size as designed, so it fills the space
                // between the strips instead (brought to the front so that it docks last).
                viewer1.Dock = DockStyle.Fill;
                viewer1.BringToFront();
                // The Get Job Files button starts hidden, and only EnableGetJobFiles makes it
                // visible.
                toolStripButtonGetJobFiles.Visible = false;
            } catch (Exception ex) {
                MyMessageBox(ex.Message + "\n" + ex.StackTrace);
            }
        }

        public static string MessageBoxTitle {
            get { return "SyraTix Results Viewer"; }
        }

        public static void MyMessageBox(string text) {
            MessageBox.Show(text, MessageBoxTitle);
        }
        #region private Methods
        /// <summary>
        /// Replaces designer captions with localised text looked up by numeric key.
        /// toolStripButtonStartRV is assigned twice, so the later key is the one that shows.
        /// </summary>
        void InitialiseLocalisationStrings() {
            Text = LocalisedText.Current[@"7122"];
            fileToolStripMenuItem.Text = LocalisedText.Current[@"7183"];
            helpToolStripMenuItem.Text = LocalisedText.Current[@"7184"];
            toolStripMenuItemExitProgram.Text = LocalisedText.Current[@"7185"];
            ToolStripMenuItemHelpContents.Text = LocalisedText.Current[@"7186"];
            ToolStripMenuItemHelpAbout.Text = LocalisedText.Current[@"7171"];
            toolStripMenuItemSettings.Text = LocalisedText.Current[@"7187"];
            toolStripButtonStartRV.Text = LocalisedText.Current[@"7188"];
            toolStripButtonDeleteJobs.Text = LocalisedText.Current[@"7189"];
            toolStripButtonGetJobFiles.Text = LocalisedText.Current[@"7190"];
            toolStripButtonShowConnections.Text = LocalisedText.Current[@"7187"];
            toolStripButtonStartRV.Text = LocalisedText.Current[@"7191"];
            toolStripButtonStopJob.Text = LocalisedText.Current[@"7192"];
            toolStripButtonViewFiles.Text = LocalisedText.Current[@"7193"];
        }

        void ProcessException(Exception exception) {
            MyMessageBox(exception.Message + "\n" + exception.StackTrace);
        }
        /// <summary>
        /// UseWaitCursor doubles as the busy flag: while it is true every button handled here is
        /// disabled. Start RV is enabled for the current finished job only when nothing is
        /// multi-selected, or for a selection only when all selected jobs have finished. For
        /// example, with two jobs selected and one still running, both canViewResults and
        /// allSelectedHaveFinished are false, so the button is disabled.
        /// </summary>
        void EnableDisable() {
            int curJob = viewer1.CurrentJob();
            bool notInSimulation = !UseWaitCursor;
            bool selected = viewer1.SelectedJobs > 0;
            // CurrentJob yields -1 when no job is current.
            bool jobIsSelected = curJob != -1;
            bool jobIsRunning = jobIsSelected && viewer1.JobStatus(curJob) == "STARTED";
            bool canDelete = selected && !viewer1.DeletePending;
            bool finished = viewer1.CurrentJobHasFinished();
            bool allSelectedHaveFinished = selected && viewer1.JobsSelectedAndAllFinished();
            bool canViewResults = selected ? false : finished;

            toolStripButtonViewFiles.Enabled = notInSimulation && jobIsSelected;
            toolStripButtonStopJob.Enabled = notInSimulation && jobIsRunning;
            toolStripButtonDeleteJobs.Enabled = notInSimulation && canDelete;
            toolStripButtonShowConnections.Enabled = notInSimulation;
            toolStripButtonGetJobFiles.Enabled = notInSimulation && finished;
            toolStripButtonStartRV.Enabled = notInSimulation && (canViewResults || allSelectedHaveFinished);
            toolStripMenuItemExitProgram.Enabled = notInSimulation;
        }

        /// <summary>
        /// If building the path throws, the error is shown and _jobServerFolder stays null.
        /// Path.Combine in Form1_Shown then throws, and that exception is caught there.
        /// </summary>
        void SetJobServerFolder() {
            try {
                _jobServerFolder = Path.Combine(Util.UserApplicationPath, "JobServer");
            } catch (Exception e) {
                ProcessException(e);
            }
        }

        #endregion private Methods

        #region Event Handling
        void Form1_Shown(object sender, EventArgs e) {
            try {
                // Localised captions are applied only at run time, so the designer keeps the
                // default texts.
                if(LicenseManager.UsageMode != LicenseUsageMode.Designtime) {
                    InitialiseLocalisationStrings();
                }
                // The folder must be set before JobServerFile is built from it, and JobServerFile
                // must be set before ViewJobs reads the servers.
                SetJobServerFolder();
                viewer1.JobServerFile = Path.Combine(_jobServerFolder, "JobServers.txt");
                viewer1.ViewJobs(_type, _parameter);
                EnableDisable();
            } catch (Exception ex) {
                ProcessException(ex);
            }
        }

        /// <summary>
        /// Stores the destination folder and regex filter that GetJobFiles uses, so this must be
        /// called before the Get Job Files button is clicked.
        /// </summary>
        public void EnableGetJobFiles(string destFolder, string fileFilter, string buttonCaption) {
            toolStripButtonGetJobFiles.Visible = true;
            _destFolder = destFolder;
            _fileFilter = fileFilter;
        }

        delegate void Del();
        /// <summary>
        /// Runs on the worker thread started by toolStripButtonGetJobFiles_Click, with the job
        /// number boxed in obj. A file is kept when the regex matches anywhere in its name, and it
        /// is paired with a file of the same name in _destFolder. For example, filter "\.eso$" with
        /// files "a.eso" and "a.htm" copies only a.eso to _destFolder\a.eso.
        /// </summary>
        void GetJobFiles(object obj) {
            try {
                List<string> sourceFiles = new List<string>();
                List<string> destFiles = new List<string>();

                Regex regEx = new Regex(_fileFilter);

                int curJob = (int) obj;
                string[] files = viewer1.JobFiles(curJob);
                foreach(string file in files) {
                    if(regEx.Match(file).Success) {
                        sourceFiles.Add(file);
                        destFiles.Add(Path.Combine(_destFolder, file));
                    }
                }
                viewer1.GetJobFiles(curJob, sourceFiles, destFiles);
            } catch (SystemException e) {
                ProcessException(e);
            }
            // Whether copying succeeded or failed, the form ends with DialogResult.Yes and is
            // hidden. Invoke runs this on the UI thread, which owns the form.
            Del action = delegate {
                DialogResult = DialogResult.Yes;
                Hide();
            };
            Invoke(action);
        }

        void viewer1_Changed(object sender, EventArgs e) {
            try {
                EnableDisable();
            } catch (Exception ex) {
                ProcessException(ex);
            }
        }
        /// <summary>
        /// Each server adds a name label and an icon label. The icon is a checkmark only when the
        /// status is exactly "OK" and an error icon otherwise, and the 15-pixel right margin
        /// separates neighbouring servers.
        /// </summary>
        void AddServerToStatusStrip(string server, string status) {
            ToolStripStatusLabel serverLabel = new ToolStripStatusLabel() { Text = server, AutoSize = true };
            ToolStripStatusLabel statusIcon = new ToolStripStatusLabel() { Text = "", Image = (status == "OK") ? global::SolnoRo.Properties.Resources.Network___Checkmark_16_n_p : global::SolnoRo.Properties.Resources.Network___Error_16_n_p, AutoSize = true, Margin = new Padding(0, 0, 15, 0) };
            StatusStrip.Items.AddRange(new ToolStripItem[] { serverLabel, statusIcon });
            StatusStrip.PerformLayout();
        }

        delegate void Del1(string s);

        /// <summary>
        /// The strip is rebuilt wholly from viewer1.ServerDetails, taking each server's name from
        /// index 0 and its status from index 4. When ServerDetails is null, the strip is left
        /// empty.
        /// </summary>
        void SetStatusMessage(string message) {
            StatusStrip.Items.Clear();
            if(viewer1.ServerDetails == null) {
                return;
            }
            foreach(string[] details in viewer1.ServerDetails) {
                AddServerToStatusStrip(details[0], details[4]);
            }
        }

        /// <summary>
        /// Invoke runs SetStatusMessage on the thread that owns the status strip, so this event may
        /// come from another thread. Any exception from the update is swallowed.
        /// </summary>
        void viewer1_StatusChanged(object sender, StatusEventArgs e) {
            try {
                StatusStrip.Invoke(new Del1(SetStatusMessage), new object[] {e.Message});
            } catch { }
        }

        /// <summary>
        /// Looks up the command registered to open an extension. The HKCR extension key's default
        /// value names a ProgID, and that ProgID's shell\open\command default value is the command
        /// line. For example, "C:\P\dbresults.exe" "%1" loses %1 and all quotes, and after trimming
        /// becomes C:\P\dbresults.exe. Null is returned when either key or value is missing.
        /// </summary>
        public static string TryGetRegisteredApplication(string extension) {
            var progidKeyDefaultValue = GetClassesRootKeyDefaultValue(extension);
            if(progidKeyDefaultValue == null) {
                return null;
            }

            var commandKeyDefaultValue = GetClassesRootKeyDefaultValue(Path.Combine(progidKeyDefaultValue, "shell", "open", "command"));
            if(commandKeyDefaultValue == null) {
                return null;
            }

            return commandKeyDefaultValue.Replace("%1", string.Empty).Replace("\"", string.Empty).Trim();
        }

        /// <summary>
        /// Returns null when the key is absent or has no default value; the opened key is disposed
        /// on leaving.
        /// </summary>
        static string GetClassesRootKeyDefaultValue(string keyPath) {
            using(var key = Registry.ClassesRoot.OpenSubKey(keyPath)) {
                if(key == null) {
                    return null;
                }
                var value = key.GetValue(null);
                return value == null ? null : value.ToString();
            }
        }

        /// <summary>
        /// Uses a random subfolder under the user's temp path, so separate runs do not share files.
        /// On failure it shows a message and returns "", which callers check for.
        /// </summary>
        string CreateTempDirectory() {
            var tempFolder = Path.Combine(Path.GetTempPath(), "SyraTix", "SimulationManager", Path.GetRandomFileName());
            try {
                Directory.CreateDirectory(tempFolder);
            } catch(Exception ex) {
                MyMessageBox(LocalisedText.Current[@"7197"] + " '" + tempFolder + @"': " + ex.Message);
                return "";
            }
            return tempFolder;
        }

        /// <summary>
        /// Adds a counter to the original base name until no file exists with that name. For
        /// example, if job.drb and job(1).drb both exist, the result is job(2).drb. It throws
        /// ArgumentException when GetDirectoryName returns null, as for a root path.
        /// </summary>
        public static string GetUniqueFileName(string fullPath) {
            var i = 1;
            var filenameWithoutExtension = Path.GetFileNameWithoutExtension(fullPath);
            var extension = Path.GetExtension(fullPath);
            var folder = Path.GetDirectoryName(fullPath);
            if(folder == null) {
                throw new ArgumentException("No directory", "fullPath");
            }
            var result = fullPath;
            while(File.Exists(result)) {
                var filenameWithoutExtensionAndCounter = string.Format("{0}({1})", filenameWithoutExtension, i++);
                result = Path.Combine(folder, filenameWithoutExtensionAndCounter + extension);
            }
            return result;
        }
        /// <summary>
        /// Takes the first listed file whose name contains the extension anywhere, downloads it
        /// into folder under its own name, then renames it to the job description plus the source
        /// extension, made unique if needed. Returns "" when nothing matches, or after showing a
        /// message on any failure.
        /// </summary>
        private string GenerateFile(Connection connection, Viewer.JobDetails job, string folder, List<string> files, string extension) {
            string srcFileName = files.Find(w => w.Contains(extension));
            if(String.IsNullOrEmpty(srcFileName)) {
                return "";
            }

            var sourcePath = Path.Combine(folder, srcFileName);
            var destPath = ""; ;
            try {
                connection.GetFile(job.Id, srcFileName, sourcePath);
                destPath = Path.Combine(folder, viewer1.GetDescription(job) + Path.GetExtension(srcFileName));
                if(File.Exists(destPath)) {
                    destPath = GetUniqueFileName(destPath);
                }
                File.Move(sourcePath, destPath);
            } catch(Exception ex) {
                var fileName = String.IsNullOrEmpty(destPath) ? srcFileName : destPath;
                MessageBox.Show(@"Failed to create file '" + fileName + @"'. System message is: " + ex.Message);
                return "";
            }
            return destPath;
        }

        /// <summary>
        /// Prefers a .drb file and falls back to .eso, returning "" when neither can be fetched.
        /// The .htm file is fetched next to the results file, and its result is not checked.
        /// </summary>
        private string GetRVFiles(Viewer.JobDetails job, string folder) {
            Connection connection = viewer1.JobConnection(job.Server);
            List<string> files = connection.Files(job.Id).ToList();
            string destPath = GenerateFile(connection, job, folder, files, drbExtension);
            if(String.IsNullOrEmpty(destPath)) {
                destPath = GenerateFile(connection, job, folder, files, esoExtension);
                if(String.IsNullOrEmpty(destPath)) {
                    return "";
                }
            }

            GenerateFile(connection, job, folder, files, htmExtension);
            return destPath;
        }

        /// <summary>
        /// The wait cursor marks the form busy while RunResultsViewer blocks, and EnableDisable
        /// afterwards restores the buttons, also when RunResultsViewer throws.
        /// </summary>
        private void toolStripButtonStartRV_Click(object sender, EventArgs e) {
            UseWaitCursor = true;
            try {
                RunResultsViewer();
            } finally {
                UseWaitCursor = false;
                EnableDisable();
            }
        }


        /// <summary>
        /// Proceeds only when the program registered for .eso files has the file name
        /// dbresults.exe, compared without regard to case.
        /// </summary>
        private void RunResultsViewer() {
            var progFullName = TryGetRegisteredApplication(esoExtension);
            if(String.IsNullOrEmpty(progFullName) || Path.GetFileName(progFullName).ToLower() != "dbresults.exe") {
                MyMessageBox(LocalisedText.Current[@"7194"]);
                return;
            }

            string folder = CreateTempDirectory();
            if(String.IsNullOrEmpty(folder)) {
                return;
            }

            var sb = new StringBuilder();
            // With no multi-selection, the current job is used instead, if there is one.
            List<Viewer.JobDetails> selectedJobs = viewer1.GetSelectedJobs();
            if(selectedJobs.Count == 0) {
                selectedJobs = new List<Viewer.JobDetails>();
                Viewer.JobDetails curJob = viewer1.CurrentJobDetails();
                if(curJob != null) {
                    selectedJobs.Add(curJob);
                }
            }
            foreach(var job in selectedJobs) {
                var file = GetRVFiles(job, folder);
                if(!String.IsNullOrEmpty(file)) {
                    // Each results file is added as a quoted, space-prefixed argument, so paths
                    // containing spaces survive.
                    sb.Append(" \"" + file + "\"");
                }
            }

            // Directory.Delete is not recursive, so it throws on a non-empty folder, and that
            // exception is ignored.
            if(selectedJobs.Count == 0 || sb.Length == 0) {
                MessageBox.Show("No selected job contains results data - please retry");
                try {
                    Directory.Delete(folder);
                }
                catch(Exception) {
                    // ignored
                }
                return;
            }

            var notifyMessageFileName = Path.Combine(folder, "SM.notify");
            // The notify file path is the last argument; the viewer process signals it is done by
            // creating that file.
            sb.Append(" \"" + notifyMessageFileName + "\"");

            var viewerProcess = Process.Start(progFullName, sb.ToString());

            // The UI thread waits here, checking every 200 ms, and leaves once the viewer has
            // created the notify file or has exited without it.
            while(!File.Exists(notifyMessageFileName) && !viewerProcess.HasExited) {
                Thread.Sleep(200);
            }
            // An extra 200 ms pause follows the wait before any files are deleted.
            Thread.Sleep(200);
            try {
                // Only .eso and .htm files and the notify file are deleted before the
                // non-recursive Directory.Delete. Any other file in the folder makes that call
                // throw, which is ignored, and the folder stays.
                var newFiles = new DirectoryInfo(folder).GetFiles("*" + esoExtension);
                foreach(var nf in newFiles) {
                    nf.Delete();
                }
                newFiles = new DirectoryInfo(folder).GetFiles("*" + htmExtension);
                foreach(var nf in newFiles) {
                    nf.Delete();
                }
                File.Delete(notifyMessageFileName);
                Directory.Delete(folder);
            }
            catch(Exception) {
                // ignored
            }
        }

        private void toolStripMenuItemExitProgram_Click(object sender, EventArgs e) {
            try {
                Close();
            } catch (Exception ex) {
                ProcessException(ex);
            }
        }

        /// <summary>
        /// Returns half the control's width and height, which is its centre in its own coordinates.
        /// For example, Left 100, Right 500, Top 50 and Bottom 350 give (200, 150).
        /// </summary>
        public static Point CentreOfWindow(Control control) {
          return new Point((control.Right - control.Left) / 2, (control.Bottom - control.Top) / 2);
        }

        /// <summary>
        /// After the connections dialog closes, this runs "sc.exe query DBJobServer" with no window
        /// and waits for it to exit. The Settings menu item also uses this handler.
        /// </summary>
        private void toolStripButtonShowConnections_Click(object sender, EventArgs e) {
            try {
                viewer1.ShowConnections(_jobServerFolder);
                Process process = new System.Diagnostics.Process {
                    StartInfo =
                    {
                        UseShellExecute = false,
                        CreateNoWindow = true,
                        RedirectStandardOutput = true,
                        FileName = "sc.exe",
                        Arguments = "query DBJobServer"
                    }
                };
                process.Start();
                process.WaitForExit();
            } catch (Exception ex) {
                ProcessException(ex);
            }
        }

        /// <summary>
        /// The wait cursor makes EnableDisable treat the form as busy during deletion, and the
        /// later EnableDisable call reflects viewer1.DeletePending.
        /// </summary>
        private void toolStripButtonDeleteJobs_Click(object sender, EventArgs e) {
            try {
                UseWaitCursor = true;
                viewer1.DeleteSelected();
                UseWaitCursor = false;
                EnableDisable();
            } catch (Exception ex) {
                ProcessException(ex);
            }
        }

        private void toolStripButtonViewFiles_Click(object sender, EventArgs e) {
            try {
                viewer1.ViewJobFiles();
            } catch (Exception ex) {
                ProcessException(ex);
            }
        }

        private void toolStripButtonStopJob_Click(object sender, EventArgs e) {
            try {
                viewer1.StopJob();
                EnableDisable();
            } catch (Exception ex) {
                ProcessException(ex);
            }
        }

        /// <summary>
        /// The job number is read on the UI thread and passed to a worker thread, so the UI stays
        /// responsive while files are copied. The wait cursor then disables the buttons until
        /// GetJobFiles hides the form.
        /// </summary>
        private void toolStripButtonGetJobFiles_Click(object sender, EventArgs e) {
            try {
                Thread saveFilesThread = new Thread(GetJobFiles);
                saveFilesThread.Start(viewer1.CurrentJob());
                UseWaitCursor = true;
                EnableDisable();
            } catch(Exception ex) {
                ProcessException(ex);
            }
        }

        private void ToolStripMenuItemHelpContents_Click(object sender, EventArgs e) {
            Process.Start("http://www.help.example/helpv4.0/#SimulationManager.htm");
        }

        /// <summary>
        /// The About box is modal and centred on this form.
        /// </summary>
        private void ToolStripMenuItemHelpAbout_Click(object sender, EventArgs e) {
            AboutBox f = new AboutBox();
            f.StartPosition = FormStartPosition.CenterParent;
            f.ShowDialog(this);
            f.Hide();
        }
        #endregion Event Handling

        /// <summary>
        /// These extensions are used to pick job files by substring and to delete temp files.
        /// </summary>
        private static string esoExtension = ".eso";
        private static string drbExtension = ".drb";
        private static string htmExtension = ".htm";
        /// <summary>
        /// Set once by the constructor and passed to viewer1.ViewJobs when the form is shown.
        /// </summary>
        private readonly ViewType _type;
        private readonly string _parameter;
        /// <summary>
        /// Both this and _fileFilter are set only by EnableGetJobFiles.
        /// </summary>
        private string _destFolder;
        private string _fileFilter;
        /// <summary>
        /// Set in Form1_Shown and also passed to viewer1.ShowConnections.
        /// </summary>
        private string _jobServerFolder;
	}
}
