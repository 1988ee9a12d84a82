/*
 * At Revit startup, adds a SyraTix ribbon panel with one Export button that runs ExportCmd from
 * this assembly. It also finds the external program's install folder through the registry. That
 * folder supplies the button icon here and the converter path in ExportCmd. If the icon cannot be
 * located, startup reports a message box and returns Failed.
 */
using System;
using System.IO;

using Autodesk.Revit;
using Autodesk.Revit.UI;
using Autodesk.Revit.Attributes;

using System.Windows.Media.Imaging;

using System.Reflection;
using Microsoft.Win32;

namespace FendeVio
{
    [Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Automatic)]
    [Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Automatic)]
    public class SyraTixPanel : IExternalApplication
    {
        // OnStartup is called once when Revit is started.
        // This method is used to perform a number of startup actions including
        // building the user interface for the Revit application.
        public Result OnStartup(UIControlledApplication application)
        {
            // The button added next finds its command by the full class name "FendeVio.ExportCmd"
            // in this assembly's file. Renaming or moving that class means changing that string
            // too.
            RibbonPanel ribbonPanel = application.CreateRibbonPanel("SyraTix");

            //The path to the program 
            string addinProgram = Assembly.GetExecutingAssembly().Location;

            // Add a PushButton that runs the export command
            PushButton buttonExport = (PushButton)ribbonPanel.AddItem(
                new PushButtonData("exportToDB", "Export", addinProgram, "FendeVio.ExportCmd"));
            buttonExport.ToolTip = "Export REVIT data to SyraTix";

            // set button image
            try
            {
                // A missing registry key also throws inside this try, so that case ends in the
                // same message box and Failed result. By then the panel and button already exist,
                // but the button has no image.
                string iconDir = GetDBProgramFolder() + "\\Pictures\\DBRevit.PNG";
                if (!File.Exists(iconDir))
                    throw new Exception("couldn't locate button image file '" + iconDir + "'");
                buttonExport.LargeImage = new BitmapImage(new Uri(iconDir, UriKind.Absolute));
            }
            catch (Exception e)
            {
                System.Windows.Forms.MessageBox.Show("DBRevitPlugin failed: " + e.Message);
                return Result.Failed;
            }

            return Result.Succeeded;
        }

        /// <summary>
        /// Startup holds nothing that needs releasing.
        /// </summary>
        public Result OnShutdown(UIControlledApplication application)
        {
            return Result.Succeeded;
        }

        /// <summary>
        /// The native key is read first. Then the Wow6432Node key is tried, where 32-bit installs
        /// appear on 64-bit Windows. If neither key exists, it throws. It returns the key's "Path"
        /// value, which is null if that value is absent.
        /// </summary>
        public static string GetDBProgramFolder()
        {
            // try 64 bit
            RegistryKey key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"Software\SyraTix\Init");
            if (key == null)
            { // try 32 bit
                key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"Software\Wow6432Node\SyraTix\Init");
                if (key == null)
                {
                    throw new Exception("Failed to locate SyraTix install folder - SyraTix has not been installed or installation is corrupt");
                }
            }

            return (String)key.GetValue("Path");
        }

    }
}
