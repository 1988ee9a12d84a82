/*
 * Runs a job-server connection end to end against a server kept as folders on disk. The static
 * constructor sets DBJOBSERVER_FOLDER to a fresh temporary root before any test runs. Connected
 * creates a server folder with a users file, then logs in. Each test then drives create, queue,
 * file transfer, status and delete calls through that connection and checks the replies.
 */
using System;
using System.IO;
using DBJobProcessor;
using Xunit;

namespace DBJobProcessor.Tests
{
    /// <summary>
    /// Drives ConnectionImpl against the DBJobClientLib stand-in, whose servers are folders under
    /// DBJOBSERVER_FOLDER; each test gets its own server.
    /// </summary>
    public class ConnectionImplTests
    {
        /// <summary>
        /// The GUID suffix gives every test run its own root, so jobs or servers left by an earlier
        /// run cannot appear in this one's results.
        /// </summary>
        private static readonly string Root = Path.Combine(Path.GetTempPath(), "DBJobProcessorTests_" + Guid.NewGuid().ToString("N"));

        /// <summary>
        /// Runs once before the first test creates any instance, so the variable is in place before
        /// any ConnectionImpl exists; it is set for the whole process.
        /// </summary>
        static ConnectionImplTests()
        {
            Environment.SetEnvironmentVariable("DBJOBSERVER_FOLDER", Root);
        }

        /// <summary>
        /// The folder name is the server name plus "_8001", matching the port passed to Connect.
        /// The users file holds one user,password line for the credentials used. Calling it twice
        /// for one server rewrites the same file.
        /// </summary>
        private static Connection Connected(string server)
        {
            Directory.CreateDirectory(Path.Combine(Root, server + "_8001"));
            File.WriteAllText(Path.Combine(Root, server + "_8001", "users.txt"), "simuser,secret\n");
            Connection connection = new ConnectionImpl();
            connection.Connect(server, "8001", "simuser", "secret");
            return connection;
        }

        [Fact]
        public void JobIsCreatedQueuedAndItsFilesAndStatusComeBack()
        {
            var connection = Connected("lifecycle");
            var input = Path.Combine(Root, "in.idf");
            File.WriteAllText(input, "Version,8.9;");

            var first = connection.CreateJob("EnergyPlus", "Example", "Office (Office.dsb)");
            var second = connection.CreateJob("JEPlus", "Other", "Tower (Tower.dsb)");
            connection.SetParameter(first, "RunPeriod", "Annual");
            connection.PutFile(first, "in.idf", input);
            connection.StartJob(first);

            // GetJobs lists every job in creation order, while GetJobsByTag filters on the second
            // CreateJob argument.
            Assert.Equal(new[] { first, second }, connection.GetJobs());
            Assert.Equal(new[] { second }, connection.GetJobsByTag("Other"));
            Assert.Equal(new[] { "in.idf" }, connection.Files(first));
            var copy = Path.Combine(Root, "copy.idf");
            connection.GetFile(first, "in.idf", copy);
            Assert.Equal("Version,8.9;", File.ReadAllText(copy));

            var ids = new[] { first, second };
            // GetJobStatus fills parallel arrays in the order of ids. The first job reads READY
            // after StartJob, while the second, never started, stays CREATED.
            connection.GetJobStatus(ref ids, out var name, out var tag, out var description, out var status,
                out var message, out var applicationMessage, out var created, out var started, out var finished);
            Assert.Equal(new[] { "EnergyPlus", "JEPlus" }, name);
            Assert.Equal(new[] { "Office (Office.dsb)", "Tower (Tower.dsb)" }, description);
            Assert.Equal(new[] { "READY", "CREATED" }, status);
            connection.Disconnect();
        }

        [Fact]
        public void ReplyOtherThanOkBecomesAnExceptionCarryingTheReply()
        {
            // Called only to create the server folder and users file; the connection it returns is
            // not kept.
            Connected("refusing");
            Connection stranger = new ConnectionImpl();
            var e = Assert.Throws<DBJobProcessorException>(() => stranger.Connect("refusing", "8001", "simuser", "wrong"));
            Assert.StartsWith("ERROR", e.Message);

            var connection = Connected("refusing");
            var id = connection.CreateJob("EnergyPlus", "Example", "Office");
            // StopJob on a job that was created but never started gets a reply other than OK,
            // which comes back as the exception.
            Assert.Throws<DBJobProcessorException>(() => connection.StopJob(id));
        }

        [Fact]
        public void StatusOfIdsWithoutRecordsIsEmptyBetweenAndNullAfterTheLastRecord()
        {
            var connection = Connected("gaps");
            var first = connection.CreateJob("EnergyPlus", "Example", "One");
            var deleted = connection.CreateJob("EnergyPlus", "Example", "Two");
            var third = connection.CreateJob("EnergyPlus", "Example", "Three");
            connection.DeleteJob(deleted);

            // The deleted id lies between existing records and third + 1 lies after the last one.
            // The description array shows both kinds of gap: "" for the first and null for the
            // second.
            var ids = new[] { first, deleted, third, third + 1 };
            connection.GetJobStatus(ref ids, out var name, out var tag, out var description, out var status,
                out var message, out var applicationMessage, out var created, out var started, out var finished);

            Assert.Equal(new[] { "One", "", "Three", null }, description);
        }
    }
}
