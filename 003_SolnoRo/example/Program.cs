using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;

using DBJobClientLib;
using DBJobProcessor;
using DBUtil;
using SolnoRo;

namespace SimulationManagerExample
{
    /// <summary>
    /// Example start of the simulation manager: sets up two job servers of the DBJobClientLib
    /// stand-in on this machine with a few jobs, writes JobServers.txt (two good lines, one with a
    /// wrong port, one with a wrong password) and shows SimulationManager listing all jobs.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main()
        {
            PrepareUserFiles();

            // Each stand-in server is a folder holding its accounts, as its administrator set it up.
            foreach (var server in new[] { "localhost_8001", "127.0.0.1_8002" })
            {
                var folder = Path.Combine(DBJobProcessorClass.RootFolder, server);
                if (Directory.Exists(folder))
                    Directory.Delete(folder, true);
                Directory.CreateDirectory(folder);
                File.WriteAllText(Path.Combine(folder, "users.txt"), "simuser,secret\n");
            }

            var jobServerFolder = Path.Combine(Util.UserApplicationPath, "JobServer");
            Directory.CreateDirectory(jobServerFolder);
            File.WriteAllLines(Path.Combine(jobServerFolder, "JobServers.txt"), new[]
            {
                "localhost,8001,simuser,secret",
                "127.0.0.1,8002,simuser,secret",
                "localhost,8003,simuser,secret",
                "127.0.0.1,8002,simuser,wrong"
            });

            Connection first = new ConnectionImpl();
            first.Connect("localhost", "8001", "simuser", "secret");
            var office = Submit(first, "EnergyPlus", "Office block (Office.dsb)");
            Report("localhost_8001", office, "FINISHED", "Simulation complete", "", -50, -12);
            first.PutFile(office, "Office.eso", Result("Office.eso", "Program Version,EnergyPlus\n1,5,Environment Title[]\nEnd of Data Dictionary\nEnd of Data\n"));
            first.PutFile(office, "Office.htm", Result("Office.htm", "<html><body>Office block: annual results</body></html>\n"));
            var school = Submit(first, "EnergyPlus", "School (School.dsb)");
            Report("localhost_8001", school, "STARTED", "Running on node 2", "", -5, 0);
            first.CreateJob("JEPlus", "Example", "Parametric study (Tower.dsb)");
            first.Disconnect();

            Connection second = new ConnectionImpl();
            second.Connect("127.0.0.1", "8002", "simuser", "secret");
            var warehouse = Submit(second, "EnergyPlus", "Warehouse (Warehouse.dsb)");
            Report("127.0.0.1_8002", warehouse, "FAILED", "EnergyPlus terminated", "1 severe error", -40, -38);
            var hospital = Submit(second, "EnergyPlus", "Hospital (Hospital.dsb)");
            Report("127.0.0.1_8002", hospital, "FINISHED", "Simulation complete", "3 warnings", -30, -2);
            second.PutFile(hospital, "Hospital.eso", Result("Hospital.eso", "Program Version,EnergyPlus\n1,5,Environment Title[]\nEnd of Data Dictionary\nEnd of Data\n"));
            Submit(second, "EnergyPlus", "Library (Library.dsb)");
            second.Disconnect();

            Application.Run(new SimulationManager(ViewType.All, ""));
        }

        /// <summary>
        /// The user's texts and machine registration file that the manager reads: the example's
        /// texts are added to LocalisedText_1.txt where their ids are missing; an empty MachReg2.dat
        /// (no registration values, so language 1) is written only when none exists; the results
        /// viewer is registered for .eso files.
        /// </summary>
        static void PrepareUserFiles()
        {
            var textFile = Path.Combine(Util.UserApplicationPath, "Data", "LocalisedText_1.txt");
            Directory.CreateDirectory(Path.GetDirectoryName(textFile));
            var ids = File.Exists(textFile) ? File.ReadAllLines(textFile).Select(l => l.Split('\t')[0]).ToList() : new List<string>();
            File.AppendAllLines(textFile, File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "LocalisedText_1.txt"))
                .Where(l => !ids.Contains(l.Split('\t')[0])));

            var registration = Path.Combine(Util.CommonApplicationPath, "MachReg2.dat");
            if (!File.Exists(registration))
            {
                Directory.CreateDirectory(Util.CommonApplicationPath);
                File.WriteAllText(registration, "");
            }

            // The results viewer stand-in beside this program opens .eso files, unless one is registered.
            var viewer = SimulationManager.TryGetRegisteredApplication(".eso");
            try
            {
                if (viewer == null || !File.Exists(viewer))
                {
                    Registry.ClassesRoot.CreateSubKey(".eso").SetValue(null, "DBResults.eso");
                    Registry.ClassesRoot.CreateSubKey(@"DBResults.eso\shell\open\command").SetValue(null,
                        "\"" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DBResults.exe") + "\" \"%1\"");
                }
            }
            catch (Exception e)
            {
                // Mono keeps HKEY_CLASSES_ROOT under /etc/mono/registry, which only root may write.
                Console.Error.WriteLine("The results viewer could not be registered for .eso files: " + e.Message);
            }
        }

        /// <summary>
        /// Creates a job with its input and a parameter, then queues it.
        /// </summary>
        static int Submit(Connection connection, string name, string description)
        {
            var id = connection.CreateJob(name, "Example", description);
            connection.SetParameter(id, "RunPeriod", "Annual");
            connection.PutFile(id, "in.idf", Result("in.idf", "Version,8.9;\n"));
            connection.StartJob(id);
            return id;
        }

        /// <summary>
        /// What the machine running a job reports back to the stand-in server: its status, messages
        /// and start and finish times (minutes from now; 0 leaves the finish time empty).
        /// </summary>
        static void Report(string server, int id, string status, string message, string applicationMessage, int started, int finished)
        {
            var file = Path.Combine(DBJobProcessorClass.RootFolder, server, "jobs", id.ToString(), "job.txt");
            var values = File.ReadAllLines(file).ToDictionary(l => l.Substring(0, l.IndexOf('=')), l => l.Substring(l.IndexOf('=') + 1));
            values["STATUS"] = status;
            values["MESSAGE"] = message;
            values["APPLICATIONMESSAGE"] = applicationMessage;
            values["STARTED"] = DateTime.Now.AddMinutes(started).ToString("yyyy-MM-dd HH:mm:ss");
            values["FINISHED"] = finished == 0 ? "" : DateTime.Now.AddMinutes(finished).ToString("yyyy-MM-dd HH:mm:ss");
            File.WriteAllLines(file, values.Select(v => v.Key + "=" + v.Value));
        }

        static string Result(string name, string text)
        {
            var path = Path.Combine(Path.GetTempPath(), name);
            File.WriteAllText(path, text);
            return path;
        }
    }
}
