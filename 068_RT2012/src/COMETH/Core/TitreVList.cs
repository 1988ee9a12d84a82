// Registry of the plug-in engines that COMETH.ObjectFactory (brought from 046_RE2020) reads. 046 lists its integrated Titre V
// modules by name; in RT2012 the modules are plug-in DLLs in the Extensions folder, so the registry is filled from their MEF
// exports: each engine class is exported with [ExportMetadata("DataType", "<data class full name>")].
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition.Hosting;
using System.ComponentModel.Composition.Primitives;
using System.ComponentModel.Composition.ReflectionModel;
using RT2012.Extensions;

namespace COMETH
{
    /// <summary>
    /// Engine types of the plug-ins, filed under the short name of the data type they declare
    /// (ObjectFactory looks a data object up by GetType().Name and creates CoreDictionnary[0]).
    /// </summary>
    internal static class TitreVList
    {
        /// <summary>
        /// Reads the exports of the DLLs in ExtensionSetup.Path_Extension. Without that folder
        /// the registry stays empty, and a project without plug-in data runs as before.
        /// </summary>
        internal static void AddKnownTitreV()
        {
            if (!System.IO.Directory.Exists(ExtensionSetup.Path_Extension)) return;
            using (DirectoryCatalog lCatalogue = new DirectoryCatalog(ExtensionSetup.Path_Extension))
            {
                foreach (ComposablePartDefinition lPart in lCatalogue.Parts)
                {
                    foreach (ExportDefinition lExport in lPart.ExportDefinitions)
                    {
                        object lDataType;
                        if (!lExport.Metadata.TryGetValue("DataType", out lDataType)) continue;
                        string lTypeName = lDataType.ToString().Substring(lDataType.ToString().LastIndexOf('.') + 1);
                        int lIndex = KwnowTitresV.TypeNames.IndexOf(lTypeName);
                        if (lIndex == -1)
                        {
                            KwnowTitresV.Add(new TitreVItem() { TypeName = lTypeName });
                            lIndex = KwnowTitresV.Count - 1;
                        }
                        Type lCoreType = ReflectionModelServices.GetPartType(lPart).Value;
                        KwnowTitresV[lIndex].CoreDictionnary.Add(new TitreVCoreItem() { ObjectType = lCoreType, CoreTypeName = lCoreType.FullName, ExportedType = lExport.ContractName });
                    }
                }
            }
        }

        internal static TitreVDictionnary KwnowTitresV = new TitreVDictionnary();
    }

    internal class TitreVItem
    {
        internal string TypeName = string.Empty;
        internal TitreVCoreDictionnary CoreDictionnary = new TitreVCoreDictionnary();
    }

    internal class TitreVCoreItem
    {
        internal Type ObjectType;
        internal string CoreTypeName = string.Empty;
        internal string ExportedType = string.Empty;
    }

    internal class TitreVDictionnary
    {
        internal List<string> TypeNames = new List<string>();
        internal List<TitreVItem> TitresV = new List<TitreVItem>();

        internal int Count
        {
            get { return TitresV.Count; }
        }

        internal TitreVItem this[int indice]
        {
            get { return TitresV[indice]; }
        }

        internal void Add(TitreVItem item)
        {
            TypeNames.Add(item.TypeName);
            TitresV.Add(item);
        }
    }

    internal class TitreVCoreDictionnary
    {
        internal List<string> CoreTypeNames = new List<string>();
        internal List<TitreVCoreItem> CoreTitresV = new List<TitreVCoreItem>();

        internal int Count
        {
            get { return CoreTypeNames.Count; }
        }

        internal TitreVCoreItem this[int indice]
        {
            get { return CoreTitresV[indice]; }
        }

        internal void Add(TitreVCoreItem item)
        {
            CoreTypeNames.Add(item.CoreTypeName);
            CoreTitresV.Add(item);
        }
    }
}
