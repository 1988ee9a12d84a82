/*
 * Holds direct cooling distribution objects whose concrete types come from the extensions manager
 * rather than being fixed here. ReadXml asks that manager which type matches each child element
 * name and deserializes the child with it. WriteXml writes each element under its own runtime
 * type, and GetCollectionTypes copies the manager's table of types and names. Elements are found
 * by list position through the indexer and Get_At, or by their Index value through the search
 * methods, and GetIdAtIndex converts an Index value into a position.
 */
namespace RE2020.Entree.Gen
{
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


    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Distribution_Rafraichissement_Direct_Collection")]
    public class RT_Data_Distribution_Rafraichissement_Direct_Collection : RE2020.RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        public RT_Data_Distribution_Rafraichissement_Direct_Collection()
            : base()
        { }

        /// <summary>
        /// aIndice is a list position, and the cast fails for an element that does not implement
        /// the interface.
        /// </summary>
        public IRT_Data_Distribution_Rafraichissement_Direct this[int aIndice]
        {
            get
            {
                return (IRT_Data_Distribution_Rafraichissement_Direct)(List[aIndice]);
            }
        }

        /// <summary>
        /// Appends at the end with no check for a repeated Index value.
        /// </summary>
        public void Add(IRT_Data_Distribution_Rafraichissement_Direct aDistafDirect)
        {
            List.Add(aDistafDirect);
        }

        /// <summary>
        /// Searches by the element's Index value, not by position, and removes only the first
        /// match. The immediate return avoids going on with the enumeration after the list has
        /// changed. When nothing matches, IndexOutOfRangeException is thrown.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Distribution_Rafraichissement_Direct item in this)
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
        /// Runs the same search as removal but returns the element: with Index values 3 and 8
        /// stored in that order, GetElementAtIndex(8) returns the second element.
        /// </summary>
        public IRT_Data_Distribution_Rafraichissement_Direct GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Distribution_Rafraichissement_Direct item in this)
            {
                if (item.Index == aIndex)
                    return item;
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Unlike GetElementAtIndex, aId is read as a position in the list, so Get_At(1) returns
        /// the second element whatever its Index value.
        /// </summary>
        public IRT_Data_Distribution_Rafraichissement_Direct Get_At(int aId)
        {
            // 9/11/22 : CORRECTION BUG SYRTHES 4.0
            // SYRTHES 3.6 : On utilise les indices des éléments
            // SYRTHES 4.0 : On utilise les positions des éléments à l'intérieur de la collection
            return (IRT_Data_Distribution_Rafraichissement_Direct)this.List[aId];
        }

        #region 20200916 IN-109-1062 
        /// <summary>
        /// Returns the position of the first element whose Index equals aIndex, or throws
        /// InputDataException when none does.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Distribution_Rafraichissement_Direct)this.List[i]).Index == aIndex)
                    return i;
            }
            throw new extensions.InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        #endregion

        #region IXmlSerializable Members
        public XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            /// Il n'est pas possible de récupérer toute la sous arbo en une passe
            /// Une boucle est nécessaire : chaque élément rencontré reçoit un traitement particulier
            reader.MoveToContent();
            // IsEmptyElement must be read before ReadStartElement, because afterwards the reader
            // has moved past the wrapper and the flag no longer describes it. An empty wrapper has
            // no end tag, so the early return also skips ReadEndElement.
            bool isEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (isEmpty)
                return;
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type dataType = null;
                // A null result means no loaded extension declares this element name, and reading
                // stops with an InputDataException that names it.
                dataType = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataDistributionRafraichissementDirect(reader.Name);
                if (dataType == null)
                    throw new extensions.InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                XmlSerializer ser = new XmlSerializer(dataType);
                IRT_Data_Distribution_Rafraichissement_Direct rootExt = (IRT_Data_Distribution_Rafraichissement_Direct)ser.Deserialize(reader);
                this.Add(rootExt);
            }
            reader.ReadEndElement();
        }

        /// <summary>
        /// Writes only the children, each under its runtime type, so extension types keep their own
        /// elements; the wrapper is written by the caller.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Distribution_Rafraichissement_Direct item in this)
            {
                XmlSerializer ser = new XmlSerializer(item.GetType());
                ser.Serialize(writer, item);
            }
        }
        #endregion

        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> dict = new Dictionary<Type, string>();

            // Dictionary.Add throws ArgumentException if the enumerated table repeats a type.
            foreach (KeyValuePair<Type, string> row in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionRafraichissementDirect())
                dict.Add(row.Key, row.Value);

            return dict;
        }
    }
}
