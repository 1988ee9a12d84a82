/*
 * Keeps lookup tables of title entries that can be found by position, by type name or by XML node
 * name. Each collection keeps parallel lists, with a list of keys beside a list of items at the
 * same positions. Add appends to all of them in step, and a string lookup takes the first index of
 * the key and reads the item at that index. Each TitreVItem owns its own TitreVCoreDictionnary of
 * core entries, and ToString walks both levels into a text listing. LazyCollection keys LazyItem
 * entries by extension type and ignores keys that are already present.
 */
using System.Collections.Generic;
using System.Text;


namespace RE2020
{
    /// <summary>
    /// Entry for one title: its type and exported names, its XML node name, the data type names it
    /// carries, and a nested dictionary of core entries.
    /// </summary>
    internal class TitreVItem
    {
        #region Fields

        /// <summary>
        /// Neither Add overload of TitreVDictionnary sets this, so it stays null unless assigned
        /// directly.
        /// </summary>
        internal System.Type ObjectType;
        internal string TypeName = string.Empty;
        internal string ExportedType = string.Empty;
        internal string XmlNodeName = string.Empty;
        /// <summary>
        /// The four-argument Add replaces this list with the caller's list reference rather than a
        /// copy. A null list there makes ToString throw when it reads Count.
        /// </summary>
        internal List<string> IDataTypes = new List<string>();

        /// <summary>
        /// Created per instance, so each entry starts with an empty core dictionary of its own.
        /// ToString prints its entries indented under this item.
        /// </summary>
        internal TitreVCoreDictionnary CoreDictionnary = new TitreVCoreDictionnary();



        #endregion
    }

    internal class TitreVCoreItem
    {
        #region Fields

        internal System.Type ObjectType;
        internal string CoreTypeName = string.Empty;
        internal string ExportedType = string.Empty;

        #endregion
    }

    /// <summary>
    /// Dictionnaire à utiliser pour vérifier qu'un titre est valide dans un fichier d'extension à partir du nom de la Data du titre/Générateur
    /// </summary>
    internal class TitreVDictionnary
    {
        #region Fields

        /// <summary>
        /// Invariant: TypeNames[i], XmlNodeNames[i] and TitresV[i] belong to the same entry. Only
        /// the Add methods keep the three lists in step, and appending to one list directly makes
        /// the name lookups return the wrong item.
        /// </summary>
        internal List<string> TypeNames = new List<string>();
        internal List<string> XmlNodeNames = new List<string>();
        internal List<TitreVItem> TitresV = new List<TitreVItem>();

        #endregion
        #region Comportement
        internal int Count
        {
            get
            {
                return TitresV.Count;
            }
        }
        #endregion

        #region Comportement
        internal TitreVItem this[int indice]
        {
            get
            {
                return TitresV[indice];
            }
        }

        /// <summary>
        /// The bool is never read. It only gives this indexer a signature distinct from the
        /// one-string indexer, which searches XML node names instead.
        /// </summary>
        internal TitreVItem this[string typeName, bool byTypeName]
        {
            get
            {
                // IndexOf returns the first match, so with duplicate type names the later entries
                // are reachable only by integer index. An unknown name gives -1, and the list
                // indexer then throws ArgumentOutOfRangeException.
                return TitresV[TypeNames.IndexOf(typeName)];
            }
        }

        internal TitreVItem this[string xmlNodeName]
        {
            get
            {
                // Same lookup on XML node names. A missing name throws rather than returning null,
                // so callers can test IndexOf for -1 first.
                return TitresV[XmlNodeNames.IndexOf(xmlNodeName)];
            }
        }

        internal void Add(TitreVItem item)
        {
            // The key lists keep the names as they are at this call. Changing item.TypeName or
            // item.XmlNodeName afterwards does not move the entry under a new key.
            TypeNames.Add(item.TypeName);
            XmlNodeNames.Add(item.XmlNodeName);
            TitresV.Add(item);
        }

        /// <summary>
        /// No duplicate check, unlike LazyCollection.Add. Adding a second entry with the same names
        /// leaves the first one as the one lookups find.
        /// </summary>
        internal void Add(string typeName, string exportedType, string xmlNodeName, List<string> iDatas)
        {
            // ObjectType stays null and CoreDictionnary starts empty.
            TitreVItem item = new TitreVItem() { TypeName = typeName, ExportedType = exportedType, XmlNodeName = xmlNodeName, IDataTypes = iDatas };
            TypeNames.Add(typeName);
            XmlNodeNames.Add(xmlNodeName);
            TitresV.Add(item);
        }


        /// <summary>
        /// Returns -1 when the name is absent, which lets callers avoid the exception the string
        /// indexer throws.
        /// </summary>
        internal int IndexOf(string xmlNodeName)
        {
            return XmlNodeNames.IndexOf(xmlNodeName);
        }

