using RentaRo;
using RT2012;
using RT2012.Extensions;
using RT2012.Extensions.ExtensionsManager;
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    ///     classe pour représenter une collection de Distribution_Rafraichissement_Direct pour le thermique
    ///     </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Distribution_Rafraichissement_Direct_Collection")]
    public class RT_Data_Distribution_Rafraichissement_Direct_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        /// <summary>
        ///     Constructeur de la classe
        ///     </summary>
        public RT_Data_Distribution_Rafraichissement_Direct_Collection()
        {
        }

        /// <summary>
        ///     Accession aux données d'un élément de la collection par son identifiant de position
        ///     </summary>
        public IRT_Data_Distribution_Rafraichissement_Direct this[int aIndice]   //attention indice doit etre égale pour toute les collection de type emission, distribution et generateur sur la base() l'IEnumerable
        {
            get
            {
                // Indexes by list position; to look up by the element's own Index, use
                // GetElementAtIndex or GetIdAtIndex.
                return ((IRT_Data_Distribution_Rafraichissement_Direct)this.List[aIndice]);
            }
        }

        /// <summary>
        ///     Ajout d'une Distribution_Rafraichissement à la liste
        ///     </summary>
        /// <param name="aDistafDirect">la Distribution à ajouter</param>
        public void Add(IRT_Data_Distribution_Rafraichissement_Direct aDistafDirect)
        {
            this.List.Add(aDistafDirect);
        }

        /// <summary>
        ///     Suppression d'une Distribution_Rafraichissement dans la liste à partir de son indice de position
        ///     </summary>
        /// <param name="aIndex">indice de position de l'élément à rechercher</param>
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Removes the first element whose Index equals aIndex and returns before the
            // enumerator is advanced again.
            foreach (IRT_Data_Distribution_Rafraichissement_Direct lDistafDirect in this)
            {
                if (lDistafDirect.Index == aIndex)
                {
                    List.Remove(lDistafDirect);
                    return;
                }
            }

            // Reached only when no element has that Index, including when the collection is empty.
            throw (new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas"));
        }

        /// <summary>
        ///     Accession aux données d'un élément de la collection à partir de son indice de position
        ///     </summary>
        /// <param name="aIndex">indice de position de l'élément à rechercher</param>
        public IRT_Data_Distribution_Rafraichissement_Direct GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Distribution_Rafraichissement_Direct lDistafDirect in this)
            {
                if (lDistafDirect.Index == aIndex)
                    return (lDistafDirect);
            }

            throw (new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas"));
        }

        /// <summary>
        ///     Retourne l'Distribution_Rafraichissement_Direct à un index passé
        ///     </summary>
        /// <param name="aId">Identifiant de position de l'élément à rechercher</param>
        /// <returns>l'emission_Distribute</returns>
        public IRT_Data_Distribution_Rafraichissement_Direct Get_At(int aId)
        {
            // Takes a list position, like the indexer, and not an Index value.
            return ((IRT_Data_Distribution_Rafraichissement_Direct)this.List[aId]);
        }

        /// <summary>
        ///     Obtient l'indice de l'élément à partir de sa proprièté
        ///     </summary>
        /// <param name="aIndex">Indice à rechercher</param>
        public override int GetIdAtIndex(int aIndex)
        {
            // Returns the list position of the first element whose Index matches, and throws
            // InputDataException when there is none.
            for (int indice = 0; indice < this.Count; indice++)
            {
                if (((IRT_Data_Distribution_Rafraichissement_Direct)this.List[indice]).Index == aIndex)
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
            // Steps inside the wrapper element so that each loop pass starts on one child element.
            reader.MoveToContent();
            bool isEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (isEmpty)
                return;

            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;
                // All child names are resolved through the extensions manager; there are no
                // built-in types here.
                lType = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataDistributionRafraichissementDirect(reader.Name);

                if (lType == null)
                    throw (new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name));

                // A new serializer is built for each element because the concrete type can vary.
                XmlSerializer lExtSerialiseur = new XmlSerializer(lType);
                // Deserialize consumes the element and leaves the reader on the next sibling or on
                // the end tag.
                IRT_Data_Distribution_Rafraichissement_Direct lDistribution = (IRT_Data_Distribution_Rafraichissement_Direct)lExtSerialiseur.Deserialize(reader);
                this.Add(lDistribution);
            }

            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Distribution_Rafraichissement_Direct lDistribution in this)
            {
                // The concrete type's root name must match a name the extensions manager can
                // resolve, otherwise the file cannot be read back.
                XmlSerializer lExtSerialiseur = new XmlSerializer(lDistribution.GetType());
                lExtSerialiseur.Serialize(writer, lDistribution);
            }
        }

        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> lDictionnaire = new Dictionary<Type, string>();

            // Dictionary.Add throws if the manager returns the same type twice.
            foreach (KeyValuePair<Type, string> tlType in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionRafraichissementDirect())
                lDictionnaire.Add(tlType.Key, tlType.Value);

            return (lDictionnaire);
        }
    }
}
