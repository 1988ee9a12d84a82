/*
 * Stores IRT_Data_Paroi_Opaque_Ext entries in a list reached by position or by each entry's Index
 * property, and serializes them to and from XML. The concrete classes come from
 * OutObjectFactory.InstancePartagee: ReadXml maps each child tag to a type through it, and
 * GetCollectionTypes returns a copy of its type-to-name map. WriteXml serializes every entry under
 * its own runtime type. CheckUniqueness rejects repeated Index values; without it, the Index
 * lookups below would only ever see the first of the duplicates.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RE2020
{
    public class Data_Paroi_Ext_ET_Collection : Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, RE2020.GARTARADecoration.IRentaRo_Collection
    {
        #region Constructeur/Destructeur

        /// <summary> 
        /// Constructeur par défaut
        /// </summary>
        public Data_Paroi_Ext_ET_Collection() : base()
        {
        }

        ~Data_Paroi_Ext_ET_Collection()
        {
        }
        #endregion

        #region Indexeur

        public IRT_Data_Paroi_Opaque_Ext this[int aIndice]
        {
            get
            {
                // The indexer is position-based: aIndice goes straight to List, so it is unrelated
                // to any entry's Index.
                return (IRT_Data_Paroi_Opaque_Ext)this.List[aIndice];
            }            
        }
        #endregion

        #region Méthodes génériques

        /// <summary>
        /// Ajoute un élément à la liste 
        /// </summary>
        /// <param name="aParoiExt">ParoiExt à ajouter à la liste</param>
        public void Add(IRT_Data_Paroi_Opaque_Ext aParoiExt)
        {
            // Any Index value is accepted here, including one already present.
            this.List.Add(aParoiExt);
        }

        /// <summary>
        /// Vérifie l'unicité des indexes dans la collection
        /// </summary>
        public override void CheckUniqueness()
        {
            // Walks the list in order and throws at the first Index already seen. For example,
            // Index values 4, 6, 4 fail on the third entry.
            List<Int32> IndexList = new List<Int32>();
            foreach (IRT_Data_Paroi_Opaque_Ext value in this)
            {
                if (IndexList.Contains(value.Index))
                {
                    throw new InputDataException("Plusieurs élements d'index " + value.Index.ToString() + " sont présent dans la collection " + this.GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                }
                else
                {
                    IndexList.Add(value.Index);
                }
            }
        }

        /// <summary>
        /// Supprime un élément de la liste en fonction de l'index
        /// </summary>
        public void RemoveElementAtIndex(Int32 aIndex)
        {
            // Compares each entry's Index property with aIndex; the position in the list plays no
            // part.
            foreach (IRT_Data_Paroi_Opaque_Ext Rt in this)
            {
                if (Rt.Index == aIndex)
                {
                    this.List.Remove(Rt);                   
                    // The method returns directly after Remove, so only one entry is removed and
                    // enumeration does not go on over the changed list.
                    return;
                }
            }
            // This line is reached for an Index no entry has, and always on an empty collection.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Renvoie l'objet Donnees à partir de son index
        /// </summary>
        public IRT_Data_Paroi_Opaque_Ext GetElementAtIndex(Int32 aIndex)
        {
            // Linear scan in list order. The first entry with a matching Index is returned.
            foreach (IRT_Data_Paroi_Opaque_Ext Rt in this)
            {
                if (Rt.Index == aIndex)
                {
                    return Rt;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public IRT_Data_Paroi_Opaque_Ext Get_At(Int32 aId)
        {
            // aId is a list position, for example one obtained from GetIdAtIndex.
            return (IRT_Data_Paroi_Opaque_Ext)this.List[aId];
        }
        /// <summary>
        /// Renvoie l' ID de l'objet Donnees à partir son index
        /// </summary>
        public Int32 GetIdAtIndex(Int32 aIndex)
        {
            // Translates an Index into a position. With Index values 8, 2, 5, GetIdAtIndex(5)
            // returns 2.
            for (Int32 i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Paroi_Opaque_Ext)this.List[i]).Index == aIndex)
                {
                    return i;
                }
            }
            // Unlike the two lookups above, a miss here throws InputDataException.
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        #endregion

        #region Méthodes de sérialisation
#pragma warning disable CS8603 // Le retour du Null n'est pas conforme
        public XmlSchema GetSchema()
        {
            return null;
        }
#pragma warning restore CS8603 // Le retour du Null n'est pas conforme   
        
        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            // The flag has to be captured before ReadStartElement, because that call leaves the
            // element and the reader state changes.
            bool isEmptyElement = reader.IsEmptyElement;

            reader.ReadStartElement();
            // For <X/>, ReadStartElement has already consumed the whole element, so there is no
            // end tag left to read.
            if (isEmptyElement) { return; }
            while (reader.NodeType == XmlNodeType.Element)
            {
                // A tag the factory cannot map gives null and aborts the read with an
                // InputDataException naming the tag.
                Type TypeOfElementToDeserialize = OutObjectFactory.InstancePartagee.ObtientTypeDataParoiOpaqueExt(reader.Name);
                if (TypeOfElementToDeserialize == null) { throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name)); }

                XmlSerializer aSerializer = new XmlSerializer(TypeOfElementToDeserialize);
                // Deserialize reads the complete child element and leaves the reader ready for the
                // next loop test.
                IRT_Data_Paroi_Opaque_Ext aParoiExtET = (IRT_Data_Paroi_Opaque_Ext)aSerializer.Deserialize(reader);
                this.Add(aParoiExtET);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Paroi_Opaque_Ext aRtParoiExtET in this)
            {
                // Each entry is written with a serializer for its runtime class, so the XML tag
                // follows that class.
                var aSerializer = new XmlSerializer(aRtParoiExtET.GetType());
                aSerializer.Serialize(writer, aRtParoiExtET);
            }
        }
        #endregion

        #region "IRentaRo_Collection members"
        public Dictionary<Type, string> GetCollectionTypes()
        {
            // Returns a new dictionary rather than the factory's own. A repeated Type key in the
            // source would make Add throw ArgumentException.
            Dictionary<Type, string> retour = new Dictionary<Type, string>();

            foreach (KeyValuePair<Type, string> kvp in OutObjectFactory.InstancePartagee.ObtientTypesDataParoiOpaqueExt())
            {
                retour.Add(kvp.Key, kvp.Value);
            }

            return (retour);
        }
        #endregion
    }
}
