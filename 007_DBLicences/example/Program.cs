using System;
using System.IO;
using DBLicences;
using DBUtil;

namespace DBLicencesExample
{
    /// <summary>
    /// Example host of the licences library: starts the licence checks for two modules, prints the
    /// state of each and opens the licence dialog.
    /// Usage: DBLicencesExample [activationUrl]
    /// Without an activation URL the activation server stand-in is started on 127.0.0.1.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            InstallData();

            ActivationServer.ActivationServer activationServer = null;
            string activationUrl;
            if (args.Length > 0)
                activationUrl = args[0];
            else
            {
                activationServer = new ActivationServer.ActivationServer(ActivationServer.ActivationServer.DefaultPrefix);
                activationUrl = ActivationServer.ActivationServer.DefaultPrefix + "syratix";
            }

            string[] moduleCodes = { "SKETCH", "SIMULATION" };
            Licences licences = new LicencesClass();
            licences.Init(string.Join(",", moduleCodes), "Sketch,Simulation", "4.2", activationUrl);

            Console.WriteLine("Host id: " + licences.HostId);
            Console.WriteLine("Status: " + licences.Status + " " + licences.StatusText);
            foreach (string moduleCode in moduleCodes)
            {
                ModuleLicence licence = licences[moduleCode];
                Console.WriteLine(moduleCode + ": " + (licence.Licensed ? "licensed, " + licence.LicenceType + ", expires " + licence.ExpiryDate : "not licensed, " + licence.Message));
            }

            licences.ShowLicenceDialog();
            if (activationServer != null)
                activationServer.Dispose();
        }

        /// <summary>
        /// Adds the texts shipped beside the program to the file the library reads them from, and an empty
        /// machine registration (no registered values, language 1) where none exists.
        /// </summary>
        static void InstallData()
        {
            string dataFolder = Path.Combine(Util.UserApplicationPath, "Data");
            string textFile = Path.Combine(dataFolder, "LocalisedText_1.txt");
            Directory.CreateDirectory(dataFolder);
            // Other programs of the product share this file: only the texts it lacks are added.
            string existing = File.Exists(textFile) ? File.ReadAllText(textFile) : "";
            using (StreamWriter writer = File.AppendText(textFile))
            {
                if (existing != "" && !existing.EndsWith("\n"))
                    writer.WriteLine();
                foreach (string line in File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "LocalisedText_1.txt")))
                    if (!System.Text.RegularExpressions.Regex.IsMatch(existing, "(^|\n)" + line.Split('\t')[0] + "\t"))
                        writer.WriteLine(line);
            }

            string registration = Path.Combine(Util.CommonApplicationPath, "MachReg2.dat");
            Directory.CreateDirectory(Util.CommonApplicationPath);
            if (!File.Exists(registration))
                File.WriteAllText(registration, "");
        }
    }
}