        /// <summary>
        /// Produces one line per entry, then one tab-indented line per core entry. For example,
        /// TypeName A, ExportedType B, XmlNodeName C and IDataTypes [X, Y] give "A : B, C (X, Y)",
        /// and with no data types the line is "A : B, C ()".
        /// </summary>
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();

            foreach(TitreVItem item in TitresV)
            {
                sb.Append(item.TypeName + " : " + item.ExportedType + ", " + item.XmlNodeName + " (");
                for (int i=0;i<item.IDataTypes.Count; i++)
                {
                    sb.Append(item.IDataTypes[i]);
                    // Adds the separator only between names, so the last name is not followed by
                    // ", ".
                    if (i < item.IDataTypes.Count - 1)
                    {
                        sb.Append(", ");
                    }
                }

                sb.AppendLine(")");

                foreach(TitreVCoreItem coreItem in item.CoreDictionnary.CoreTitresV)
                {
                    // Nothing is appended between the parentheses, so every core line ends in
                    // "()", as in "\tN : E ()".
                    sb.Append("\t"+coreItem.CoreTypeName + " : " + coreItem.ExportedType + " (");

                    sb.AppendLine(")");
                }
            }
            return sb.ToString();
        }

        #endregion
    }

    /// <summary>
    /// Dictionnaire à utiliser pour vérifier qu'un titre ne doit pas être traité en tant qu'extension par le Module_Services
    /// </summary>
    internal class LazyItem
    {
        #region Fields

        internal string ExtensionType = string.Empty;
        /// <summary>
        /// LazyCollection.Add does not fill this, so a new item starts with both name lists empty.
        /// </summary>
        internal List<string> ObjectRealNames = new List<string>();

        internal List<string> XmlRootNames = new List<string>();

        #endregion
    }

    /// <summary>
    /// Dictionnaire à utiliser pour vérifier qu'un titre ne doit pas être traité en tant qu'extension par le Module_Services
    /// </summary>
    internal class LazyCollection
    {
        #region Fields

        /// <summary>
        /// Keys[i] is the ExtensionType of Items[i], and Add keeps both lists in step.
        /// </summary>
        internal List<string> Keys = new List<string>();
        internal List<LazyItem> Items = new List<LazyItem>();



        #endregion
        #region Comportement
        internal int Count
        {
            get
            {
                return Keys.Count;
            }
        }
        #endregion

        #region Comportement
        internal LazyItem this[int index]
        {
            get
            {
                return Items[index];
            }
        }

        internal LazyItem this[string key]
        {
            get
            {
                // An unknown key gives index -1 and the list indexer throws. IndexOf can be
                // checked first.
                return Items[Keys.IndexOf(key)];
            }
        }

        /// <summary>
        /// A key already present is ignored, so each extension type appears once and its existing
        /// item keeps whatever names were added to it.
        /// </summary>
        internal void Add(string key)
        {
            if (!Keys.Contains(key))
            {
                Keys.Add(key);
                Items.Add(new LazyItem() { ExtensionType = key });
            }
        }

        internal int IndexOf(string key)
        {
            return Keys.IndexOf(key);
        }
        #endregion
    }

    /// <summary>
    /// Per-title list of core entries, keyed by core type name with the same parallel-list scheme
    /// as TitreVDictionnary.
    /// </summary>
    internal class TitreVCoreDictionnary
    {
        #region Fields

        internal List<string> CoreTypeNames = new List<string>();
        internal List<TitreVCoreItem> CoreTitresV = new List<TitreVCoreItem>();

        #endregion
        #region Comportement
        internal int Count
        {
            get
            {
                return CoreTypeNames.Count;
            }
        }
        #endregion

        #region Comportement
        internal TitreVCoreItem this[int indice]
        {
            get
            {
                return CoreTitresV[indice];
            }
        }

        internal TitreVCoreItem this[string coreTypeName]
        {
            get
            {
                // For duplicate names the first match wins, and a missing name throws
                // ArgumentOutOfRangeException.
                return CoreTitresV[CoreTypeNames.IndexOf(coreTypeName)];
            }
        }

        internal void Add(TitreVCoreItem item)
        {
            CoreTypeNames.Add(item.CoreTypeName);
            CoreTitresV.Add(item);
        }

        /// <summary>
        /// No duplicate check, and ObjectType of the created item stays null.
        /// </summary>
        internal void Add(string coretypeName, string exportedType)
        {
            TitreVCoreItem item = new TitreVCoreItem() { CoreTypeName = coretypeName, ExportedType = exportedType };
            CoreTypeNames.Add(coretypeName);
            CoreTitresV.Add(item);
        }


        internal int IndexOf(string coretypeName)
        {
            return CoreTypeNames.IndexOf(coretypeName);
        }
        #endregion
    }
}
