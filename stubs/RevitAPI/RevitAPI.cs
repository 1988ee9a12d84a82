// Stand-in for the Revit API (RevitAPI.dll): command attributes, the application's version, and a
// document that holds a building model opened from a gbXML file and exports it as gbXML.
using System;
using System.IO;
using System.Xml.Linq;

namespace Autodesk.Revit.Attributes
{
    public enum TransactionMode { Automatic, Manual, ReadOnly }

    public enum RegenerationOption { Automatic, Manual }

    [AttributeUsage(AttributeTargets.Class)]
    public class TransactionAttribute : Attribute
    {
        public TransactionAttribute(TransactionMode mode) { Mode = mode; }
        public TransactionMode Mode { get; private set; }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class RegenerationAttribute : Attribute
    {
        public RegenerationAttribute(RegenerationOption option) { Option = option; }
        public RegenerationOption Option { get; private set; }
    }
}

namespace Autodesk.Revit.ApplicationServices
{
    using Autodesk.Revit.DB;

    public class Application
    {
        public Application(string versionNumber) { VersionNumber = versionNumber; }

        public string VersionNumber { get; private set; }

        /// <summary>Opens a project (its building model is read from a gbXML file) or, for .rfa, a family document.</summary>
        public Document OpenDocumentFile(string fileName)
        {
            return new Document(this, fileName);
        }
    }
}

namespace Autodesk.Revit.DB
{
    using Autodesk.Revit.ApplicationServices;

    public class ElementSet
    {
    }

    public enum ExportEnergyModelType { BuildingElement, SpatialElement }

    public class GBXMLExportOptions
    {
        public ExportEnergyModelType ExportEnergyModelType { get; set; }
    }

    public class Document
    {
        private readonly XDocument _model;

        internal Document(Application application, string fileName)
        {
            Application = application;
            Title = Path.GetFileName(fileName);
            IsFamilyDocument = Path.GetExtension(fileName).Equals(".rfa", StringComparison.OrdinalIgnoreCase);
            if (!IsFamilyDocument)
            {
                _model = XDocument.Load(fileName);
            }
        }

        public Application Application { get; private set; }

        public string Title { get; private set; }

        public bool IsFamilyDocument { get; private set; }

        /// <summary>Writes the building model as gbXML to folder\name; false for a family or an unwritable file.</summary>
        public bool Export(string folder, string name, GBXMLExportOptions options)
        {
            if (_model == null)
            {
                return false;
            }
            try
            {
                _model.Save(Path.Combine(folder, name));
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
    }
}
