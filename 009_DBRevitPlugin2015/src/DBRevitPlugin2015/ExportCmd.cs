/*
 * Exports the active Revit project to a gbXML file in the temp folder and writes the wizard's
 * choices to a second XML file next to it. It then starts an external converter with both file
 * paths. The steps run in a fixed order: the wizard must succeed before anything is exported, and
 * the settings file is written only after the export succeeds. Any exception becomes a failed
 * result, with its text passed back to Revit.
 */
using System;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using System.Windows.Forms;
using System.Diagnostics;
using System.IO;
using Microsoft.Win32;
using DBRevitPluginWizard;
using System.Xml;

namespace DBRevitPlugin2015
{
    [Transaction(TransactionMode.Automatic)]
    [Regeneration(RegenerationOption.Manual)]
    public class ExportCmd : IExternalCommand
    {
        public Result Execute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            try
            {
                // A missing active document is reported as a failure instead of being exported.
                Autodesk.Revit.DB.Document doc = commandData.Application.ActiveUIDocument.Document;
                if (null == doc)
                {
                    message = "Active view is null.";
                    return Result.Failed;
                }

                if (doc.IsFamilyDocument)
                {
                    message = "Family documents can not be exported to SyraTix.";
                    return Result.Failed;
                }

                // create temp file names
                var srcFileName = Path.GetFileNameWithoutExtension(doc.Title);
                // Both names come from the project title without its extension, so a title of
                // "Office.rvt" gives "Office_GBXMLExport.xml" and "Office_DBXMLExport.xml".
                // Path.GetTempPath returns a path that ends in a separator, so plain concatenation
                // forms a valid full path.
                var gbXMLFilePath = srcFileName + "_GBXMLExport.xml";
                var gbXMLFile = Path.GetTempPath() + gbXMLFilePath;
                var dbXMLFilePath = srcFileName + "_DBXMLExport.xml";
                var dbXMLFile = Path.GetTempPath() + dbXMLFilePath;
                // The wizard is given the full path that the gbXML export will write to.
                var wizardDialog = new WizardDialog(gbXMLFile);
                wizardDialog.ShowDialog();
                // If the wizard is cancelled or does not succeed, the command stops before any
                // file is written, and message stays unset.
                if (!wizardDialog.WizardSuccess)
                {
                    return Result.Failed;
                }
                bool result;
                // Only Revit reporting version "2015" sets the SpatialElement energy model type;
                // every other version uses the default gbXML options.
                switch (doc.Application.VersionNumber)
                {
                    case "2015":
                        result = doc.Export(Path.GetTempPath(), gbXMLFilePath,
                            new GBXMLExportOptions() {ExportEnergyModelType = ExportEnergyModelType.SpatialElement});
                        break;
                    default:
                        result = doc.Export(Path.GetTempPath(), gbXMLFilePath, new GBXMLExportOptions());
                        break;
                }
                // Export returns false instead of throwing when it cannot write the file, so that
                // case is turned into a failure message here.
                if (!result)
                {
                    message = "Active document export failed.";
                    return Result.Failed;
                }

                // The settings file has a single "Settings" root with one child element per wizard
                // option; the boolean options are written with ToString, as "True" or "False".
                XmlDocument doc1 = new XmlDocument();
                XmlNode docNode = doc1.CreateElement("Settings");
                doc1.AppendChild(docNode);
                XmlNode productNode = doc1.CreateElement("AdjacencySeparationTolerance");
                productNode.InnerText = wizardDialog.AdjacencySeparationTolerance;
                docNode.AppendChild(productNode);

                productNode = doc1.CreateElement("AdjacencyAngularTolerance");
                productNode.InnerText = wizardDialog.AdjacencyAngularTolerance;
                docNode.AppendChild(productNode);

                productNode = doc1.CreateElement("CreateStoreyBlocks");
                productNode.InnerText = wizardDialog.CreateStoreyBlocks.ToString();
                docNode.AppendChild(productNode);

                productNode = doc1.CreateElement("GbXMLThermalProperties");
                productNode.InnerText = wizardDialog.GbXMLThermalProperties.ToString();
                docNode.AppendChild(productNode);

                productNode = doc1.CreateElement("AllowOpenManifoldBlocks");
                productNode.InnerText = wizardDialog.AllowOpenManifoldBlocks.ToString();
                docNode.AppendChild(productNode);

                productNode = doc1.CreateElement("ImportAsBuildingBlocks");
                productNode.InnerText = wizardDialog.ImportAsBuildingBlocks.ToString();
                docNode.AppendChild(productNode);

                productNode = doc1.CreateElement("ImportShadeSurfaces");
                productNode.InnerText = wizardDialog.ImportShadeSurfaces.ToString();
                docNode.AppendChild(productNode);

                productNode = doc1.CreateElement("MergeCoplanarSurfaces");
                productNode.InnerText = wizardDialog.MergeCoplanarSurfaces.ToString();
                docNode.AppendChild(productNode);

                // Save replaces any earlier settings file for a project with the same title.
                doc1.Save(dbXMLFile);

                // launch gbXml2dsb converter
                var program = Path.Combine(SyraTixPanel.GetDBProgramFolder(), "Lib", "gbXML2dsb.exe");
                var parameters = "\"" + gbXMLFile + "\" \"" + dbXMLFile + "\"";
                // Process.Start does not wait for the converter, so the command reports success
                // once the process is launched, whatever the conversion result is.
                Process.Start(program, parameters);
            }
            catch (Exception ex)
            {
                // The full exception text, including the stack trace, is what Revit shows to the
                // user.
                message = ex.ToString();
                return Result.Failed;
            }

            return Result.Succeeded;
        }
    }
}
