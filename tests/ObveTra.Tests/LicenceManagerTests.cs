/*
 * Drives the licence manager against a local activation server started for each test on a free
 * loopback port. Activation, evaluation and reset requests run as tasks that report through the
 * taskComplete and taskFailed events. RunTask subscribes to both, starts the task and waits for
 * either, then returns a "complete: " or "failed: " string. The checks cover refusals, which leave
 * modules unlicensed and store no activation code. They also cover a reset, which clears licence
 * files, saved activation codes and the licence server flag.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using DBUtil;
using ObveTra;
using Xunit;

namespace ObveTra.Tests
{
    public class LicenceManagerTests : IDisposable
    {
        readonly ActivationServer.ActivationServer server_;
        readonly string url_;

        public LicenceManagerTests()
        {
            // The activation server stand-in on a free port of this machine.
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            server_ = new ActivationServer.ActivationServer("http://127.0.0.1:" + port + "/");
            // The manager is given a path under the root URL the server listens on.
            url_ = "http://127.0.0.1:" + port + "/syratix";
        }

        public void Dispose()
        {
            // xUnit creates a new instance, and so a new server, for each test; disposing it here
            // frees the port afterwards.
            server_.Dispose();
        }

        /// <summary>
        /// Starts a task and returns its outcome: "complete: text" or "failed: text"
        /// </summary>
        static string RunTask(LicenceManager manager, Action start)
        {
            // outcome is written on whichever thread raises the event and read only after WaitOne
            // returns, so the read sees the write.
            string outcome = null;
            ManualResetEvent done = new ManualResetEvent(false);
            // Both handlers are attached before start, so an event raised at once is not missed.
            manager.taskComplete += message => { outcome = "complete: " + message; done.Set(); };
            manager.taskFailed += message => { outcome = "failed: " + message; done.Set(); };
            start();
            // The 20-second limit turns a task that never reports into a failure rather than a
            // hung test.
            Assert.True(done.WaitOne(20000), "task did not end");
            return outcome;
        }

        [Fact]
        public void ActivationIsRefusedWithTheServersStatusAndComment()
        {
            using (LicenceManager manager = new LicenceManager("SKETCH,SIMULATION", "Sketch,Simulation", "4.2", url_))
            {
                UserDetails userDetails = new UserDetails("UK", "A User", "A & B Ltd", "user@example.com", "N", "N");
                string outcome = RunTask(manager, () => manager.Activate("TOKEN1", userDetails));

                // The failure text is the server's status and comment joined by ": ".
                Assert.Equal("failed: ERROR_REFUSED: Activation code 'TOKEN1' refused", outcome);
                // DoesNotMatch takes a regular expression; TOKEN1 has no special characters, so
                // this is a plain substring check on the saved codes.
                Assert.DoesNotMatch("TOKEN1", SystemSettings.Settings["ACTIVATION_CODES"]);
                Assert.False(manager["SKETCH"].Licensed);
            }
        }

        [Fact]
        public void EvaluationRequestIsRefused()
        {
            using (LicenceManager manager = new LicenceManager("SKETCH", "Sketch", "4.2", url_))
            {
                UserDetails userDetails = new UserDetails("UK", "A User", "Company", "user@example.com", "N", "Y");
                string outcome = RunTask(manager, () => manager.Evaluate(userDetails));

                Assert.Equal("failed: ERROR_REFUSED: Evaluation refused for user@example.com", outcome);
            }
        }

        [Fact]
        public void ResetRemovesLicenceFilesAndActivationCodes()
        {
            // The reset reports in localised text, which needs the machine registration and text files.
            Directory.CreateDirectory(Util.CommonApplicationPath);
            string registration = Path.Combine(Util.CommonApplicationPath, "MachReg2.dat");
            if (!File.Exists(registration)) File.WriteAllText(registration, "");
            string data = Path.Combine(Util.UserApplicationPath, "Data");
            Directory.CreateDirectory(data);
            // Files already present are kept as they are.
            if (!File.Exists(Path.Combine(data, "LocalisedText_1.txt"))) File.WriteAllText(Path.Combine(data, "LocalisedText_1.txt"), "");

            using (LicenceManager manager = new LicenceManager("SKETCH", "Sketch", "4.2", url_))
            {
                string licenceFile = Path.Combine(Util.CommonApplicationPath, "Licences", "reset_test.lic");
                File.WriteAllText(licenceFile, "");
                // A saved code and the server flag are seeded so the reset has something to clear
                // in each place.
                SystemSettings.Settings["ACTIVATION_CODES"] = "TOKEN1:SKETCH";
                manager.UseLicenceServer = true;

                string outcome = RunTask(manager, () => manager.Reset());

                Assert.StartsWith("complete: ", outcome);
                Assert.False(File.Exists(licenceFile));
                Assert.Equal("", SystemSettings.Settings["ACTIVATION_CODES"]);
                // Reset also turns the licence server flag back off.
                Assert.False(manager.UseLicenceServer);
                Assert.False(manager["SKETCH"].Licensed);
            }
        }
    }
}
