/*
 * Keeps a list of IRT_Data_Masque entries, addressed either by list position or by each entry's
 * Index property, and reads and writes them as XML. OutObjectFactory.InstancePartagee supplies the
 * concrete types. ReadXml asks it for the class behind each child tag, and GetCollectionTypes
 * copies its full type-to-name map. WriteXml lets each entry serialize under its own runtime type.
 * RemoveElementAtIndex and GetElementAtIndex act only on the first Index match, so entries whose
 * Index repeats stay hidden from them until CheckUniqueness rejects the data.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RE2020
{
    public class Data_Masque_Collection : Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, RE2020.GARTARADecoration.IRentaRo_Collection
    {
        #region Constructeur/Destructeur

        /// <summary> 
        /// Constructeur par défaut
        /// </summary>
        public Data_Masque_Collection() : base()
        {
        }
        #endregion

        #region Indexeur

        public IRT_Data_Masque this[int aIndice]
        {
            get
            {
                // aIndice is a position in List, not an Index value.
                return (IRT_Data_Masque)this.List[aIndice];
            }
        }
        #endregion

        #region Méthodes génériques

        /// <summary>
        /// Ajoute un élément à la liste 
        /// </summary>
        /// <param name="aMasque">Masque à ajouter à la liste</param>
        public void Add(IRT_Data_Masque aMasque)
        {
            // Appends without checking Index; a repeated value is only detected later by
            // CheckUniqueness.
            this.List.Add(aMasque);
        }

        /// <summary>
        /// Vérifie l'unicité des indexes dans la collection
        /// </summary>
        public override void CheckUniqueness()
        {
            // Indices seen so far. With Index values 3, 3, the second entry throws naming index 3.
            List<Int32> IndexList = new List<Int32>();
            foreach (IRT_Data_Masque value in this)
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
            foreach (IRT_Data_Masque Rt in this)
            {
                if (Rt.Index == aIndex)
                {
                    // Only the first entry whose Index equals aIndex is removed.
                    this.List.Remove(Rt);                   
                    // The method returns at once after Remove, so the loop never continues over
                    // the modified list.
                    return;
                }
            }
            // This line is reached when no entry has that Index, which is always the case for an
            // empty collection.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Renvoie l'objet Donnees à partir de son index
        /// </summary>
        public IRT_Data_Masque GetElementAtIndex(Int32 aIndex)
        {
            // Searches by Index property in list order and returns the first hit.
            foreach (IRT_Data_Masque Rt in this)
            {
                if (Rt.Index == aIndex)
                {
                    return Rt;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public IRT_Data_Masque Get_At(Int32 aId)
        {
            // aId is a list position. It pairs with GetIdAtIndex, which produces such positions.
            return (IRT_Data_Masque)this.List[aId];
        }
        /// <summary>
        /// Renvoie l' ID de l'objet Donnees à partir son index
        /// </summary>
        public Int32 GetIdAtIndex(Int32 aIndex)
        {
            // With Index values 10, 20 in that order, GetIdAtIndex(20) returns 1.
            for (Int32 i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Masque)this.List[i]).Index == aIndex)
                {
                    return i;
                }
            }
            // The missing case throws InputDataException here, while the other Index lookups throw
            // IndexOutOfRangeException.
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
            // IsEmptyElement must be read before ReadStartElement, because that call moves the
            // reader off the element and would change the answer.
            bool isEmptyElement = reader.IsEmptyElement;

            // On an empty element this consumes the whole <X/>. That is why the code returns
            // straight after, with no ReadEndElement.
            reader.ReadStartElement();
            if (isEmptyElement)
            {
                return;
            }
            while (reader.NodeType == XmlNodeType.Element)
            {
                // An unknown tag yields null from the factory and stops the read with an
                // InputDataException.
                Type TypeOfElementToDeserialize = OutObjectFactory.InstancePartagee.ObtientTypeDataMasque(reader.Name);
                if (TypeOfElementToDeserialize == null)
                {
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name));
                }
                else
                {
                    XmlSerializer aSerializer = new XmlSerializer(TypeOfElementToDeserialize);
                    // Deserialize reads the full child element, so the while test then sees the
                    // next sibling or the closing tag.
                    IRT_Data_Masque aMasque = (IRT_Data_Masque)aSerializer.Deserialize(reader);
                    this.Add(aMasque);
                }
            }
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Masque aRtMasque in this)
            {
                // The serializer is chosen from the runtime type, so each entry is written under
                // its concrete class's tag.
                XmlSerializer aSerializerMasque = new XmlSerializer(aRtMasque.GetType());
                aSerializerMasque.Serialize(writer, aRtMasque);
            }
        }
        #endregion

        #region "IRentaRo_Collection members"
        public Dictionary<Type, string> GetCollectionTypes()
        {
            // The map is copied into a new dictionary. A Type appearing twice in the source would
            // make Add throw ArgumentException.
            Dictionary<Type, string> retour = new Dictionary<Type, string>();

            foreach (KeyValuePair<Type, string> kvp in OutObjectFactory.InstancePartagee.ObtientTypesDataMasque())
            {
                retour.Add(kvp.Key, kvp.Value);
            }

            return (retour);
        }
        #endregion   
    }
}
