/*
 * Holds a typed list of direct cooling distribution elements on top of RT_Data_Base_Collection's
 * List. Elements are reached in two ways: by position in List (the indexer, Get_At), or by each
 * element's own Index property (GetElementAtIndex, RemoveElementAtIndex, GetIdAtIndex), which scan
 * linearly and throw when nothing matches. XML is handled by hand: ReadXml maps each child element
 * name to a concrete type through Pool_ObjectFactory.ExtensionsManager. WriteXml serializes each
 * element with its runtime type, so reading back depends on the extension manager recognising the
 * names written.
 */
namespace RE2020
{
    using System;
    using System.Collections.Generic;
    using GARTARADecoration;
    using RE2020.ObjectManager;

    public class RT_Data_Distribution_Rafraichissement_Direct_Collection : RT_Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, IRentaRo_Collection
    {
        public RT_Data_Distribution_Rafraichissement_Direct_Collection()
        {
        }

        /// <summary>
        /// Looks up by position in List, not by the element's Index property.
        /// </summary>
        public IRT_Data_Distribution_Rafraichissement_Direct this[int aIndice]
        {
            get
            {
                return (IRT_Data_Distribution_Rafraichissement_Direct)List[aIndice];
            }
        }

        public void Add(IRT_Data_Distribution_Rafraichissement_Direct aDistafDirect)
        {
            List.Add(aDistafDirect);
        }

        /// <summary>
        /// Removes only the first element whose Index equals aIndex. For example, with Index values
        /// 5 and 7, a call with 7 removes the second element and a call with 1 throws.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Distribution_Rafraichissement_Direct srcElement in this)
            {
                if (srcElement.Index == aIndex)
                {
                    List.Remove(srcElement);
                    // Returning at once stops the foreach from going on over a list that has just
                    // been changed.
                    return;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// On duplicate Index values, the first match in list order is returned.
        /// </summary>
        public IRT_Data_Distribution_Rafraichissement_Direct GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Distribution_Rafraichissement_Direct srcElement in this)
            {
                if (srcElement.Index == aIndex)
                {
                    return srcElement;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        /// <summary>
        /// Takes a position, like the indexer; GetIdAtIndex converts an Index value into such a
        /// position.
        /// </summary>
        public IRT_Data_Distribution_Rafraichissement_Direct Get_At(int aId)
        {
            return (IRT_Data_Distribution_Rafraichissement_Direct)List[aId];
        }
        /// <summary>
        /// With Index values [3, 8, 5] and aIndex 5, this returns 2. A miss throws
        /// InputDataException, not IndexOutOfRangeException.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; i++)
                if (((IRT_Data_Distribution_Rafraichissement_Direct)List[i]).Index == aIndex)
                    return i;
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        #region Surcharge IXMlSerializable

        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return (null);
        }

        /// <summary>
        /// Appends to the current contents without clearing them first.
        /// </summary>
        public void ReadXml(System.Xml.XmlReader reader)
        {
            reader.MoveToContent();
            // For an empty element, the reader moves past it and nothing is added.
            if (reader.IsEmptyElement)
            {
                reader.Read();
                return;
            }
            reader.ReadStartElement();
            // Each Deserialize call consumes one child element, leaving the reader on the next
            // sibling or on the parent's end tag.
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                System.Type lType = Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataDistributionRafraichissementDirect(reader.Name);
                // An element name the extension manager does not know stops the whole read.
                if (lType == null)
                {
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                }
                System.Xml.Serialization.XmlSerializer ser = new System.Xml.Serialization.XmlSerializer(lType);
                IRT_Data_Distribution_Rafraichissement_Direct distafdirect = (IRT_Data_Distribution_Rafraichissement_Direct)ser.Deserialize(reader);
                this.Add(distafdirect);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(System.Xml.XmlWriter writer)
        {
            foreach (IRT_Data_Distribution_Rafraichissement_Direct v in this)
            {
                // Uses the element's runtime type, so concrete subclass data is written.
                System.Xml.Serialization.XmlSerializer ser = new System.Xml.Serialization.XmlSerializer(v.GetType());
                ser.Serialize(writer, v);
            }
        }

        #endregion

        #region IRentaRo_Collection Membres

        /// <summary>
        /// Returns a new dictionary, so callers can change it without affecting the extension
        /// manager's source.
        /// </summary>
        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> lRet = new Dictionary<Type, string>();
            // Retour des classes admises dans cette collection
            foreach (KeyValuePair<Type, string> lKP in Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataDistributionRafraichissementDirect())
                lRet.Add(lKP.Key, lKP.Value);
            return (lRet);
        }
        #endregion
    }
}
