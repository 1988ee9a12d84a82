using RT2012.Extensions;
using RT2012.Extensions.ExtensionsManager;
using RentaRo;
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    ///     classe pour représenter une collection de generateur pour le thermique
    ///     </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Collection")]
    public class RT_Data_Generateur_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        /// <summary>
        ///     Constructeur de la classe
        ///     </summary>
        public RT_Data_Generateur_Collection()
        {
        }

        /// <summary>
        ///     Accession aux données d'un élément de la collection par son identifiant de position
        ///     </summary>
        public IRT_Data_Generateur this[int aIndice]   //attention indice doit etre égale pour toute les collection de type emission, distribution et generateur sur la base() l'IEnumerable
        {
            get
            {
                // Indexes by list position; to look up by the element's own Index, use
                // GetElementAtIndex or GetIdAtIndex.
                return ((IRT_Data_Generateur)this.List[aIndice]);
            }
        }

        /// <summary>
        ///     Ajout d'un générateur à la liste
        ///     </summary>
        /// <param name="aGenerateur">le générateur à ajouter</param>
        public void Add(IRT_Data_Generateur aGenerateur)
        {
            this.List.Add(aGenerateur);
        }

        /// <summary>
        ///     Suppression d'un générateur dans la liste à partir de son indice de position
        ///     </summary>
        /// <param name="aIndex">indice de position de l'élément à rechercher</param>
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Removes the first generator whose Index equals aIndex and returns before the
            // enumerator is advanced again.
            foreach (IRT_Data_Generateur lGenerateur in this)
            {
                if (lGenerateur.Index == aIndex)
                {
                    List.Remove(lGenerateur);
                    return;
                }
            }

            // Reached when no generator has that Index, including when the collection is empty.
            throw (new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas"));
        }

        /// <summary>
        ///     Accession aux données d'un élément de la collection à partir de son indice de position
        ///     </summary>
        /// <param name="aIndex">indice de position de l'élément à rechercher</param>
        public IRT_Data_Generateur GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Generateur lGenerateur in this)
            {
                if (lGenerateur.Index == aIndex)
                    return (lGenerateur);
            }

            throw (new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas"));
        }

        /// <summary>
        ///     Retourne le générateur à un index passé
        ///     </summary>
        /// <param name="aId">Identifiant de position de l'élément à rechercher</param>
        /// <returns>le générateur</returns>
        public IRT_Data_Generateur Get_At(int aId)
        {
            // Takes a list position, not an Index value.
            return ((IRT_Data_Generateur)this.List[aId]);
        }

        /// <summary>
        ///     Obtient l'indice de l'élément à partir de sa proprièté
        ///     </summary>
        /// <param name="aIndex">Indice à rechercher</param>
        public override int GetIdAtIndex(int aIndex)
        {
            // Returns the list position of the first matching Index, and throws InputDataException
            // when there is none.
            for (int indice = 0; indice < this.Count; indice++)
            {
                if (((IRT_Data_Generateur)this.List[indice]).Index == aIndex)
                    return (indice);
            }

            throw (new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas"));
        }

        public XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            bool tVide = reader.IsEmptyElement;
            // Steps inside the wrapper element so that each loop pass starts on one child element.
            reader.ReadStartElement();
            if (tVide)
                return;

            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;

                // Built-in names are checked before the extensions manager, so an extension cannot
                // take over these eight names. The two Gaz names map to the AbsoGaz classes.
                if (reader.Name == "Generateur_Combustion")
                    lType = typeof(RT_Data_Generateur_Combustion);
                else if (reader.Name == "Generateur_Effet_Joule")
                    lType = typeof(RT_Data_Generateur_Effet_Joule);
                else if (reader.Name == "Generateur_Poele_Insert")
                    lType = typeof(RT_Data_Generateur_Poele_Insert);
                else if (reader.Name == "Generateur_Reseau_Fourniture")
                    lType = typeof(RT_Data_Generateur_Reseau_Fourniture);
                else if (reader.Name == "Generateur_Thermodynamique_Gaz_Reversible")
                    lType = typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible);
                else if (reader.Name == "Generateur_Thermodynamique_Gaz_NonReversible")
                    lType = typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible);
                else if (reader.Name == "Generateur_Thermodynamique_Elec_Autre")
                    lType = typeof(RT_Data_Generateur_Thermodynamique_Elec_Autre);
                else if (reader.Name == "Generateur_Thermodynamique_Elec_NonReversible")
                    lType = typeof(RT_Data_Generateur_Thermodynamique_Elec_NonReversible);
                else
                    lType = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataGenerateurInstantane(reader.Name);

                if (lType == null)
                    throw (new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name));

                // A new serializer is built for each element because the concrete type can vary.
                XmlSerializer lExtSerialiseur = new XmlSerializer(lType);
                // The cast throws if the resolved type does not implement
                // IRT_Data_Generateur (the built-in generators and the IData_Generateur_Instantane_Extension plug-ins).
                IRT_Data_Generateur lGenerateur = (IRT_Data_Generateur)lExtSerialiseur.Deserialize(reader);
                this.Add(lGenerateur);
            }

            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Generateur lGenerateur in this)
            {
                // Each generator is written under its own type's root, which must match one of the
                // names in ReadXml for the file to be read back.
                XmlSerializer lExtSerialiseur = new XmlSerializer(lGenerateur.GetType());
                lExtSerialiseur.Serialize(writer, lGenerateur);
            }
        }

        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> lDictionnaire = new Dictionary<Type, string>();

            // These eight entries must stay in step with the names tested in ReadXml.
            lDictionnaire.Add(typeof(RT_Data_Generateur_Combustion), "Generateur_Combustion");
            lDictionnaire.Add(typeof(RT_Data_Generateur_Effet_Joule), "Generateur_Effet_Joule");
            lDictionnaire.Add(typeof(RT_Data_Generateur_Poele_Insert), "Generateur_Poele_Insert");
            lDictionnaire.Add(typeof(RT_Data_Generateur_Reseau_Fourniture), "Generateur_Reseau_Fourniture");
            lDictionnaire.Add(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible), "Generateur_Thermodynamique_Gaz_Reversible");
            lDictionnaire.Add(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible), "Generateur_Thermodynamique_Gaz_NonReversible");
            lDictionnaire.Add(typeof(RT_Data_Generateur_Thermodynamique_Elec_Autre), "Generateur_Thermodynamique_Elec_Autre");
            lDictionnaire.Add(typeof(RT_Data_Generateur_Thermodynamique_Elec_NonReversible), "Generateur_Thermodynamique_Elec_NonReversible");
            // Dictionary.Add throws if an extension returns a type already listed above.
            foreach (KeyValuePair<Type, string> tlType in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataGenerateurInstantane())
                lDictionnaire.Add(tlType.Key, tlType.Value);

            return (lDictionnaire);
        }
    }
}
