/*
 * Runs a calculation from the command line. An optional leading mode word is stripped, and the
 * remaining arguments are parsed into three options: the project XML path, whether to write data,
 * and an output folder. A RT_Data_Projet is loaded from the XML, then a facade runs it and
 * forwards its status messages to the console. Exceptions are caught; in either mode the message
 * is printed and an exit code returned.
 */
namespace RE2020_Console
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Reflection;
    using RE2020;
    using RE2020_Console.CommandLine.Utility;
    internal class Program
    {
        /// <summary>
        /// Set only from the first argument; these flags change nothing but the error handling in
        /// the catch block.
        /// </summary>
        private static bool maestroMode;
        private static bool rslabMode;

        public static int Main(string[] args)
        {
            Console.Title = "RT Console";

            Console.BackgroundColor = ConsoleColor.Black;
            Console.ForegroundColor = ConsoleColor.DarkGreen;

            if (args.Length > 0)
            {
                // Lower-casing makes the match case-insensitive, so "MaestroMode" also counts;
                // only args[0] is checked.
                if (args[0].ToLower() == "maestromode") { maestroMode = true; }
                if (args[0].ToLower() == "rslabmode") { rslabMode = true; }
                if (maestroMode || rslabMode)
                {
                    // Dropping the mode word means a lone "rslabmode" leaves args empty, so the
                    // usage and default-parameters branch below is taken.
                    List<string> aArgsList = new List<string>();
                    for (int n = 1; n < args.Length; n++) { aArgsList.Add(args[n]); }
                    args = aArgsList.ToArray();
                }
            }

            // The working directory becomes the assembly's folder, so the relative default
            // "projet.xml" and the Path.GetFullPath calls below resolve against it.
            Environment.CurrentDirectory = Path.GetDirectoryName(Assembly.GetAssembly(typeof(Program)).Location);
            try
            {
                var lXMLProjectPath = @"projet.xml";
                bool lIsWriteData = true;
                string lOutputFolder = Path.GetDirectoryName(Assembly.GetAssembly(typeof(Program)).Location);

                // caught all input arguments
                Arguments lInputs = new Arguments(args);
                if (args.Length == 0)
                {
                    Console.WriteLine("How to use :");
                    Console.WriteLine(@"RTConsole.exe -project ""projet.xml"" -writeData ""true"" -outputFolder ""resultats"" :");
                    Console.WriteLine("Running with default parmeters");
                    Console.WriteLine("ProjectPath : projet.xml");
                    Console.WriteLine("writeData : false");
                }
                else
                {
                    Console.WriteLine("Running with parmeters :" + "\n");
                    // The Arguments indexer returns null for an option that was not given;
                    // StringDictionary keys are case-insensitive, so "-Project" and "/project"
                    // both match.
                    if (lInputs["project"] != null)
                    {
                        Console.WriteLine("project path : " + lInputs["project"]);
                        lXMLProjectPath = lInputs["project"];
                    }
                    else
                    {
                        Console.WriteLine("project not defined !");
                    }

                    if (lInputs["writeData"] != null)
                    {
                        Console.WriteLine("writeData : " + lInputs["writeData"]);
                        // TryParse sets the flag to false when the text is not a boolean, e.g.
                        // "yes" gives false, while "True" or "true" gives true.
                        bool.TryParse(lInputs["writeData"], out lIsWriteData);
                    }
                    else
                    {
                        Console.WriteLine("writeData not defined : false will be used !");
                    }

                    // The outputFolder option is read only when data is written; otherwise the
                    // folder stays the assembly folder set above.
                    if (lIsWriteData)
                    {
                        if (lInputs["outputFolder"] != null)
                        {
                            Console.WriteLine("outputFolder : " + lInputs["outputFolder"]);
                            lOutputFolder = lInputs["outputFolder"];
                        }
                        else
                        {
                            Console.WriteLine("outputFolder not defined !");
                            // Because of the directory change at startup, this is the same folder
                            // that lOutputFolder started with.
                            lOutputFolder = Directory.GetCurrentDirectory();
                            Console.WriteLine("Inputs will be stored in current directory : " + lOutputFolder);
                        }
                    }
                }

                Console.WriteLine("Input file : " + Path.GetFullPath(lXMLProjectPath) + "\n");
                Console.WriteLine("Output folder : " + Path.GetFullPath(lOutputFolder) + "\n");
                Console.WriteLine("Write XML input & output : " + lIsWriteData.ToString() + "\n");


                // Creating the REE project facade
                Console.WriteLine("Creating the RT project");
                RT_Facade lRT_Facade = new RT_Facade("Extensions");
                lRT_Facade.OutputPath = lOutputFolder;

                // Create the REE study
                RT_Data_Projet lProjet = new RT_Data_Projet();

                Console.WriteLine("Feeding the RT project with the following XML : " + lXMLProjectPath);
                Console.WriteLine("Loading " + lXMLProjectPath);
                // A missing or malformed project file throws here and goes to the catch block
                // before any calculation starts.
                lProjet.Load_From_XMLFile(lXMLProjectPath);

                Console.WriteLine("Starting the RT calculation");
                RT_Facade lRT_Facade_Run = new RT_Facade("Extensions");
                lRT_Facade_Run.OutputPath = lOutputFolder;
                lRT_Facade_Run.Is_AutoWriting_XMLFile = lIsWriteData;
                // The handler is attached before Run_From_Project, so status messages raised
                // during the run are printed.
                lRT_Facade_Run.ReceiveStatusMessage += Write_RE2020_Status;
                lRT_Facade_Run.Run_From_Project(lProjet);
                Console.WriteLine("Calculation done !");
                lProjet = null;
                return 0;
            }
            catch (Exception ex)
            {
                // Outside both modes the exception produces no output, and the method falls
                // through to return 0.
                if (maestroMode || rslabMode) 
                { 
                    Console.WriteLine("Error : " + ex.Message);
                    if (maestroMode)
                    {
                        Console.WriteLine("\r\nPress any key to exit");
                        Console.ReadLine();
                    }
                    // The exception's HResult becomes the process exit code, so the calling tool
                    // can tell a failure from the 0 returned on success. On Unix only its low byte
                    // reaches the caller, and that byte is 0 for most .NET exceptions (0x80131500).
                    return Environment.OSVersion.Platform == PlatformID.Unix && (ex.HResult & 0xFF) == 0 ? 1 : ex.HResult;
                }
            }
            return 0;
        }

        /// <summary>
        /// Handler for ReceiveStatusMessage; the sender is ignored and each message is written on
        /// its own line.
        /// </summary>
        private static void Write_RE2020_Status(object Sender, string aMessage)
        {
            Console.WriteLine(aMessage);
        }
    }
}
