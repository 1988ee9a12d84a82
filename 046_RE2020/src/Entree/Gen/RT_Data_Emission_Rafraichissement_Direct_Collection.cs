/*
 * Holds direct cooling emission objects whose concrete types are supplied by the extensions
 * manager. Reading maps each child element name to a type through that manager and deserializes
 * the child with it. Writing serializes each element under its runtime type, so the element names
 * written depend on which extension types are stored. Elements are found either by list position,
 * through the indexer and Get_At, or by the Index value each one carries, through the search
 * methods and GetIdAtIndex.
 */
using System;
using System.Collections.Generic;
using exchange = RentaRo.RentaRo_Export_Import;
using extensions = RE2020.Extensions;
using System.Xml.Serialization;
using System.Xml;
using System.Xml.Schema;
using RE2020.Extensions;
using RE2020.Extensions.ExtensionsManager;
using System.Runtime.InteropServices;
using RE2020.Extensions.PlugIn;
using RentaRo;

namespace RE2020.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Emission_Rafraichissement_Direct_Collection")]
    public class RT_Data_Emission_Rafraichissement_Direct_Collection : RE2020.RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region constructor
        /// <summary>
        /// Constructeur par dééfaut
        /// </summary>
        public RT_Data_Emission_Rafraichissement_Direct_Collection(): base()
        {
       }

        #endregion constructor

        #region new record
        /// <summary>
        /// aIndice is a place in the list, not an Index value, and an element of another type fails
        /// the cast.
        /// </summary>
        public IRT_Data_Emission_Rafraichissement_Direct this[int aIndice]
        {
            get
            {
                return (IRT_Data_Emission_Rafraichissement_Direct)(List[aIndice]);
            }
        }

        /// <summary>
        /// Appends at the end and does not check whether the Index value is already used.
        /// </summary>
        public void Add(IRT_Data_Emission_Rafraichissement_Direct aEmRafDirect)
        {
            List.Add(aEmRafDirect);
        }

        /// <summary>
        /// Removes the first element whose Index equals aIndex and returns at once so the
        /// enumeration does not continue over the changed list. When nothing matches,
        /// IndexOutOfRangeException is thrown.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Emission_Rafraichissement_Direct item in this)
            {
                if (item.Index == aIndex)
                {
                    List.Remove(item);
                    return;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Linear search on Index values: with elements carrying 4, 2 and 6 in that order,
        /// GetElementAtIndex(2) returns the second element, and GetElementAtIndex(5) throws.
        /// </summary>
        public IRT_Data_Emission_Rafraichissement_Direct GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Emission_Rafraichissement_Direct item in this)
            {
                if (item.Index == aIndex)
                    return item;
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// aId is taken as a position, so with the same elements Get_At(2) returns the one whose
        /// Index is 6.
        /// </summary>
        public IRT_Data_Emission_Rafraichissement_Direct Get_At(int aId)
        {
            // 9/11/22 : CORRECTION BUG SYRTHES 4.0
            // SYRTHES 3.6 : On utilise les indices des éléments
            // SYRTHES 4.0 : On utilise les positions des éléments à l'intérieur de la collection
            return (IRT_Data_Emission_Rafraichissement_Direct)this.List[aId];
        }
        #endregion

        #region 20200916 IN-109-1062 
        /// <summary>
        /// Converts an Index value into a list position, giving 0 for the first match found from
        /// the start, and raises InputDataException when no element carries that value.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Emission_Rafraichissement_Direct)this.List[i]).Index == aIndex)
                    return i;
            }
            throw new extensions.InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        #endregion

        #region IXmlSerializable Members

        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {

            // Il n'est pas possible de récupérer toute la sous arbo en une passe
            // Une boucle est nécessaire : chaque élément rencontré reçoit un traitement particulier
            reader.MoveToContent();
            // The flag is saved before ReadStartElement moves the reader past the wrapper. For an
            // empty wrapper there are no children and no end tag, so the method stops before
            // ReadEndElement.
            bool isEmptyElement = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (isEmptyElement)
                return;
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                Type dataType = null;
                // An element name unknown to every loaded extension returns null, which leads to
                // the InputDataException below.
                dataType = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataEmissionRafraichissementDirect(reader.Name);
                if (dataType == null)
                    throw new extensions.InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                System.Xml.Serialization.XmlSerializer ser = new System.Xml.Serialization.XmlSerializer(dataType);
                IRT_Data_Emission_Rafraichissement_Direct rootExt = (IRT_Data_Emission_Rafraichissement_Direct)ser.Deserialize(reader);
                this.Add(rootExt);
            }
            reader.ReadEndElement();
        }

        /// <summary>
        /// The wrapper element is written by the caller; each child is written with a serializer
        /// created for its own runtime type.
        /// </summary>
        public void WriteXml(System.Xml.XmlWriter writer)
        {
            foreach (IRT_Data_Emission_Rafraichissement_Direct item in this)
            {
                System.Xml.Serialization.XmlSerializer ser = new System.Xml.Serialization.XmlSerializer(item.GetType());
                ser.Serialize(writer, item);
            }
        }
        #endregion
        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> dict = new Dictionary<Type, string>();
        
            // Copies every pair the manager enumerates. Dictionary.Add raises ArgumentException if
            // the same type appears twice.
            foreach(KeyValuePair<Type,string> row in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataEmissionRafraichissementDirect())
                dict.Add(row.Key, row.Value);

            return dict;
        }
    }
}
