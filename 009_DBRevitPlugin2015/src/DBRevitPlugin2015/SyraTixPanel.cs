/*
 * Sets up the plugin when Revit starts. It adds a ribbon panel with one Export button that runs
 * ExportCmd from this same assembly, then loads the button's icon from the install folder.
 * GetDBProgramFolder finds that folder through the registry, and ExportCmd calls it as well. If
 * the icon cannot be loaded, a message box is shown and startup reports failure, although the
 * panel and button already exist by then.
 */
using System;
using System.IO;
using System.Windows.Media.Imaging;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using System.Windows.Forms;
using System.Reflection;
using Microsoft.Win32;
using DBRevitPluginWizard;
using Autodesk.Revit.ApplicationServices;

namespace DBRevitPlugin2015
{
    [Transaction(TransactionMode.Automatic)]
    [Regeneration(RegenerationOption.Manual)]
    public class SyraTixPanel : IExternalApplication
    {
        #region IExternalApplication Members

        public Result OnStartup(UIControlledApplication application)
        {
            #region Create Ribbon Panel and buttons

            RibbonPanel panel = application.CreateRibbonPanel("SyraTix");
            // The button names this assembly's file and the full type name
            // "DBRevitPlugin2015.ExportCmd", so that string must match the command class exactly.
            string path = System.Reflection.Assembly.GetExecutingAssembly().Location;

            PushButtonData cmdBtn = new PushButtonData("exportToDB", "Export", path, "DBRevitPlugin2015.ExportCmd");
            PushButton btnPushButton = panel.AddItem(cmdBtn) as PushButton;
            btnPushButton.ToolTip = "Export REVIT data to SyraTix";

            #endregion // Create Ribbon Panel and buttons


            try
            {
                var dbFolder = GetDBProgramFolder();
                // A backslash is added before "Pictures", so the registry path is expected to have
                // no trailing separator.
                var iconFile = dbFolder + @"\Pictures\DBRevit.PNG";
                if (!File.Exists(iconFile))
                {
                    throw new Exception("couldn't locate button image file '" + iconFile + "'");
                }

                btnPushButton.LargeImage = new BitmapImage(new Uri(iconFile, UriKind.Absolute));
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show("DBRevitPlugin failed: " + ex.Message);
                return Result.Failed;
            }
            return Result.Succeeded;
        }

        #endregion

        #region OnShutdown
        /// <summary>
        /// Nothing is held between startup and shutdown, so there is nothing to release.
        /// </summary>
        public Result OnShutdown(UIControlledApplication application)
        {
            return Result.Succeeded;
        }
        #endregion // OnShutdown

        /// <summary>
        /// Locate the install folder for DB
        /// </summary>
        /// <returns>The full path to the folder</returns>
        public static String GetDBProgramFolder()
        {
            // find DB install location
            var dbFolderKey = @"Software\SyraTix\Init";
            // The native key is tried first; if it is absent, the Wow6432Node path is tried, where
            // 32-bit installs appear on 64-bit Windows.
            var k = Registry.LocalMachine.OpenSubKey(dbFolderKey);
            if (k == null)
            {
                dbFolderKey = @"Software\Wow6432Node\SyraTix\Init";
                k = Registry.LocalMachine.OpenSubKey(dbFolderKey); // 64 bit windows 
            }
            if (k == null)
                throw new Exception("Failed to locate SyraTix install folder - SyraTix has not been installed or installation is corrupt");

            // If the key exists but has no "Path" value, GetValue returns null and this method
            // returns null.
            var dbPath = (string)k.GetValue("Path");
            return dbPath;
        }
    }

}
