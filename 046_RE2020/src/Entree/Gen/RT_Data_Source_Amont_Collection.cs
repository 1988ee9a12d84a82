/*
 * Holds a generation's upstream sources behind IRT_Data_Source_Amont and reads and writes them as
 * XML, so that extension types can sit beside the base type. The indexer and Get_At reach items by
 * their position in the list, while RemoveElementAtIndex and GetIdAtIndex search by each item's
 * own Index property.
 */
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.ExtensionsManager;
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Amont_Collection")]
    public class RT_Data_Source_Amont_Collection : RT_Data_Base_Collection, IXmlSerializable
    {
        public RT_Data_Source_Amont_Collection()
            : base()
        {

        }

        public IRT_Data_Source_Amont this[int aIndice]
        {
            get
            {
                return (IRT_Data_Source_Amont)this.List[aIndice];
            }
        }

        public void Add(IRT_Data_Source_Amont aSourceAmont)
        {
            this.List.Add(aSourceAmont);
        }

        /// <summary>
        /// Removes the first item whose Index equals aIndex, and returning right after Remove keeps
        /// the foreach from moving on over a list it has just changed. With Index values 3 and 7,
        /// aIndex 7 removes the second item and aIndex 5 throws.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Controle la présence de l'élément dans la collection
            foreach (IRT_Data_Source_Amont source in this)
                if (source.Index == aIndex)
                {
                    this.List.Remove(source);
                    return;
                }

            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public IRT_Data_Source_Amont Get_At(Int32 aId)
        {
            return (IRT_Data_Source_Amont)base.List[aId];
        }

        /// <summary>
        /// Turns an Index value into a list position: with Index values 3 and 7, aIndex 7 gives 1,
        /// and no match throws InputDataException.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int _Cpt = 0; _Cpt < this.Count; _Cpt++)
            {
                if (((IRT_Data_Source_Amont)this.List[_Cpt]).Index == aIndex)
                    return _Cpt;
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        #region IXmlSerializable Membres

        public XmlSchema GetSchema()
        {
            return null;
        }

        /// <summary>
        /// An empty wrapper element is consumed and nothing is added. Otherwise each child element
        /// is deserialized with the type its name selects, and Deserialize moves the reader past
        /// that element, so the loop stops at the wrapper's end tag, which ReadEndElement then
        /// consumes.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();

            if (reader.IsEmptyElement)
            {
                reader.Read();
                return;
            }

            reader.ReadStartElement();

            while (reader.NodeType == XmlNodeType.Element)
            {
                Type _type = null;

                if (reader.Name == "Source_Amont")
                    _type = typeof(RT_Data_Source_Amont);
                else
                    _type = ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataSourceAmont(reader.Name);

                if (_type == null)
                    throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

                XmlSerializer _serializer = new XmlSerializer(_type);
                IRT_Data_Source_Amont _Data = (IRT_Data_Source_Amont)_serializer.Deserialize(reader);
                this.Add(_Data);
            }

            reader.ReadEndElement();
        }

        /// <summary>
        /// Each item is written with a serializer built for its runtime type, so extension items
        /// keep their own element names for ReadXml to resolve.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Source_Amont _Data in this)
            {
                XmlSerializer _Sérializer = new XmlSerializer(_Data.GetType());
                _Sérializer.Serialize(writer, _Data);
            }
        }

        /// <summary>
        /// Lists the base type under Source_Amont plus the extensions manager's types, and
        /// Dictionary.Add throws if an extension reports a type that is already in the dictionary.
        /// </summary>
        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, String> _Dico = new Dictionary<Type, String>();

            _Dico.Add(typeof(RT_Data_Source_Amont), "Source_Amont");
            Dictionary<Type, string> _Extensions = ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataSourceAmont();

            foreach (KeyValuePair<Type, string> kvp in _Extensions)
                _Dico.Add(kvp.Key, kvp.Value);

            return _Dico;
        }
        #endregion

    }


}
