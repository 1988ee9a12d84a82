/*
 * Shows jobs from several job servers in a virtual-mode grid and lets the user tick, delete and
 * stop jobs and fetch their files. ViewJobs stores the view type and filter. When JobServerFile is
 * set, ReadServers parses the server list and starts a one-shot timer whose callback, RefreshJobs,
 * runs LoadJobs and LoadView on a thread-pool thread and re-arms itself 3 seconds after each pass.
 * LoadJobs fills _jobDetails from each server and sorts it with JobComparer. LoadView then either
 * adopts that list as _jobs or merges it in row by row, passing each row-count change to the UI
 * thread through Invoke. The grid reads cells from _jobs on demand and writes ticks back into it,
 * and a separate counter tracks how many jobs are ticked.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;
using System.Collections.Generic;
using System.Threading;

using System.Windows.Forms;

using DBJobProcessor;

namespace SolnoRo
{
    /// <summary>
    /// Grid rows map one-to-one onto _jobs by index. Any path that changes _jobs must change
    /// ViewerGrid.RowCount by the same amount on the UI thread, or CellValueNeeded shows rows
    /// against the wrong jobs.
    /// </summary>
    public class Viewer : UserControl
    {
        private IContainer components;

        private DataGridView ViewerGrid;

        /// <summary>
        /// Count of ticked jobs, kept in step by CellValuePushed, SetSelection and the delete pass.
        /// GetSelectedJobs treats 0 as nothing ticked without looking at the flags.
        /// </summary>
        private int _selectedJobs;
        /// <summary>
        /// Path of the server list that ReadServers reads; it is set through JobServerFile.
        /// </summary>
        private string _jobServerFile;
        /// <summary>
        /// One entry per usable server line: the four comma-separated fields from the file, passed
        /// in order to Connect, plus a fifth slot holding "XX" or "OK" after each load. The first
        /// field is also the name shown in the Server column and in status messages.
        /// JobDetails.Server indexes this list.
        /// </summary>
        private List<String[]> _serverDetails;
        /// <summary>
        /// Tag or job name sent to the server when the view type is ByTag or ByName; the All view
        /// does not use it.
        /// </summary>
        private string _parameter;
        private ViewType _viewType;
        /// <summary>
        /// Flipped by each click on the tick column header; it changes on its own and does not look
        /// at the current ticks.
        /// </summary>
        private bool _allRowsTicked;

        /// <summary>
        /// One job as reported by a server, plus two UI flags: Selected mirrors the tick box, and
        /// Delete marks the job for removal on the next refresh.
        /// </summary>
        public class JobDetails
        {
            /// <summary>
            /// Index into _serverDetails, not an id reported by the server.
            /// </summary>
            public int Server;
            public int Id;
            public string Name;
            public string Tag;
            public string Description;
            public string Status;
            public string Message;
            public string ApplicationMessage;
            /// <summary>
            /// JobComparer compares Created as a string, so its text form decides the row order.
            /// </summary>
            public string Created;
            public string Started;
            public string Finished;
            /// <summary>
            /// Filled only for FINISHED jobs, as the TimeSpan text of finished minus started.
            /// </summary>
            public string Duration;
            public bool Selected;
            public bool Delete;
            public JobDetails()
            {
                Selected = false;
                Delete = false;
            }
            /// <summary>
            /// Copies every field, flags included. MergeDetails uses it so that inserted rows do
            /// not share objects with the freshly loaded list.
            /// </summary>
            public JobDetails(JobDetails other)
            {
                Server = other.Server;
                Id = other.Id;
                Name = other.Name;
                Tag = other.Tag;
                Description = other.Description;
                Status = other.Status;
                Message = other.Message;
                ApplicationMessage = other.ApplicationMessage;
                Created = other.Created;
                Started = other.Started;
                Finished = other.Finished;
                Duration = other.Duration;
                Selected = other.Selected;
                Delete = other.Delete;
            }
        }

        /// <summary>
        /// Orders jobs newest first: descending by Created string, then descending by server index,
        /// then descending by Id compared as text. Both _jobDetails and _jobs must stay in this
        /// order for MergeDetails to work.
        /// </summary>
        private class JobComparer : System.Collections.Generic.IComparer<JobDetails>
        {
            public int Compare(JobDetails x, JobDetails y)
            {
                int result = 0;
                // Returning 1 when x has the smaller Created puts x after y, which gives the
                // descending order.
                if (x.Created.CompareTo(y.Created) < 0)
                {
                    result = 1;
                }
                else if (x.Created.CompareTo(y.Created) > 0)
                {
                    result = -1;
                }
                else if (x.Server.CompareTo(y.Server) < 0)
                {
                    result = 1;
                }
                else if (x.Server.CompareTo(y.Server) > 0)
                {
                    result = -1;
                }
                else if (x.Id.ToString().CompareTo(y.Id.ToString()) < 0)
                {
                    result = 1;
                }
                else if (x.Id.ToString().CompareTo(y.Id.ToString()) > 0)
                {
                    result = -1;
                }

                // Zero only when Created, Server and Id all match; MergeDetails treats that as the
                // same job.
                return result;
            }
        }

        /// <summary>
        /// Both timers are stopped before they are disposed, so no further callback is scheduled
        /// once the control goes away.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
                if (_loadJobsTimer != null)
                {
                    _loadJobsTimer.Change(Timeout.Infinite, Timeout.Infinite);
                    _loadJobsTimer.Dispose();
                    _loadJobsTimer = null;
                }
                if (_statusChangeTimer != null)
                {
                    _statusChangeTimer.Change(Timeout.Infinite, Timeout.Infinite);
                    _statusChangeTimer.Dispose();
                    _statusChangeTimer = null;
                }
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            DataGridViewCellStyle dataGridViewCellStyle = new DataGridViewCellStyle();
            ViewerGrid = new DataGridView();
            ((ISupportInitialize)ViewerGrid).BeginInit();
            SuspendLayout();
            // 
            // ViewerGrid
            // 
            ViewerGrid.BorderStyle = BorderStyle.None;
            dataGridViewCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle.BackColor = SystemColors.Control;
            dataGridViewCellStyle.Font = new Font("Microsoft Sans Serif", 7.8f, FontStyle.Regular, GraphicsUnit.Point, 0);
            dataGridViewCellStyle.ForeColor = SystemColors.WindowText;
            dataGridViewCellStyle.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle.WrapMode = DataGridViewTriState.True;
            ViewerGrid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle;
            ViewerGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            ViewerGrid.Cursor = Cursors.Default;
            ViewerGrid.Dock = DockStyle.Fill;
            ViewerGrid.Location = new Point(0, 0);
            ViewerGrid.Margin = new Padding(4);
            ViewerGrid.MultiSelect = false;
            ViewerGrid.Name = "ViewerGrid";
            ViewerGrid.RowHeadersVisible = false;
            ViewerGrid.ShowEditingIcon = false;
            ViewerGrid.Size = new Size(200, 185);
            ViewerGrid.TabIndex = 0;
            ViewerGrid.CellValueNeeded += ViewerGrid_CellValueNeeded;
            ViewerGrid.CellValuePushed += ViewerGrid_CellValuePushed;
            ViewerGrid.ColumnHeaderMouseClick += ViewerGrid_ColumnHeaderMouseClick;
            ViewerGrid.CurrentCellDirtyStateChanged += ViewerGrid_CurrentCellDirtyStateChanged;
            ViewerGrid.CellContentClick += ViewerGrid_CellContentClick;
            ViewerGrid.SelectionChanged += ViewerGrid_SelectionChanged;
            ViewerGrid.DoubleClick += ViewerGrid_DoubleClick;
            // 
            // Viewer
            // 
            AutoScaleDimensions = new SizeF(8F, 16F);
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(ViewerGrid);
            DoubleBuffered = true;
            Margin = new Padding(4);
            Name = "Viewer";
            Size = new Size(200, 185);
            ((ISupportInitialize)ViewerGrid).EndInit();
            ResumeLayout(false);
        }

        /*
         * Constructor
         */
        public Viewer()
        {
            // Sets the grid behaviour and builds the ten columns in code. The column names are the
            // keys that CellValueNeeded switches on.
            InitializeComponent();

            // Set ViewerGrid properties
            ViewerGrid.AllowUserToAddRows = false;
            ViewerGrid.AllowUserToDeleteRows = false;
            ViewerGrid.AllowUserToOrderColumns = false;
            ViewerGrid.AllowUserToResizeRows = false;
            ViewerGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            // EditOnEnter lets a single click on a tick box start editing, and
            // CurrentCellDirtyStateChanged then commits the edit at once.
            ViewerGrid.EditMode = DataGridViewEditMode.EditOnEnter;
            ViewerGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            // In virtual mode the grid stores no cell values. It asks CellValueNeeded for each
            // visible cell and hands edits to CellValuePushed, so RowCount alone decides how many
            // rows exist.
            ViewerGrid.VirtualMode = true;
            ViewerGrid.RowCount = 0;
            // This column holds selected state. It is allowed to vary.
            DataGridViewColumn column = new DataGridViewCheckBoxColumn();
            // This is column index 0; ColumnHeaderMouseClick relies on that position to toggle all
            // ticks.
            column.Name = "Selected";
            column.ReadOnly = false;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            column.Width = 30;
            ViewerGrid.Columns.Add(column);
            // Image column that shows an application icon chosen from the job name.
            column = new DataGridViewImageColumn()
            {
                Name = "Name",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 30
            };
            ViewerGrid.Columns.Add(column);
            // Image column that shows an icon chosen from the status text.
            column = new DataGridViewImageColumn()
            {
                Name = "Status",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.None,
                Width = 30
            };
            ViewerGrid.Columns.Add(column);
            column = new DataGridViewTextBoxColumn()
            {
                Name = "Description",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
                FillWeight = 50f, // Twice as wide as message columns
                SortMode = DataGridViewColumnSortMode.Automatic
            };
            ViewerGrid.Columns.Add(column);
            column = new DataGridViewTextBoxColumn()
            {
                Name = "File",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
                FillWeight = 50f // Twice as wide as message columns
            };
            ViewerGrid.Columns.Add(column);
            column = new DataGridViewTextBoxColumn()
            {
                Name = "Message",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
                FillWeight = 25f // Half as wide as other columns
            };
            ViewerGrid.Columns.Add(column);
            column = new DataGridViewTextBoxColumn()
            {
                Name = "Application Message",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
                FillWeight = 25f // Half as wide as other columns
            };
            ViewerGrid.Columns.Add(column);
            column = new DataGridViewTextBoxColumn()
            {
                Name = "Started",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
            };
            ViewerGrid.Columns.Add(column);
            column = new DataGridViewTextBoxColumn()
            {
                Name = "Duration",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
            };
            ViewerGrid.Columns.Add(column);
            column = new DataGridViewTextBoxColumn()
            {
                Name = "Server",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
            };
            ViewerGrid.Columns.Add(column);

            // columns don't have translations in the designer, so we have to do it ourselves
            if (LicenseManager.UsageMode != LicenseUsageMode.Designtime)
            {
                ViewerGrid.Columns["Selected"].HeaderText = "√";
                ViewerGrid.Columns["Name"].HeaderText = "";
                ViewerGrid.Columns["Status"].HeaderText = "";
                ViewerGrid.Columns["Description"].HeaderText = DBUtil.LocalisedText.Current["7133"];
                ViewerGrid.Columns["File"].HeaderText = DBUtil.LocalisedText.Current["7183"];
                ViewerGrid.Columns["Message"].HeaderText = DBUtil.LocalisedText.Current["7134"];
                ViewerGrid.Columns["Application Message"].HeaderText = DBUtil.LocalisedText.Current["7198"];
                ViewerGrid.Columns["Started"].HeaderText = DBUtil.LocalisedText.Current["7135"];
                ViewerGrid.Columns["Duration"].HeaderText = DBUtil.LocalisedText.Current["7136"];
                ViewerGrid.Columns["Server"].HeaderText = DBUtil.LocalisedText.Current["7137"];

                #region job status strings

                // Maps the status text received from a server to the text shown. GetStatusIcon,
                // CurrentJobHasFinished and JobsSelectedAndAllFinished compare against these same
                // words, so changing a value here would break those matches.
                _statusStrings["CREATED"] = "CREATED";
                _statusStrings["READY"] = "READY";
                _statusStrings["STARTED"] = "STARTED";
                _statusStrings["STOPPED"] = "STOPPED";
                _statusStrings["FAILED"] = "FAILED";
                _statusStrings["FINISHED"] = "FINISHED";

                #endregion job status strings

            }

            _selectedJobs = 0;

            // The status timer is created with no due time or period, so it does not fire until
            // Change is called on it.
            TimerCallback tcb = CheckStatusChanged;
            _statusChangeTimer = new System.Threading.Timer(tcb, this, Timeout.Infinite, Timeout.Infinite);
        }

        /*
         * Servers
         */

        private void ReadServers()
        {
            // StatusChanged is raised on the calling thread, so its handlers run on whichever
            // thread calls ReadServers.
            ChangeStatus("Reading Servers...");

            String line;
            using (StreamReader sr = new StreamReader(_jobServerFile))
            {
                line = sr.ReadToEnd();
            }
            // Splitting on both "\r\n" and "\n" accepts files with either line ending. Empty lines
            // produce items that fail the field check below.
            List<String> items = new List<string>(line.Split(new string[] { "\r\n", "\n" }, StringSplitOptions.None));
            _serverDetails = new List<string[]>();
            for (int i = 0; i < items.Count; i++)
            {
                items[i] = items[i].Trim();
                // Only the whole line is trimmed, so any spaces around commas stay in the fields
                // handed to Connect.
                String[] words = items[i].Split(',');
                // Exactly four fields are required. For example, "srv,a,b,c" becomes
                // {"srv","a","b","c","XX"}, while lines with three or five fields are skipped
                // without notice.
                if (words.Length == 4)
                {
                    List<String> wordsList = new List<string>(words);
                    wordsList.Add("XX");
                    _serverDetails.Add(wordsList.ToArray());
                }
            }

            // Stops and drops the timer of any earlier view before the job lists and rows are
            // reset.
            if (_loadJobsTimer != null)
            {
                _loadJobsTimer.Change(Timeout.Infinite, Timeout.Infinite);
                _loadJobsTimer.Dispose();
                _loadJobsTimer = null;
            }

            // Resetting _jobs to empty makes the first LoadView take the swap path rather than
            // merge with the old view.
            _jobs = new List<JobDetails>();
            ViewerGrid.RowCount = 0;

            // With no usable server lines, no timer starts and the grid stays empty.
            if (_serverDetails.Count > 0)
            {
                TimerCallback tcb = RefreshJobs;

                /// refresh server status immediately, then stop
                /// refreshing until refresh jobs is complete
                /// (started once the field is set: RefreshJobs stops and restarts the timer through it)
                _loadJobsTimer = new System.Threading.Timer(tcb, this, Timeout.Infinite, Timeout.Infinite);
                _loadJobsTimer.Change(0, Timeout.Infinite);
            }
        }

        /*
         * Event raisers
         */
        private delegate void ChangeViewDelegate(int position, int change);

        /// <summary>
        /// Rebuilt by LoadJobs on the timer thread on each refresh; LoadView either adopts it as
        /// _jobs or merges it in.
        /// </summary>
        private List<JobDetails> _jobDetails = new List<JobDetails>();
        /// <summary>
        /// The list shown in the grid: row i displays _jobs[i]. Changes to it are made under a lock
        /// on it.
        /// </summary>
        private List<JobDetails> _jobs = new List<JobDetails>();
        private readonly Dictionary<string, string> _statusStrings = new Dictionary<string, string>();
        /// <summary>
        /// True from DeleteSelected until the next LoadView finishes. During that time the tick
        /// column is read-only.
        /// </summary>
        private bool _deletePending;
        private System.Threading.Timer _loadJobsTimer;
        private System.Threading.Timer _statusChangeTimer;

        /// <summary>
        /// Records changes in the model (eg jobs selected/deselected)
        /// </summary>
        public event EventHandler Changed;

        /// <summary>
        /// Copies the handler to a local first, so an unsubscribe on another thread between the
        /// check and the call cannot leave it null. The event args passed are null.
        /// </summary>
        private void RaiseChanged()
        {
            var handle = Changed;
            if (handle != null)
                handle(this, null);
        }

        /// <summary>
        /// Raised with the new status text.
        /// </summary>
        public event EventHandler<StatusEventArgs> StatusChanged;

        /// <summary>
        /// Last status sent by CheckStatusChanged, compared against _status.
        /// </summary>
        private string _previousStatus = "";
        private readonly string _status = "";

        private void RaiseStatusChanged(String status)
        {
            var handle = StatusChanged;
            if (handle != null)
                handle(this, new StatusEventArgs(status));
        }

        /*
         * Job Details
         */

        public Connection JobConnection(int server)
        {
            // Opens a new connection on each call, using the four file fields of the server entry.
            // A SystemException during connect is reported as a status and yields null instead of
            // an exception.
            Connection conn;
            try
            {
                conn = new ConnectionImpl();
                conn.Connect(_serverDetails[server][0], _serverDetails[server][1], _serverDetails[server][2],
                    _serverDetails[server][3]);
            }
            catch (SystemException)
            {
                ChangeStatus("Could not connect to " + _serverDetails[server][0]);
                conn = null;
            }

            return conn;
        }

        /// <summary>
        /// index is a row index into _jobs; a value out of range throws.
        /// </summary>
        private int JobId(int index)
        {
            return _jobs[index].Id;
        }

        /// <summary>
        /// Asks one server for the details of the given ids and appends one JobDetails per id to
        /// _jobDetails. The server index is stored so later calls can reconnect.
        /// </summary>
        private void GetAllConnectionJobsStatus(Connection connection, int server, int[] ids)
        {
            // An empty id list skips the server call entirely.
            if (ids.Length > 0)
            {
                string[] name, tag, description, status, message, applicationMessage, created, started, finished;
                // ids is passed by ref, so the server may replace it. The loop uses the returned
                // array and reads every out array by the same position.
                connection.GetJobStatus(ref ids, out name, out tag, out description, out status, out message, out applicationMessage, out created, out started, out finished);

                for (var i = 0; i < ids.Length; i++)
                {
                    // Status goes through _statusStrings; any text with no entry is shown as
                    // received.
                    JobDetails jd = new JobDetails()
                    {
                        Server = server,
                        Id = ids[i],
                        Name = name[i],
                        Created = created[i],
                        Status = _statusStrings.ContainsKey(status[i]) ? _statusStrings[status[i]] : status[i],
                        Description = description[i],
                        Message = message[i],
                        ApplicationMessage = applicationMessage[i],
                        Started = started[i]
                    };
                    // Tests the raw server status, before mapping. Parsing uses the current
                    // culture; for example, started 10:00:00 and finished 10:05:30 give
                    // "00:05:30". A parse failure throws out of LoadJobs and is caught in
                    // RefreshJobs, so LoadView does not run that round.
                    if (status[i] == "FINISHED")
                    {
                        DateTime f = DateTime.Parse(started[i]);
                        DateTime finish = DateTime.Parse(finished[i]);
                        TimeSpan t = finish - f;
                        jd.Duration = t.ToString();
                    }
                    _jobDetails.Add(jd);
                }
            }
        }

        /// <summary>
        /// Runs on the timer thread. Rebuilds _jobDetails from each server in _serverDetails order
        /// and sorts it; _jobs is not touched here.
        /// </summary>
        private void LoadJobs()
        {
            _jobDetails.Clear();

            switch (_viewType)
            {
                // None leaves _jobDetails empty, so the following LoadView empties the grid.
                case ViewType.None:
                    break;

                default:
                    for (int i = 0; i < _serverDetails.Count; i++)
                    {
                        Connection connection = JobConnection(i);
                        if (connection != null)
                        {
                            int[] ids = null;
                            switch (_viewType)
                            {
                                case ViewType.All:
                                    ids = connection.GetJobs();
                                    break;
                                case ViewType.ByTag:
                                    ids = connection.GetJobsByTag(_parameter);
                                    break;
                                case ViewType.ByName:
                                    ids = connection.GetJobsByName(_parameter);
                                    break;
                            }
                            ChangeStatus("Loading jobs from " + _serverDetails[i][0] + "...");
                            GetAllConnectionJobsStatus(connection, i, ids);
                        }
                        // The fifth slot records whether a connection to this server was opened
                        // this round. A server that failed contributes no jobs.
                        _serverDetails[i][4] = (connection == null) ? "XX" : "OK";
                    }
                    ChangeStatus("Jobs loaded");
                    break;
            }
            // Sorting here gives the order that MergeDetails depends on.
            _jobDetails.Sort(new JobComparer());
        }

        /*
         * User interface
         */
        public void GetJobFileById(int id, String name, String path)
        {
            // Matches on Id only, not on server, and takes the first hit in _jobs order.
            JobDetails jd = _jobs.Find(delegate(JobDetails item)
            {
                return (item.Id == id);
            });
            this.JobConnection(jd.Server).GetFile(id, name, path);
        }

        private int CompareJobs(JobDetails a, JobDetails b)
        {
            JobComparer jc = new JobComparer();
            return jc.Compare(a, b);
        }

        /// <summary>
        /// Runs on the UI thread. Changes RowCount by change (the grid adds or drops rows at the
        /// end) and, when the insert lies at or above the selected row, moves the selection by the
        /// same amount so the same job stays selected. For example, with row 5 selected, an insert
        /// at position 2 selects row 6.
        /// </summary>
        private void ChangeView(int position, int change)
        {
            // When nothing is selected or the last row is selected, the selection is left alone
            // and only the count changes.
            if (ViewerGrid.SelectedRows.Count > 0 && ViewerGrid.SelectedRows[0].Index < (ViewerGrid.Rows.Count - 1))
            {
                ViewerGrid.RowCount = ViewerGrid.RowCount + change;
                if (change > 0)
                {
                    if (position <= ViewerGrid.SelectedRows[0].Index)
                    {
                        ViewerGrid.Rows[ViewerGrid.SelectedRows[0].Index + change].Selected = true;
                    }
                }
                else if (change < 0)
                {
                    // For a removal, the selection moves only when the removed row lay strictly
                    // above it; for example, with row 5 selected, removing row 2 selects row 4.
                    if (ViewerGrid.SelectedRows.Count > 0 && position < ViewerGrid.SelectedRows[0].Index)
                    {
                        ViewerGrid.Rows[ViewerGrid.SelectedRows[0].Index + change].Selected = true;
                    }
                }
            }
            else
            {
                ViewerGrid.RowCount = ViewerGrid.RowCount + change;
            }
        }
        /// <summary>
        /// Marshals ChangeView to the UI thread with the blocking Invoke, so the grid count is
        /// updated before the caller goes on. Any exception is discarded, such as Invoke on a
        /// control that has no window handle or has been disposed.
        /// </summary>
        private void InvokeChangeView(int position, int change)
        {
            try
            {
                ChangeViewDelegate invoker = ChangeView;

                this.Invoke(invoker, new object[] { position, change });
            }
            catch
            {
            }
        }
        private delegate void Del();
        /// <summary>
        /// Marshals ClearJobs to the UI thread in the same way, with errors discarded.
        /// </summary>
        private void InvokeClearJobs()
        {
            try
            {
                Del invoker = ClearJobs;
                this.Invoke(invoker);
            }
            catch
            {
            }
        }
        /// <summary>
        /// Empties the grid and the list together, so rows and _jobs stay in step.
        /// </summary>
        private void ClearJobs()
        {
            ViewerGrid.RowCount = 0;
            this._jobs.Clear();
        }
        /// <summary>
        /// Runs on the timer thread after LoadJobs. It either adopts the fresh list whole or merges
        /// it into _jobs, then ends any pending delete by enabling the tick column again.
        /// </summary>
        private void LoadView()
        {
            ChangeStatus("Loading view...");

            // A large size difference is handled by clearing and rebuilding instead of merging row
            // by row. For example, 20 shown and 150 loaded differ by 130 and take the swap path,
            // while 20 and 110 differ by 90 and are merged.
            if (this._jobs.Count != 0 && Math.Abs(_jobDetails.Count - this._jobs.Count) > 100)
            {
                InvokeClearJobs();
            }

            if (this._jobs.Count == 0)
            {
                // The loaded list becomes the displayed one by reference, and a new list is made
                // for the next LoadJobs. A single ChangeView then adds all its rows.
                this._jobs = this._jobDetails;
                this._jobDetails = new List<JobDetails>();
                InvokeChangeView(-1, this._jobs.Count);
            }
            else
            {
                MergeDetails();
            }
            // The delete state is cleared whichever path ran above.
            _deletePending = false;
            InvokeReadOnlyFalse();
            ChangeStatus("View loaded");
        }

        /// <summary>
        /// Walks both lists, each sorted by JobComparer, with one index a, and edits _jobs to match
        /// the loaded list while keeping its objects and their Selected and Delete flags. Example,
        /// with jobs created in order A, B, C, D: shown [C,B,A], loaded [D,C,A]. C sorts after D,
        /// so D is inserted; C then matches and is updated; B sorts before A, so B is removed; A
        /// matches. The result is [D,C,A], with two grid updates.
        /// </summary>
        private void MergeDetails()
        {
            int a = 0;
            int l = 0;
            // Each list change is made under the lock, and the grid is told afterwards, outside
            // it. CellValueNeeded on the UI thread takes the same lock while Invoke waits for the
            // UI thread, so calling Invoke inside the lock could leave both threads waiting on
            // each other.
            lock (this._jobs)
            {
                l = this._jobs.Count;
            }

            while (a < l && a < this._jobDetails.Count)
            {
                int position = 0, change = 0;
                lock (this._jobs)
                {
                    // A shown job that sorts before the loaded job at the same position is absent
                    // from the loaded list, so it is removed and a stays where it is.
                    if (CompareJobs(this._jobs[a], this._jobDetails[a]) < 0)
                    {
                        this._jobs.RemoveAt(a);
                        position = a;
                        change = -1;
                    }
                    else if (CompareJobs(this._jobs[a], this._jobDetails[a]) == 0)
                    {
                        // For the same job, only the fields that change while a job runs are
                        // copied; Name, Description, Created and the flags are kept.
                        this._jobs[a].Message = this._jobDetails[a].Message;
                        this._jobs[a].ApplicationMessage = this._jobDetails[a].ApplicationMessage;
                        this._jobs[a].Started = this._jobDetails[a].Started;
                        this._jobs[a].Status = this._jobDetails[a].Status;
                        this._jobs[a].Duration = this._jobDetails[a].Duration;
                        a++;
                    }
                    else if (CompareJobs(this._jobs[a], this._jobDetails[a]) > 0)
                    {
                        // A loaded job that sorts first is new, so a copy of it is inserted.
                        this._jobs.Insert(a, new JobDetails(this._jobDetails[a]));
                        position = a;
                        change = 1;
                        a++;
                    }
                    l = this._jobs.Count;
                }
                if (change != 0)
                {
                    InvokeChangeView(position, change);
                }
            }

            // Loaded jobs left over sort after every shown job and are appended in order.
            while (a < _jobDetails.Count)
            {
                lock (this._jobs)
                {
                    this._jobs.Insert(a, new JobDetails(this._jobDetails[a]));
                    a++;
                }
                InvokeChangeView(a - 1, 1);
            }

            // Shown jobs left over have no counterpart in the loaded list and are removed from the
            // end.
            while (a < this._jobs.Count)
            {
                lock (this._jobs)
                {
                    this._jobs.RemoveAt(a);
                }
                InvokeChangeView(a, -1);
            }
            bool status = false;
            // Delete pass: each job flagged by DeleteSelected is deleted on its server and removed
            // from the list and from the tick count. i advances only when nothing was removed.
            // Server errors are ignored, including a null connection, and the row is removed
            // anyway.
            for (var i = 0; i < this._jobs.Count; )
            {
                if (this._jobs[i].Delete)
                {
                    if (!status)
                    {
                        this.ChangeStatus("Deleting Jobs...");
                    }
                    lock (this._jobs)
                    {
                        try
                        {
                            Connection connection = this.JobConnection(this._jobs[i].Server);
                            connection.DeleteJob(this._jobs[i].Id);
                        }
                        catch
                        {
                        }
                        this._jobs.RemoveAt(i);
                        // DeleteSelected flags only ticked jobs, so each removal here also lowers
                        // the tick count.
                        this._selectedJobs--;
                    }
                    InvokeChangeView(i, -1);
                    continue;
                }
                ++i;
            }
        }

        /// <summary>
        /// Setting the path does not reload anything; ViewJobs is what reads it.
        /// </summary>
        public string JobServerFile
        {
            set
            {
                _jobServerFile = value;
            }
            get
            {
                return _jobServerFile;
            }
        }

        /// <summary>
        /// Returns the displayed status text, or null when index is at or past the end of _jobs.
        /// </summary>
        public string JobStatus(int index)
        {
            if (index < _jobs.Count)
            {
                return _jobs[index].Status;
            }
            return null;
        }

        /// <summary>
        /// Opens a connection to the job's server and asks it for the job's file names.
        /// </summary>
        public String[] JobFiles(int index)
        {
            return this.JobConnection(_jobs[index].Server).Files(JobId(index));
        }

        /// <summary>
        /// Relies on the counter: while _selectedJobs is 0 it returns an empty list, even if some
        /// Selected flags are set.
        /// </summary>
        public List<JobDetails> GetSelectedJobs()
        {
            if(SelectedJobs==0){
                return new List<JobDetails >();
            }

            return _jobs.FindAll(delegate(JobDetails item)
            {
                return (item.Selected);
            });
        }
        /// <summary>
        /// True when no selected job has a status other than FINISHED, which includes the case
        /// where nothing is selected.
        /// </summary>
        public bool JobsSelectedAndAllFinished()
        {
            JobDetails jd = GetSelectedJobs().Find(delegate(JobDetails item)
            {
                return item.Status != "FINISHED";
            });
            return jd == null;
        }
        public void GetJobFile(int index, string name, string path)
        {
            JobConnection(_jobs[index].Server).GetFile(JobId(index), name, path);
        }

        /// <summary>
        /// names and paths are paired by index, and one connection serves all the fetches.
        /// </summary>
        public void GetJobFiles(int index,
            List<string> names,
            List<string> paths)
        {
            var conn = JobConnection(_jobs[index].Server);
            for (int i = 0; i < names.Count; i++)
            {
                conn.GetFile(JobId(index), names[i], paths[i]);
            }
        }

        public int CurrentJob()
        {
            if (ViewerGrid.CurrentRow != null)
            {
                return ViewerGrid.CurrentRow.Index;
            }
            else
            {
                return -1;
            }
        }

        /// <summary>
        /// Returns the list's own object, not a copy, so changes to it show in the grid.
        /// </summary>
        public JobDetails CurrentJobDetails()
        {
            if (ViewerGrid.CurrentRow != null)
            {
                return _jobs[ViewerGrid.CurrentRow.Index];
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Sets every flag and sets the counter to match. Refresh repaints the grid, so
        /// CellValueNeeded reads the new ticks; because it touches the grid, this belongs on the UI
        /// thread.
        /// </summary>
        public void SetSelection(bool selected)
        {
            lock (_jobs)
            {
                foreach (var j in _jobs)
                {
                    j.Selected = selected;
                }
                _selectedJobs = selected ? _jobs.Count : 0;
                ViewerGrid.Refresh();
                RaiseChanged();
            }
        }

        public int SelectedJobs
        { get { return _selectedJobs; } }

        public bool DeletePending
        { get { return _deletePending; } }

        /// <summary>
        /// Returns the live list; the fifth entry of each array is the status slot that LoadJobs
        /// rewrites.
        /// </summary>
        public List<string[]> ServerDetails
        {
            get { return _serverDetails; }
        }

        public bool CurrentJobHasFinished()
        {
            int current = this.CurrentJob();
            bool result = current != -1 && this.JobStatus(current) == "FINISHED";
            return result;
        }
        /// <summary>
        /// Finished with errors means FINISHED with a non-empty application message, the same test
        /// GetStatusIcon uses to choose its yellow icon.
        /// </summary>
        public bool CurrentJobIsFinishedWithErrors()
        {
            int current = this.CurrentJob();
            bool result = current != -1 && this.JobStatus(current) == "FINISHED"
                && !String.IsNullOrEmpty(_jobs[current].ApplicationMessage);
            return result;
        }

        /// <summary>
        /// Opens the modal file list for the current row index, which is -1 when no row is current.
        /// </summary>
        public void ViewJobFiles()
        {
            FileList files = new FileList(CurrentJob(), this);
            files.ShowDialog();
        }

        /// <summary>
        /// Only flags jobs; the server deletes happen in the next MergeDetails on the timer thread.
        /// Making the tick column read-only keeps the ticks fixed until LoadView unlocks it.
        /// </summary>
        public void DeleteSelected()
        { 
            lock (_jobs)
            {
                foreach(var j in _jobs)
                {
                    if (j.Selected)
                    {
                        j.Delete = true;
                    }
                }
                ViewerGrid.Refresh();
            }
            _deletePending = true;
            ViewerGrid.Columns["Selected"].ReadOnly = true;
        }

        /// <summary>
        /// Asks for confirmation, then stops the current row's job on its server.
        /// </summary>
        public void StopJob()
        {
            int current;
            if (MessageBox.Show(DBUtil.LocalisedText.Current["7199"],
                DBUtil.LocalisedText.Current["7192"], MessageBoxButtons.OKCancel) == DialogResult.OK)
            {
                lock (_jobs)
                {
                    current = this.CurrentJob();
                    this.JobConnection(_jobs[current].Server).StopJob(JobId(current));
                }
            }
        }

        /// <summary>
        /// The new type and parameter take effect on the next load. When JobServerFile is set,
        /// ReadServers resets the view and starts a new refresh cycle at once; otherwise nothing
        /// reloads.
        /// </summary>
        public void ViewJobs(
            ViewType type,
            string parameter)
        {
            _viewType = type;
            _parameter = parameter;
            if (_jobServerFile != null)
            {
                this.ReadServers();
            }
        }

        public void ShowConnections(string jobServerFolder )
        {
            ConnectionsView cv = new ConnectionsView(this,jobServerFolder);
            cv.ShowDialog();
        }

        /*
         * Grid Event Listeners
         */
        private void ViewerGrid_DoubleClick(object sender, EventArgs e)
        {
            ViewJobFiles();
        }

        /// <summary>
        /// Undoes the read-only lock set by DeleteSelected.
        /// </summary>
        private void ReadOnlyFalse()
        {
            ViewerGrid.Columns["Selected"].ReadOnly = false;
        }

        private void InvokeReadOnlyFalse()
        {
            try
            {
                Del invoker = ReadOnlyFalse;

                this.Invoke(invoker);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Timer callback on a thread-pool thread. The timer is stopped first so a slow load is not
        /// overlapped by another tick, and loading errors are swallowed so the cycle carries on.
        /// </summary>
        private void RefreshJobs(object state)
        {
            try
            {
                _loadJobsTimer.Change(Timeout.Infinite, Timeout.Infinite);

                LoadJobs();
                LoadView();
            }
            catch (Exception)
            {
            }
            finally
            {
                /// restart timer for next refresh
                try
                {
                    // One-shot restart 3 seconds after this pass ends, followed by a repaint and
                    // Changed on the UI thread. If the field is null after Dispose, the call
                    // throws and the catch ends the cycle.
                    _loadJobsTimer.Change(3000, Timeout.Infinite);
                    InvokeRefresh();
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Runs Refresh and then RaiseChanged on the UI thread, so Changed handlers raised after a
        /// refresh run there.
        /// </summary>
        private void InvokeRefresh()
        {
            try
            {
            Del invoker = this.Refresh;
            this.Invoke(invoker);
            invoker = RaiseChanged;
            this.Invoke(invoker);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Raises StatusChanged on the calling thread, which is often the timer thread, so handlers
        /// that touch controls have to marshal to the UI thread themselves.
        /// </summary>
        private void ChangeStatus(string s)
        {
            this.RaiseStatusChanged(s);
        }

        /// <summary>
        /// Timer callback: raises StatusChanged when _status differs from the last value sent, then
        /// records that value. Exceptions are shown in a message box.
        /// </summary>
        private void CheckStatusChanged(object state)
        {
            try
            {
                if (_previousStatus != _status)
                {
                    _previousStatus = _status;
                    RaiseStatusChanged(_previousStatus);
                }
            }
            catch(Exception ex)
            {
                MessageBox.Show(ex.Message, "CheckStatusChanged");
            }
        }

        /// <summary>
        /// Passes row selection changes on as Changed so that listeners can update.
        /// </summary>
        private void ViewerGrid_SelectionChanged(object sender, EventArgs e)
        {
            RaiseChanged();
        }

        /// <summary>
        /// Matches the job name without regard to case. Any other name gets the help icon and the
        /// tooltip "Unknown".
        /// </summary>
        private Bitmap GetJobNameIcon(JobDetails job, out string toolTip)
        {
            toolTip = "Unknown";

            switch (job.Name.ToLower())
            {
                case "energyplus":
                    toolTip = "EnergyPlus";
                    return Properties.Resources.EnergyPlus_16_n_p;

                case "jeplus":
                    toolTip = "JEPlus";
                    return Properties.Resources.JEPlus_16_n_p;
            }

            return Properties.Resources.Help_16_n_p;
        }

        /// <summary>
        /// Matches the displayed status text; any other status gets the help icon and "Unknown".
        /// </summary>
        private Bitmap GetStatusIcon(JobDetails job, out string toolTip)
        {
            toolTip = "Unknown";

            switch (job.Status)
            {
                case "CREATED":
                    toolTip = DBUtil.LocalisedText.Current["7158"];
                    return Properties.Resources.Text_Document___Add_16_n_p;

                case "READY":
                    toolTip = DBUtil.LocalisedText.Current["7159"];
                    return Properties.Resources.Text_Document___Checkmark_16_n_p;

                case "STARTED":
                    toolTip = DBUtil.LocalisedText.Current["7160"];
                    return Properties.Resources.Hourglass_16_n_p;

                case "STOPPED":
                    toolTip = DBUtil.LocalisedText.Current["7161"];
                    return Properties.Resources.Stop_16_n_p;

                case "FAILED":
                    toolTip = DBUtil.LocalisedText.Current["7162"];
                    return Properties.Resources.Alert_or_Warning_1_16_n_p;

                case "FINISHED":
                    // A FINISHED job with a non-empty application message gets a different icon
                    // and tooltip.
                    if (String.IsNullOrEmpty(job.ApplicationMessage))
                    {
                        toolTip = DBUtil.LocalisedText.Current["7163"];
                        return Properties.Resources.Checkmark_Circle_Green_16_n_p;
                    }

                    toolTip = DBUtil.LocalisedText.Current["7063"];
                    return Properties.Resources.Yellow_Check_Mark_16_n_p;
            }

            return Properties.Resources.Help_16_n_p;
        }

        /// <summary>
        /// Removes the parenthesised part ending in ".dsb", in any case, from the description. The
        /// match is greedy, from the first "(" to the last ".dsb)": "a (b) c (d.dsb)" gives "a",
        /// and "Run (x.dsb)" gives "Run".
        /// </summary>
        public String GetDescription(JobDetails job)
        {
            var re = new Regex(@"\(.+\.dsb\)", RegexOptions.IgnoreCase);
            var result = re.Replace(job.Description, "");
            return result.Trim();
        }

        /// <summary>
        /// Returns the text inside that same match, or "" when there is none: "Run (x.dsb)" gives
        /// "x.dsb", and "a (b) c (d.dsb)" gives "b) c (d.dsb".
        /// </summary>
        public String GetDsbFileName(JobDetails job)
        {
            var re = new Regex(@"\((.+\.dsb)\)", RegexOptions.IgnoreCase);
            var m = re.Match(job.Description);
            if (!m.Success)
            {
                return "";
            }
            return m.Groups[1].Value;
        }

        /// <summary>
        /// Virtual-mode source of every cell. It runs on the UI thread under the _jobs lock, so it
        /// never reads the list while the timer thread holds that lock to edit it. Rows at or past
        /// the end of _jobs get null.
        /// </summary>
        private void ViewerGrid_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            lock (_jobs)
            {

                if (e.RowIndex < _jobs.Count)
                {
                    String name = ViewerGrid.Columns[e.ColumnIndex].Name, toolTip = "";
                    switch (name)
                    {
                        case "Selected":
                            e.Value = _jobs[e.RowIndex].Selected;
                            break;

                        case "Name":
                            e.Value = GetJobNameIcon(_jobs[e.RowIndex], out toolTip);
                            // The tooltip is set on the cell while its value is fetched, so it
                            // follows whichever job is in that row now.
                            ViewerGrid.Rows[e.RowIndex].Cells[e.ColumnIndex].ToolTipText = toolTip;
                            break;

                        case "Status":
                            e.Value = GetStatusIcon(_jobs[e.RowIndex], out toolTip);
                            ViewerGrid.Rows[e.RowIndex].Cells[e.ColumnIndex].ToolTipText = toolTip;
                            break;

                        case "Description":
                            e.Value = GetDescription(_jobs[e.RowIndex]);
                            break;

                        case "File":
                            e.Value = GetDsbFileName(_jobs[e.RowIndex]);
                            break;

                        case "Message":
                            e.Value = _jobs[e.RowIndex].Message;
                            break;

                        case "Application Message":
                            e.Value = _jobs[e.RowIndex].ApplicationMessage;
                            break;

                        case "Started":
                            e.Value = _jobs[e.RowIndex].Started;
                            break;

                        case "Duration":
                            e.Value = _jobs[e.RowIndex].Duration;
                            break;

                        case "Server":
                            // Shows the first field of the job's server entry.
                            e.Value = _serverDetails[_jobs[e.RowIndex].Server][0];
                            break;

                        default:
                            e.Value = "(None)";
                            break;
                    }
                }
                else
                {
                    e.Value = null;
                }
            }
        }

        /// <summary>
        /// Receives committed tick edits. The cast to bool holds because the tick column is the
        /// only column that is not read-only.
        /// </summary>
        private void ViewerGrid_CellValuePushed(object sender, DataGridViewCellValueEventArgs e)
        {
            int index;
            lock (this._jobs)
            {
                index = e.RowIndex;
                if (index > -1)
                {
                    // The tick count is kept in step here; GetSelectedJobs returns nothing while
                    // it is 0.
                    // Mono also pushes a tick that did not change when the current cell moves, so
                    // only a change is counted.
                    if (this._jobs[index].Selected != (bool)e.Value)
                    {
                        this._jobs[index].Selected = (bool)e.Value;
                        if (this._jobs[index].Selected)
                        {
                            this._selectedJobs++;
                        }
                        else
                        {
                            this._selectedJobs--;
                        }
                    }
                }
                // Changed is raised for every push, whether or not the tick changed.
                this.RaiseChanged();
            }
        }

        /// <summary>
        /// Commits a tick as soon as it is clicked, so CellValuePushed runs without the user having
        /// to leave the cell.
        /// </summary>
        private void ViewerGrid_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            ViewerGrid.CommitEdit(DataGridViewDataErrorContexts.Commit);
        }

        private void ViewerGrid_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            // Mono raises no CurrentCellDirtyStateChanged for a check box click, so the click is
            // committed here as well, ending the edit so that no stale tick is pushed later.
            ViewerGrid.EndEdit();
        }

        /// <summary>
        /// Only the header of the tick column, index 0, toggles all ticks; clicks on other headers
        /// are ignored here.
        /// </summary>
        private void ViewerGrid_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.ColumnIndex != 0)
            {
                return;
            }
            this._allRowsTicked = !this._allRowsTicked;
            this.SetSelection(this._allRowsTicked);
        }
    }
}
