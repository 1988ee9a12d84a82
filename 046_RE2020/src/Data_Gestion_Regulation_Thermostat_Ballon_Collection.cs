/*
 * Holds a list of IRT_Data_Gestion_Regulation_Thermostat_Ballon objects that can be reached in two
 * ways: by list position, or by each element's own Index property. ReadXml rebuilds the list from
 * child elements. Pool_ObjectFactory.ExtensionsManager turns each tag name into a concrete type.
 * WriteXml writes each element back with a serializer built for its runtime type.
 * GetCollectionTypes copies that same factory's type-to-name map. The Index-based lookups stop at
 * the first match, so elements whose Index repeats cannot be reached through them.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using RE2020.ObjectManager;

namespace RE2020
{
    public class Data_Gestion_Regulation_Thermostat_Ballon_Collection : Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, RE2020.GARTARADecoration.IRentaRo_Collection
    {
        #region Constructeur/Destructeur

        /// <summary> 
        /// Constructeur par défaut
        /// </summary>
        public Data_Gestion_Regulation_Thermostat_Ballon_Collection() : base()
        {
        }
        #endregion

        #region Indexeur

        /// <summary>
        /// aIndice is a list position, not the element's Index property, and it is passed straight
        /// to List.
        /// </summary>
        public IRT_Data_Gestion_Regulation_Thermostat_Ballon this[int aIndice]
        {
            get
            {
                return (IRT_Data_Gestion_Regulation_Thermostat_Ballon)this.List[aIndice];
            }            
        }
        #endregion

        #region Méthodes génériques

        /// <summary>
        /// Ajoute un élément à la liste 
        /// </summary>
        /// <param name="aBallon">Ballon à ajouter à la liste</param>
        public void Add(IRT_Data_Gestion_Regulation_Thermostat_Ballon aBallon)
        {
            // No check for a repeated Index is made here; duplicates are only caught when
            // CheckUniqueness runs.
            this.List.Add(aBallon);
        }

        /// <summary>
        /// Supprime un élément de la liste en fonction de l'index
        /// </summary>
        public void RemoveElementAtIndex(Int32 aIndex)
        {
            // Matches on the element's Index property, not its position, and removes only the
            // first element that matches.
            foreach (IRT_Data_Gestion_Regulation_Thermostat_Ballon Rt in this)
            {
                if (Rt.Index == aIndex)
                {
                    this.List.Remove(Rt);                   
                    // The method returns right after Remove, so the foreach never steps on through
                    // the list it has just changed.
                    return;
                }
            }
            // This line is reached whenever no element carries aIndex, and always on an empty
            // collection.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Renvoie l'objet Donnees à partir de son index
        /// </summary>
        public IRT_Data_Gestion_Regulation_Thermostat_Ballon GetElementAtIndex(Int32 aIndex)
        {
            // Linear scan in list order. With Index values 5, 7, 9 and aIndex 7, it returns the
            // second element.
            foreach (IRT_Data_Gestion_Regulation_Thermostat_Ballon Rt in this)
            {
                if (Rt.Index == aIndex)
                {
                    return Rt;
                }
            }
            // Same exception type as RemoveElementAtIndex. GetIdAtIndex throws InputDataException
            // for the same missing case, so a caller catching one type will not catch the other.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// aId is a list position, like the indexer takes, for example a value returned by
        /// GetIdAtIndex.
        /// </summary>
        public IRT_Data_Gestion_Regulation_Thermostat_Ballon Get_At(Int32 aId)
        {
            return (IRT_Data_Gestion_Regulation_Thermostat_Ballon)this.List[aId];
        }
        /// <summary>
        /// Renvoie l' ID de l'objet Donnees à partir son index
        /// </summary>
        public Int32 GetIdAtIndex(Int32 aIndex)
        {
            // Converts an Index value into a list position. With Index values 5, 7, 9 in that
            // order, GetIdAtIndex(7) returns 1.
            for (Int32 i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Gestion_Regulation_Thermostat_Ballon)this.List[i]).Index == aIndex)
                {
                    return i;
                }
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Vérifie l'unicité des indexes dans la collection
        /// </summary>
        public override void CheckUniqueness()
        {
            // Each Index is compared with all earlier ones. With Index values 1, 2, 1, the third
            // element throws naming index 1, and the check stops at that first repeat.
            List<Int32> IndexList = new List<Int32>();
            foreach (IRT_Data_Gestion_Regulation_Thermostat_Ballon value in this)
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
                // An element such as <X/> has no end tag, so Read consumes it whole. The
                // ReadStartElement/ReadEndElement pair below is only used when there is content to
                // close.
                reader.Read();
                return;
            }

            reader.ReadStartElement();

            // Each child element is one entry. The loop ends at the first node that is not an
            // element, normally the closing tag.
            while (reader.NodeType == XmlNodeType.Element)
            {
                // The tag name chooses the concrete class. A tag the factory does not know yields
                // null and aborts the whole read.
                Type TypeOfElementToDeserialize = Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataGestionRegulationThermostat(reader.Name);
                if (TypeOfElementToDeserialize == null) 
                { 
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name));                            
                }

                XmlSerializer aSerializer = new XmlSerializer(TypeOfElementToDeserialize);
                // Deserialize consumes the whole child element, which leaves the reader on the
                // next sibling or on the parent's end tag for the loop test.
                IRT_Data_Gestion_Regulation_Thermostat_Ballon aRtBallon = (IRT_Data_Gestion_Regulation_Thermostat_Ballon)aSerializer.Deserialize(reader);
                this.Add(aRtBallon);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Gestion_Regulation_Thermostat_Ballon aRtBallon in this)
            {
                // The serializer is built for the runtime type, so the written tag comes from that
                // type rather than from the interface.
                XmlSerializer aSerialiazerBallon = new XmlSerializer(aRtBallon.GetType());
                aSerialiazerBallon.Serialize(writer, aRtBallon);
            }
        }
        #endregion

        #region "IRentaRo_Collection members"
        public Dictionary<Type, string> GetCollectionTypes()
        {
            // A new dictionary is built, so editing the result leaves the factory's data alone.
            // Add throws ArgumentException if the source yields the same Type twice.
            Dictionary<Type, string> retour = new Dictionary<Type, string>();            

            foreach (KeyValuePair<Type, string> kvp in Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataGestionRegulationThermostat())
            {
                retour.Add(kvp.Key, kvp.Value);
            }

            return (retour);
        }
        #endregion
    }
}
