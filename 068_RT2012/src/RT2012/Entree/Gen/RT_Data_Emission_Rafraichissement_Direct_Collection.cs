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
    ///     classe pour représenter une collection de Emission_Rafraichissement_Direct pour le thermique
    ///     </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Emission_Rafraichissement_Direct_Collection")]
    public class RT_Data_Emission_Rafraichissement_Direct_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        /// <summary>
        ///     Constructeur de la classe
        ///     </summary>
        public RT_Data_Emission_Rafraichissement_Direct_Collection()
        {
        }

        /// <summary>
        ///     Accession aux données d'un élément de la collection par son identifiant de position
        ///     </summary>
        public IRT_Data_Emission_Rafraichissement_Direct this[int aIndice]   //attention indice doit etre égale pour toute les collection de type emission, distribution et generateur sur la base() l'IEnumerable
        {
            get
            {
                // Indexes by list position; to look up by the element's own Index, use
                // GetElementAtIndex or GetIdAtIndex.
                return ((IRT_Data_Emission_Rafraichissement_Direct)this.List[aIndice]);
            }
        }

        /// <summary>
        ///     Ajout d'une Emission_Rafraichissement à la liste
        ///     </summary>
        /// <param name="aEmRafDirect">l'Emission à ajouter</param>
        public void Add(IRT_Data_Emission_Rafraichissement_Direct aEmRafDirect)
        {
            this.List.Add(aEmRafDirect);
        }

        /// <summary>
        ///     Suppression d'une Emission_Rafraichissement dans la liste à partir de son indice de position
        ///     </summary>
        /// <param name="aIndex">indice de position de l'élément à rechercher</param>
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Removes the first element whose Index equals aIndex; the loop exits at once, so the
            // enumerator is not advanced after the list has changed.
            foreach (IRT_Data_Emission_Rafraichissement_Direct lEmRafDirect in this)
            {
                if (lEmRafDirect.Index == aIndex)
                {
                    List.Remove(lEmRafDirect);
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
        public IRT_Data_Emission_Rafraichissement_Direct GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Emission_Rafraichissement_Direct lEmRafDirect in this)
            {
                if (lEmRafDirect.Index == aIndex)
                    return (lEmRafDirect);
            }

            throw (new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas"));
        }

        /// <summary>
        ///     Retourne l'Emission_Rafraichissement_Direct à un index passé
        ///     </summary>
        /// <param name="aId">Identifiant de position de l'élément à rechercher</param>
        /// <returns>l'emission_Distribute</returns>
        public IRT_Data_Emission_Rafraichissement_Direct Get_At(int aId)
        {
            // Takes a list position, like the indexer, and not an Index value.
            return ((IRT_Data_Emission_Rafraichissement_Direct)this.List[aId]);
        }

        /// <summary>
        ///     Obtient l'indice de l'élément à partir de sa proprièté
        ///     </summary>
        /// <param name="aIndex">Indice à rechercher</param>
        public override int GetIdAtIndex(int aIndex)
        {
            // Returns the list position of the first element whose Index matches; unlike the
            // lookups above it throws InputDataException rather than IndexOutOfRangeException.
            for (int indice = 0; indice < this.Count; indice++)
            {
                if (((IRT_Data_Emission_Rafraichissement_Direct)this.List[indice]).Index == aIndex)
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
            // Moves to the collection's wrapper element and steps inside it, so that each loop
            // pass starts on one child element.
            reader.MoveToContent();
            bool isEmptyElement = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (isEmptyElement)
                return;

            // Stops at the wrapper's end tag.
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;
                // Every child element name must be resolved by the extensions manager; this
                // collection has no built-in element names.
                lType = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataEmissionRafraichissementDirect(reader.Name);

                if (lType == null)
                    throw (new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name));

                // A new serializer is built for each element because the concrete type can differ
                // from one element to the next.
                XmlSerializer lExtSerialiseur = new XmlSerializer(lType);
                // Deserialize consumes the element, so the reader is already on the next sibling
                // when the loop tests again.
                IRT_Data_Emission_Rafraichissement_Direct lEmission = (IRT_Data_Emission_Rafraichissement_Direct)lExtSerialiseur.Deserialize(reader);
                this.Add(lEmission);
            }

            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            // Writes each element under its concrete type's own root, which is the name ReadXml
            // then uses to find the type again.
            foreach (IRT_Data_Emission_Rafraichissement_Direct lEmission in this)
            {
                XmlSerializer lExtSerialiseur = new XmlSerializer(lEmission.GetType());
                lExtSerialiseur.Serialize(writer, lEmission);
            }
        }

        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> lDictionnaire = new Dictionary<Type, string>();

            // Dictionary.Add throws if a type is returned twice.
            foreach (KeyValuePair<Type, string> tlType in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataEmissionRafraichissementDirect())
                lDictionnaire.Add(tlType.Key, tlType.Value);

            return (lDictionnaire);
        }
    }
}
