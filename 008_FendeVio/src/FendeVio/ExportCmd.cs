/*
 * Exports the active Revit project to a gbXML file in the temp folder, then starts an external
 * converter on it. First it shows a wizard that collects the conversion settings. Once the export
 * succeeds, it writes those settings to a second XML file beside the gbXML file. It then starts
 * the converter with both paths. The order matters because the converter is started only after
 * both files have been written. Any failure along the way comes back to Revit as a Failed result
 * with a message.
 */
using System;
using System.Diagnostics;
using System.IO;

using Autodesk.Revit;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

using System.Xml;

using System.Windows.Forms;

namespace FendeVio
{
    [Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Automatic)]
    [Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Automatic)]
    public class ExportCmd : IExternalCommand
    {

        //------------------------------------------------------------------------
        //
        // entry to command
        //
        //------------------------------------------------------------------------
        public Result Execute(
           ExternalCommandData commandData,
           ref string message,
           Autodesk.Revit.DB.ElementSet elements)
        {
            // Exceptions from the dialog, the export, the XML save, the registry lookup or the
            // process start all end in the catch below.
            try
            {
                Document document = commandData.Application.ActiveUIDocument.Document;
                if( null == document )
                {
                    message = "Active view is null.";
                    return Result.Failed;
                }
                // Family documents are turned away before any dialog is shown or any file is
                // written.
                if (document.IsFamilyDocument)
                {
                    message = "Family documents can not be exported to SyraTix.";
                    return Result.Failed;
                }
                // A title such as "Tower.rvt" gives the base "Tower", so the files are
                // Tower_GBXMLExport.xml and Tower_DBXMLExport.xml. GetTempPath ends with a
                // separator, so plain concatenation forms a full path.
                string FileName = Path.GetFileNameWithoutExtension(document.Title);
                string RevitFileName = FileName + "_GBXMLExport.xml"; // generate file name
                string RevitPath = Path.GetTempPath() + RevitFileName;
                string DBFileName = FileName + "_DBXMLExport.xml"; // generate file name
                string DBPath = Path.GetTempPath() + DBFileName;

                // show setup dialog first
                DBRevitPluginWizard.WizardDialog dlg = new DBRevitPluginWizard.WizardDialog(RevitPath);
                // The dialog is given the gbXML path before that file exists. If the wizard does
                // not succeed, the command stops here without exporting.
                dlg.ShowDialog();
                if (!dlg.WizardSuccess)
                    return Result.Failed;

                String str = document.Application.VersionNumber;

                // The folder and file name given here add up to RevitPath, which is the path the
                // dialog and the converter were given.
                bool ok = document.Export(Path.GetTempPath(), RevitFileName, new GBXMLExportOptions());

                if (!ok)
                {
                    message = "Active document export failed.";
                    return Result.Failed;
                }

                // write dialog options to file
                XmlDocument doc = new XmlDocument();

                // A Settings root holds one child element per wizard option. The tolerances are
                // stored as the text the dialog gives, and the other options are stored through
                // ToString.
                XmlNode root = doc.CreateElement("Settings");
                doc.AppendChild(root);

                XmlNode node = doc.CreateElement("AdjacencySeparationTolerance");
                node.InnerText = dlg.AdjacencySeparationTolerance;
                root.AppendChild(node);

                node = doc.CreateElement("AdjacencyAngularTolerance");
                node.InnerText = dlg.AdjacencyAngularTolerance;
                root.AppendChild(node);

                node = doc.CreateElement("CreateStoreyBlocks");
                node.InnerText = dlg.CreateStoreyBlocks.ToString();
                root.AppendChild(node);

                node = doc.CreateElement("GbXMLThermalProperties");
                node.InnerText = dlg.GbXMLThermalProperties.ToString();
                root.AppendChild(node);

                node = doc.CreateElement("AllowOpenManifoldBlocks");
                node.InnerText = dlg.AllowOpenManifoldBlocks.ToString();
                root.AppendChild(node);

                node = doc.CreateElement("ImportAsBuildingBlocks");
                node.InnerText = dlg.ImportAsBuildingBlocks.ToString();
                root.AppendChild(node);

                node = doc.CreateElement("ImportShadeSurfaces");
                node.InnerText = dlg.ImportShadeSurfaces.ToString();
                root.AppendChild(node);

                node = doc.CreateElement("MergeCoplanarSurfaces");
                node.InnerText = dlg.MergeCoplanarSurfaces.ToString();
                root.AppendChild(node);

                // Existing content at DBPath is replaced. The converter reads this file as its
                // second argument.
                doc.Save(DBPath);

                // launch gbxml2db tool
                String DBConverter = Path.Combine(SyraTixPanel.GetDBProgramFolder(), "Lib", "gbXML2dsb.exe");
                // Each path is quoted so that spaces in the title or the temp folder keep it a
                // single argument. Process.Start returns once the process is launched, so
                // Succeeded is reported without waiting for the conversion.
                Process.Start(DBConverter, "\"" + RevitPath + "\" \"" + DBPath + "\"");
            }
            catch (Exception Ex)
            {
                // The full exception text, including the stack trace, becomes the message Revit
                // shows.
                message = Ex.ToString();
                return Result.Failed;
            }
            return Result.Succeeded;
        }
    }
}
