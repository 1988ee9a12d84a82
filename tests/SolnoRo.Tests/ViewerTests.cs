/*
 * Exercises the job Viewer and the SimulationManager form against job servers that are folders
 * under a temporary root. Each test creates a server with two jobs and lists it through a
 * JobServers file. It then checks the listing, deletion, or recovery after a failed launch of the
 * results viewer. The static constructor points DBJOBSERVER_FOLDER at that root and creates the
 * application files the Viewer reads before any test runs. WaitFor polls the Viewer's state,
 * processing Windows Forms messages between polls.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using DBJobProcessor;
using DBUtil;
using SolnoRo;
using Xunit;

namespace SolnoRo.Tests
{
    /// <summary>
    /// Drives the Viewer over the DBJobClientLib stand-in (servers are folders under
    /// DBJOBSERVER_FOLDER), listed in a JobServers file of its own.
    /// </summary>
    public class ViewerTests
    {
        /// <summary>
        /// A new GUID each time the class is loaded keeps servers and jobs from earlier runs out of
        /// the listing; each server folder inside it is named after the server and port.
        /// </summary>
        private static readonly string Root = Path.Combine(Path.GetTempPath(), "SolnoRoTests_" + Guid.NewGuid().ToString("N"));

        static ViewerTests()
        {
            Environment.SetEnvironmentVariable("DBJOBSERVER_FOLDER", Root);
            // The plainest working machine registration and text files, where none exist.
            Directory.CreateDirectory(Util.CommonApplicationPath);
            var machReg = Path.Combine(Util.CommonApplicationPath, "MachReg2.dat");
            // Existing files are left as they are, so a registration or text file already on the
            // machine is never overwritten.
            if (!File.Exists(machReg))
                File.WriteAllText(machReg, "");
            var texts = Path.Combine(Util.UserApplicationPath, "Data", "LocalisedText_1.txt");
            Directory.CreateDirectory(Path.GetDirectoryName(texts));
            if (!File.Exists(texts))
                File.WriteAllText(texts, "7122\tSimulation Manager\n");
        }

        /// <summary>
        /// A server with two jobs, and a JobServers file naming it once rightly and once with a
        /// wrong password.
        /// </summary>
        private static Viewer ViewerOverServer(string server, out int[] ids)
        {
            var folder = Path.Combine(Root, server + "_8001");
            Directory.CreateDirectory(folder);
            // users.txt holds the user,password pair the server accepts; the same pair is used to
            // connect and create the jobs.
            File.WriteAllText(Path.Combine(folder, "users.txt"), "simuser,secret\n");
            Connection connection = new ConnectionImpl();
            connection.Connect(server, "8001", "simuser", "secret");
            // Two jobs are created and only the first is started, so the listing shows one READY
            // and one CREATED job.
            ids = new[] { connection.CreateJob("EnergyPlus", "Example", "Office (Office.dsb)"), connection.CreateJob("JEPlus", "Example", "Tower (Tower.dsb)") };
            connection.StartJob(ids[0]);

            var jobServers = Path.Combine(Root, server + "_JobServers.txt");
            // The second line names the same server with a wrong password, which gives
            // ServerDetails a second row whose status column (index 4) the listing test expects to
            // read XX.
            File.WriteAllText(jobServers, server + ",8001,simuser,secret\r\n" + server + ",8001,simuser,wrong\r\n");
            var viewer = new Viewer { JobServerFile = jobServers };
            viewer.ViewJobs(ViewType.All, "");
            return viewer;
        }

        private static void WaitFor(Func<bool> condition)
        {
            var watch = Stopwatch.StartNew();
            // Gives up silently after 60 s, so a condition never met shows up as a failed
            // assertion after the call.
            while (!condition() && watch.ElapsedMilliseconds < 60000)
            {
                System.Windows.Forms.Application.DoEvents();
                Thread.Sleep(100);
            }
        }

        [Fact]
        public void JobsOfReachableServersAreListedAndARefusedServerIsMarked()
        {
            int[] ids;
            using (var viewer = ViewerOverServer("listing", out ids))
            {
                WaitFor(() => viewer.JobStatus(1) != null);

                Assert.Equal("OK", viewer.ServerDetails[0][4]);
                Assert.Equal("XX", viewer.ServerDetails[1][4]);
                // Only two jobs exist, so a third row has no status.
                Assert.Null(viewer.JobStatus(2));
                // Same created time and server: the higher id (as text) comes first.
                Assert.Equal("CREATED", viewer.JobStatus(0));
                Assert.Equal("READY", viewer.JobStatus(1));
            }
        }

        [Fact]
        public void TickedJobsAreDeletedOnTheServerAtTheNextRefresh()
        {
            int[] ids;
            using (var viewer = ViewerOverServer("deleting", out ids))
            {
                WaitFor(() => viewer.JobStatus(1) != null);
                viewer.SetSelection(true);
                viewer.DeleteSelected();
                // Waits for the listing to empty, then checks that the job folders under jobs/<id>
                // were removed on the server too.
                WaitFor(() => viewer.JobStatus(0) == null);

                Assert.Null(viewer.JobStatus(0));
                Assert.False(Directory.Exists(Path.Combine(Root, "deleting_8001", "jobs", ids[0].ToString())));
                Assert.False(Directory.Exists(Path.Combine(Root, "deleting_8001", "jobs", ids[1].ToString())));
            }
        }

        [Fact]
        public void ResultsViewerFailingOnAnUnreachableServerLeavesTheManagerUsable()
        {
            // The results viewer registered for .eso files, in a registry of the test's own.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "registry"));
            Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(".eso").SetValue(null, "DBResults.eso");
            Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(@"DBResults.eso\shell\open\command").SetValue(null, "\"/opt/DBResults.exe\" \"%1\"");
            int[] ids;
            // Used only to create the server, its jobs and its JobServers file; the returned
            // Viewer is disposed at once.
            ViewerOverServer("unreachable", out ids).Dispose();
            using (var manager = new SimulationManager(ViewType.All, ""))
            {
                var flags = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
                // viewer1 and toolStripMenuItemExitProgram are private fields of the form, read by
                // reflection.
                var viewer = (Viewer)typeof(SimulationManager).GetField("viewer1", flags).GetValue(manager);
                var exit = (System.Windows.Forms.ToolStripMenuItem)typeof(SimulationManager).GetField("toolStripMenuItemExitProgram", flags).GetValue(manager);
                viewer.JobServerFile = Path.Combine(Root, "unreachable_JobServers.txt");
                viewer.ViewJobs(ViewType.All, "");
                WaitFor(() => viewer.JobStatus(1) != null);
                viewer.SetSelection(true);
                // The server now refuses the password, so fetching the job files fails.
                File.WriteAllText(Path.Combine(Root, "unreachable_8001", "users.txt"), "simuser,changed\n");

                var click = typeof(SimulationManager).GetMethod("toolStripButtonStartRV_Click", flags);
                // Invoking the click handler by reflection wraps the exception it throws in
                // TargetInvocationException.
                Assert.Throws<System.Reflection.TargetInvocationException>(() => click.Invoke(manager, new object[] { null, EventArgs.Empty }));
                viewer.SetSelection(false);

                // After the failure, the exit item must be enabled again and the wait cursor off.
                Assert.True(exit.Enabled);
                Assert.False(manager.UseWaitCursor);
            }
        }
    }
}
