using System;
using System.Xml;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;

namespace gbXML2dsb {
    /// <summary>
    /// Controls the main commandline application.
    ///
    /// GBXML2dsb
    /// This program creates a new SyraTix sketch file by converting a gbXML
    /// file. The program has two modes:
    ///
    /// 1. If a dbXML filename is specified on the commandline then these setting
    ///    are used to control the conversion. No interactive GUI is prsented.
    /// 2. If no dbXML filename is specified then an interactive GUI is presented
    ///    to enable the specification of all options.
    ///
    /// Usage:
    /// gBXML2dsb gbXML-File [-remove] dbXML-Setting-File [dsb_Mapping_File]
    ///
    /// </summary>
    internal static class Program {
        /// <summary>
        /// Contains the command line arguments that specify how the gbXML->Sketch(dsb file)
        /// conversion is carried out.
        /// </summary>
        private static Dictionary<string, string> _settings;

        /// <summary>
        /// Gets the form that is used for the application's interactive GUI.
        /// </summary>
        ///  <value>An interactive windows form.</value>
        public static GbXML2DsbForm Form {
            get { return _form; }
        }

        private static GbXML2DsbForm _form;

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        /// <returns>An integer value that is set to zero if the program completes
        /// without errors or one when there is an error.</returns>
        [STAThread]
        private static int Main(string[] args) {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            // Stays -1 when "-remove" is absent; any other value means the option was found and is
            // passed to the form as a flag.
            int removeOptionIndex = -1;
            string gbXMLFile = "";
            // No arguments - just display the front-end
            if (args.Length > 0) {
                // order of gbxml file
                // args[0]   -   gbxml input file
                // args[1]   -   dbxml settings file
                // args[2]   -   dsb mappings file (optional)

                gbXMLFile = args[0];
                // With a single argument no settings file is given, so the form opens with just
                // the gbXML file.
                string settingsFile = args.Length > 1 ? args[1] : "";
                // "-remove" is searched for with three or more arguments.
                if (args.Length > 2) {
                    removeOptionIndex = RemoveOption(args, "-remove");
                    if (removeOptionIndex != -1) {
                        // we also might have remove option here
                        gbXMLFile = args[removeOptionIndex == 0 ? 1 : 0];
                        settingsFile = args[removeOptionIndex <= 1 ? 2 : 1];
                    }
                }
                // no gbxml file name
                if (!File.Exists(gbXMLFile)) {
                    // The message quotes args[0] even when "-remove" moved the gbXML file to
                    // args[1].
                    GbXML2DsbForm.Failed("Can't find gbXML file '" + args[0] + "'");
                    return 1;
                }
                // Specified dbxml settings file exists
                if (File.Exists(settingsFile)) {
                    ReadDBSettings(settingsFile);

                    // Load gbXML generator parameters
                    Properties.Settings.Default.AdjacencySeparationTolerance = _settings["AdjacencySeparationTolerance"];
                    Properties.Settings.Default.AdjacencyAngularTolerance = _settings["AdjacencyAngularTolerance"];
                    // Booleans match only the exact text "True"; "true" or "1" read as false.
                    Properties.Settings.Default.CreateStoreyBlocks = _settings["CreateStoreyBlocks"].Equals("True");
                    Properties.Settings.Default.GbXMLThermalProperties = _settings["GbXMLThermalProperties"].Equals("True");
                    Properties.Settings.Default.AllowOpenManifoldBlocks = _settings["AllowOpenManifoldBlocks"].Equals("True");
                    Properties.Settings.Default.ImportAsBuildingBlocks = _settings["ImportAsBuildingBlocks"].Equals("True");
                    Properties.Settings.Default.ImportShadeSurfaces = _settings["ImportShadeSurfaces"].Equals("True");
                    Properties.Settings.Default.MergeCoplanarSurfaces = _settings["MergeCoplanarSurfaces"].Equals("True");
                } else if (settingsFile != "") {
                    GbXML2DsbForm.Failed("Can't find dbXML file '" + settingsFile + "'");
                    return 1;
                }
            }
            try {
                // An empty gbXMLFile means no file was given, and the form opens in interactive
                // mode.
                _form = new GbXML2DsbForm(gbXMLFile, false, removeOptionIndex != -1);
                Application.Run(_form);
            } catch (Exception ex) {
                GbXML2DsbForm.Failed(ex.Message);
                return 1;
            }
            return 0;
        }

        /// <summary>
        /// Reads the command line arguments. These arguments replace any command line
        /// settings a user has entered interactively within the application's GUI.
        /// </summary>
        private static void ReadDBSettings(string dbXMLFile) {
            _settings = new Dictionary<string, string>();

            // Load the DBXML file contents
            XmlDocument settingsXML = new XmlDocument();
            settingsXML.Load(dbXMLFile);

            // Extract the settings items ("/*" meaning all items)
            XmlNodeList settingsXMLChildrenNodes = settingsXML.SelectNodes("/Settings/*");
            if (settingsXMLChildrenNodes != null) {
                foreach (XmlNode settingsItem in settingsXMLChildrenNodes) {
                    // Only direct children of the Settings root are read; a repeated element name
                    // keeps its last value.
                    _settings[settingsItem.Name] = settingsItem.InnerText;
                }
            }

        }

        /// <summary>
        /// Returns the first index of an exact, case-sensitive match, or -1 if none.
        /// </summary>
        private static int RemoveOption(string[] args, string option) {
            for (int i = 0; i < args.Length; i++) {
                if (args[i] == option) {
                    return i;
                }
            }
            return -1;
        }
    }
}
