/*
 * Keeps IRT_Data_Ventilation_Mecanique entries on top of RT_Data_Base_Collection and overrides its
 * RemoveElementAtIndex and GetIdAtIndex. Entries are found by list position or by their Index
 * property. The tag "Ventilation_Mecanique" is mapped directly to RT_Data_Ventilation_Mecanique in
 * both ReadXml and GetCollectionTypes. Every other tag goes through
 * Pool_ObjectFactory.ExtensionsManager. WriteXml serializes each entry under its runtime type.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using RE2020.ObjectManager;

namespace RE2020
{
    public class RT_Data_Ventilation_Mecanique_Collection : RT_Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, RE2020.GARTARADecoration.IRentaRo_Collection
    {
        #region Constructeur/Destructeur

        /// <summary> 
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Ventilation_Mecanique_Collection() : base()
        {
        }

        ~RT_Data_Ventilation_Mecanique_Collection()
        {
        }
        #endregion

        #region Indexeur

        public IRT_Data_Ventilation_Mecanique this[int aIndice]
        {
            get
            {
                // aIndice is a list position; it is not compared with any entry's Index.
                return (IRT_Data_Ventilation_Mecanique)this.List[aIndice];
            }
        }
        #endregion

        #region Méthodes génériques

        /// <summary>
        /// Ajoute un élément à la liste 
        /// </summary>
        /// <param name="aVentilationMecanique">VentilationMécanique à ajouter à la liste</param>
        public void Add(IRT_Data_Ventilation_Mecanique aVentilationMecanique)
        {
            // No Index check is made; a repeated Index is accepted here.
            this.List.Add(aVentilationMecanique);
        }

        /// <summary>
        /// Supprime un élément de la liste en fonction de l'index
        /// </summary>
        public override void RemoveElementAtIndex(Int32 aIndex)
        {
            // Matches on Index, not position, and removes only the first hit.
            foreach (IRT_Data_Ventilation_Mecanique Rt in this)
            {
                if (Rt.Index == aIndex)
                {
                    this.List.Remove(Rt);                   
                    // The method returns as soon as one entry is removed, so the foreach never
                    // continues over the modified list.
                    return;
                }
            }
            // An Index no entry has, or an empty collection, ends here.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Renvoie l'objet Donnees à partir de son index
        /// </summary>
        public IRT_Data_Ventilation_Mecanique GetElementAtIndex(Int32 aIndex)
        {
            // Returns the first entry in list order whose Index equals aIndex.
            foreach (IRT_Data_Ventilation_Mecanique Rt in this)
            {
                if (Rt.Index == aIndex)
                {
                    return Rt;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public IRT_Data_Ventilation_Mecanique Get_At(Int32 aId)
        {
            // aId is a list position, such as the result of GetIdAtIndex.
            return (IRT_Data_Ventilation_Mecanique)this.List[aId];
        }
        /// <summary>
        /// Renvoie l' ID de l'objet donnee à partir son index
        /// </summary>
        public override int GetIdAtIndex(Int32 aIndex)
        {
            // With Index values 1, 4, 9, GetIdAtIndex(9) returns 2.
            for (Int32 i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Ventilation_Mecanique)this.List[i]).Index == aIndex)
                {
                    return i;
                }
            }
            // This method signals a miss with InputDataException, while the two lookups above
            // throw IndexOutOfRangeException.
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

            if (reader.IsEmptyElement)
            {
                // An empty element such as <X/> is consumed with a single Read, because it has no
                // end tag for ReadEndElement.
                reader.Read();
                return;
            }

            reader.ReadStartElement();

            while (reader.NodeType == XmlNodeType.Element)
            {
                Type aTypeOfElementToDeserialize;
                // The built-in class is matched by its fixed tag before the extension manager is
                // asked, so this name is resolved even if the extensions do not list it.
                if (reader.Name == "Ventilation_Mecanique")
                {
                    aTypeOfElementToDeserialize = typeof(RT_Data_Ventilation_Mecanique);
                }
                else
                {
                    aTypeOfElementToDeserialize = Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataVentilationMecanique(reader.Name);
                }
                if (aTypeOfElementToDeserialize == null)
                {
                    // This InputDataException also receives the collection and the offending tag,
                    // not only the message.
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                }
                var aSerializer = new XmlSerializer(aTypeOfElementToDeserialize);
                // Deserialize consumes the child element, so the loop test next sees a sibling or
                // the closing tag.
                IRT_Data_Ventilation_Mecanique aVentMeca = (IRT_Data_Ventilation_Mecanique)aSerializer.Deserialize(reader);

                this.Add(aVentMeca);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Ventilation_Mecanique aRtVentMeca in this)
            {
                // The serializer is built per entry from its runtime type, so extension classes
                // are written under their own tags.
                var aSerializer = new XmlSerializer(aRtVentMeca.GetType());
                aSerializer.Serialize(writer, aRtVentMeca);
            }
        }
        #endregion

        #region "IRentaRo_Collection members"
        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> retour = new Dictionary<Type, string>();

            // The built-in entry goes in first. If the extension manager also returned
            // RT_Data_Ventilation_Mecanique, Add would throw ArgumentException for the repeated
            // key.
            retour.Add(typeof(RT_Data_Ventilation_Mecanique), "Ventilation_Mecanique");

            foreach (KeyValuePair<Type, string> kvp in Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataVentilationMecanique())
            {
                retour.Add(kvp.Key, kvp.Value);
            }

            return (retour);
        }
        #endregion
    }
}
