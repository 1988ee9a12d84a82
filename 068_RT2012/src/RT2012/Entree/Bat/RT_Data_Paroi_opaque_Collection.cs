/*
 * Holds the opaque walls of a group and reads and writes them itself through IXmlSerializable,
 * emitting one element per wall and recreating walls only from Paroi_Opaque elements. The typed
 * indexer and Add are internal; outside callers use the inherited members and the overrides, which
 * find walls by their Index property rather than by position. GetCollectionTypes reports the same
 * type and element-name pair that ReadXml accepts.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Xml;

using System.Collections.Generic;
using RentaRo;



using RT2012.Extensions;
namespace RT2012.Entree.Bat
{
    [ProgId("RT2012.Entree.Bat.RT_Data_Paroi_opaque_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Paroi_opaque_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        public RT_Data_Paroi_opaque_Collection() { }
        ~RT_Data_Paroi_opaque_Collection() { }

        #region Indexeur

        internal new IRT_Data_Paroi_Opaque this[int aIndice]
        {
            get
            {
                return (IRT_Data_Paroi_Opaque)List[aIndice];
            }
        }
        #endregion

        internal void Add(IRT_Data_Paroi_Opaque aParoiOpaque)
        {
            List.Add(aParoiOpaque);
        }

        public override void RemoveElementAtIndex(int aIndex)
        {
            // Matches on each wall's own Index value, not on its position; returning straight
            // after Remove stops the foreach before it would continue over the changed list, and
            // no match throws IndexOutOfRangeException.
            foreach (IRT_Data_Paroi_Opaque data in this)
            {
                if (data.Index == aIndex)
                {
                    List.Remove(data);
                    return;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public override int GetIdAtIndex(int aIndex)
        {
            // Turns an Index value into a position: with walls whose Index values are 3 and 7,
            // GetIdAtIndex(7) returns 1, and no match throws InputDataException.
            for (int i = 0; i < Count; i++)
            {

                if (((IRT_Data_Paroi_Opaque)List[i]).Index == aIndex)
                    return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");

        }

        #region IXmlSerializable Members
        public XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            // An empty element has no end tag, so it is read past and the method returns before
            // ReadStartElement would expect children.
            if (reader.IsEmptyElement) { reader.Read(); return; }
            reader.ReadStartElement();

            // Each Deserialize call consumes one whole child element, so the loop moves on to the
            // next child and stops at the collection's end tag; any other element name aborts the
            // read with InputDataException.
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type objType = null;
                if (reader.Name == "Paroi_Opaque")
                    objType = typeof(RT2012.Entree.Bat.RT_Data_Paroi_Opaque);

                if (objType == null) throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                XmlSerializer serializer = new XmlSerializer(objType);
                
                IRT_Data_Paroi_Opaque data = (IRT_Data_Paroi_Opaque)serializer.Deserialize(reader);
                Add(data);
            }

            // This consumes the collection's end tag so the parent serializer continues after it.
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            // Uses each item's runtime type, so an RT_Data_Paroi_Opaque comes out under its
            // XmlRoot name Paroi_Opaque, the name that ReadXml expects.
            foreach (var data in this)
            {
                XmlSerializer serializer = new XmlSerializer(data.GetType());
                serializer.Serialize(writer, data);
            }
        }


        #endregion


        #region IRentaRo_Collection Members

        public Dictionary<Type, string> GetCollectionTypes()
        {
            return new Dictionary<Type,string>() 
            { 
                { typeof(RT_Data_Paroi_Opaque), "Paroi_Opaque" }, 
            }; 
        }

        #endregion
    }
}
