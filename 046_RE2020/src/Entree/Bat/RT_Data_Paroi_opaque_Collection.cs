/*
 * Stores opaque wall objects in a list inherited from the base collection and reads and writes
 * them as XML child elements. Elements are reached either by list position, through the indexer,
 * or by their own Index value, which the removal and lookup methods search for one by one. ReadXml
 * accepts only child elements named Paroi_Opaque and deserializes each one as
 * RT_Data_Paroi_Opaque. GetCollectionTypes exposes that same pair of type and element name.
 */
namespace RE2020.Entree.Bat
{
    using System;
    using System.Collections.Generic;
    using exchange = RentaRo.RentaRo_Export_Import;
    using extensions = RE2020.Extensions;
    using typologie = RE2020.Typologie;
    using System.Xml.Serialization;
    using System.Xml;
    using System.Xml.Schema;
    using System.ComponentModel.Composition;
    using System.ComponentModel.Composition.Hosting;
    using System.Runtime.InteropServices;
	using RentaRo;


    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Paroi_opaque_Collection")]
    public class RT_Data_Paroi_opaque_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region constructor Destructor
        // Constructeur par défaut de la classe RT_Data_Paroi_opaque_Collection
        public RT_Data_Paroi_opaque_Collection(): base()
        {
        }
        ~RT_Data_Paroi_opaque_Collection()
        {
        }
        #endregion constructor Destructor

        /// <summary>
        /// aIndice is a place in the list, not the element's Index value, and an element that does
        /// not implement the interface fails the cast.
        /// </summary>
        internal extensions.IRT_Data_Paroi_Opaque this[int aIndice]
        {
            get
            {
                return (extensions.IRT_Data_Paroi_Opaque)List[aIndice];
            }
        }

        /// <summary>
        /// Appends at the end without checking whether another element already carries the same
        /// Index value.
        /// </summary>
        internal void Add(extensions.IRT_Data_Paroi_Opaque aParoiOpaque)
        {
            List.Add(aParoiOpaque);
        }

        /// <summary>
        /// Removes the first element whose Index equals aIndex. Returning right after the removal
        /// stops the foreach from going on over a list that has changed. When no element matches,
        /// an IndexOutOfRangeException names the value and the collection type.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (extensions.IRT_Data_Paroi_Opaque item in this)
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
        /// Turns an Index value into a list position: with elements whose Index values are 5, 7 and
        /// 9 in that order, asking for 7 returns 1. A missing value raises InputDataException
        /// rather than the IndexOutOfRangeException used by removal.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (((extensions.IRT_Data_Paroi_Opaque)this.List[i]).Index == aIndex)
                    return i;
            }
            throw new extensions.InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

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
            // An empty wrapper element has no children and no end tag, so one Read consumes it and
            // the list is left as it was.
            if (reader.IsEmptyElement)
            {
                reader.Read();
                return;
            }
            reader.ReadStartElement();
            // Each Deserialize call consumes one whole child element. This moves the reader to the
            // next sibling, or to the wrapper's end tag, which ends the loop.
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type dataType = null;
                if (reader.Name == "Paroi_Opaque")
                    dataType = typeof(RT_Data_Paroi_Opaque);
                
                if (dataType == null)
                    throw new extensions.InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                
                XmlSerializer ser = new XmlSerializer(dataType);
                
                extensions.IRT_Data_Paroi_Opaque st = (extensions.IRT_Data_Paroi_Opaque)ser.Deserialize(reader);
                this.Add(st);
            }
            reader.ReadEndElement();
        }

        /// <summary>
        /// Only the children are written here, each with a serializer built for its runtime type;
        /// the wrapper element itself is written by the caller, as IXmlSerializable expects.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (extensions.IRT_Data_Paroi_Opaque item in this)
            {
                XmlSerializer ser = new XmlSerializer(item.GetType());
                ser.Serialize(writer, item);
            }
        }
        #endregion

        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> dict = new Dictionary<Type, string>();

            dict.Add(typeof(RT_Data_Paroi_Opaque), "Paroi_Opaque");

            return dict;
        }
    }
}
