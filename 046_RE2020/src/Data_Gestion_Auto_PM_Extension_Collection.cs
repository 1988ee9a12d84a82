/*
 * Keeps protection-mobile extension entries that can be found either by position in the list or by
 * each entry's own Index value, and reads and writes them as XML through IXmlSerializable. No
 * concrete entry type is fixed here. ReadXml asks Pool_ObjectFactory.ExtensionsManager which type
 * matches each element name, and WriteXml serializes each entry with its runtime type. The
 * Index-based lookups stop at the first match, so they rely on CheckUniqueness having found no two
 * entries with the same Index.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.Xml.Serialization;
using System.Xml.Schema;
using RE2020.ObjectManager;
using RE2020.GARTARADecoration;
namespace RE2020
{
    internal class Data_Gestion_Auto_PM_Extension_Collection : Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region Constructeur
        public Data_Gestion_Auto_PM_Extension_Collection() { }
        #endregion

        #region Accesseurs

        /// <summary>
        /// Positional access: aIndice is a place in the list, not an entry's Index value. Get_At
        /// below does the same.
        /// </summary>
        public IData_Gestion_Auto_Protection_Mobile_Extension this[int aIndice]
        {
            get
            {
                return (IData_Gestion_Auto_Protection_Mobile_Extension)this.List[aIndice];
            }
        }

        #endregion

        #region Méthodes

        public void Add(IData_Gestion_Auto_Protection_Mobile_Extension aGestionProtectionMobile)
        {
            List.Add(aGestionProtectionMobile);
        }

        /// <summary>
        /// Removes the first entry whose Index equals aIndex and returns at once, so the loop never
        /// goes on over the collection it has just changed. If nothing matches, it throws
        /// IndexOutOfRangeException.
        /// </summary>
        public void RemoveElementAtIndex(int aIndex)
        {
            foreach (IData_Gestion_Auto_Protection_Mobile_Extension h in this)
            {
                if (h.Index == aIndex)
                {
                    List.Remove(h);
                    return;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Linear search by Index value. Example: entries with Index 7 and 3 sit at positions 0 and
        /// 1. GetElementAtIndex(3) returns the second entry, while this[3] asks for a position past
        /// the end.
        /// </summary>
        public IData_Gestion_Auto_Protection_Mobile_Extension GetElementAtIndex(int aIndex)
        {
            foreach (IData_Gestion_Auto_Protection_Mobile_Extension h in this)
            {
                if (h.Index == aIndex)
                {
                    return h;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public IData_Gestion_Auto_Protection_Mobile_Extension Get_At(int aId)
        {
            return (IData_Gestion_Auto_Protection_Mobile_Extension)this.List[aId];
        }

        /// <summary>
        /// Turns an Index value into a list position: in the example above, GetIdAtIndex(7) returns
        /// 0. A miss throws InputDataException, not the IndexOutOfRangeException of the two methods
        /// above.
        /// </summary>
        public int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < Count; i++)
            {
                if (((IData_Gestion_Auto_Protection_Mobile_Extension)this.List[i]).Index == aIndex)
                {
                    return i;
                }
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Records each Index seen and throws on the first repeat. With Index values 1, 2, 1 it
        /// fails on the third entry and names 1. An empty collection passes.
        /// </summary>
        public override void CheckUniqueness()
        {
            List<int> result = new List<int>();
            foreach (IData_Gestion_Auto_Protection_Mobile_Extension h in this)
            {
                if (result.Contains(h.Index))
                {
                    throw new InputDataException("Plusieurs élements d'index " + h.Index.ToString() + " sont présent dans la collection " + this.GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                }
                result.Add(h.Index);
            }
        }
        #region Méthodes XML

        public XmlSchema GetSchema()
        {
            return null;
        }

        /// <summary>
        /// Expects a wrapper element around the entries. ReadStartElement consumes the wrapper's
        /// start tag, and each child element's name then selects its type. Deserialize reads that
        /// whole element and leaves the reader on the next node, so the loop stops at the wrapper's
        /// end tag, which ReadEndElement consumes.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            reader.ReadStartElement();
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type dataType = Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataGestionAutoPM(reader.Name);
                // An element name the manager does not know stops the whole read instead of being
                // skipped.
                if(dataType == null)
                {
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu",reader.Name));
                }
                XmlSerializer serializer = new XmlSerializer(dataType);
                IData_Gestion_Auto_Protection_Mobile_Extension dataGestionAutoPMExt = (IData_Gestion_Auto_Protection_Mobile_Extension)serializer.Deserialize(reader);
                Add(dataGestionAutoPMExt);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            // Each entry is written with a serializer for its own runtime type, so entries of
            // different extension types can share the collection. ReadXml can only read them back
            // if ObtientTypeDataGestionAutoPM recognises the element names they are written under.
            foreach (IData_Gestion_Auto_Protection_Mobile_Extension collection in this)
            {
                XmlSerializer serializer = new XmlSerializer(collection.GetType());
                serializer.Serialize(writer, collection);
            }
        }
        #endregion Méthodes XML

        /// <summary>
        /// Copies the manager's type-to-name pairs into a new dictionary, so changes to the result
        /// do not reach the source. Add throws if the same Type appears twice.
        /// </summary>
        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> result = new Dictionary<Type, string>();
            foreach(KeyValuePair<Type, string> _extensions in Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataGestionAutoPM())
            {
                result.Add(_extensions.Key, _extensions.Value);
            }
            return result;
        }
        #endregion
    }
}
