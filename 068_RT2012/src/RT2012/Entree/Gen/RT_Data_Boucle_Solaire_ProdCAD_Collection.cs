using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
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
    ///     classe pour représenter une collection de generateur pour le thermique
    ///     </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Boucle_Solaire_ProdCAD_Collection")]
    public class RT_Data_Boucle_Solaire_ProdCAD_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        /// <summary>
        ///     Constructeur de la classe
        ///     </summary>
        public RT_Data_Boucle_Solaire_ProdCAD_Collection()
        {
        }

        /// <summary>
        ///     Accession aux données d'un élément de la collection par son identifiant de position
        ///     </summary>
        public IRT_Data_Boucle_Solaire this[int aIndice]   //attention indice doit etre égale pour toute les collection de type emission, distribution et generateur sur la base() l'IEnumerable
        {
            get
            {
                // Indexes by list position; to look up by the element's own Index, use
                // GetElementAtIndex or GetIdAtIndex.
                return ((IRT_Data_Boucle_Solaire)this.List[aIndice]);
            }
        }

        /// <summary>
        ///     Ajout d'une boucle à la liste
        ///     </summary>
        /// <param name="aBoucle_Solaire">le générateur à ajouter</param>
        public void Add(IRT_Data_Boucle_Solaire aBoucle_Solaire)
        {
            this.List.Add(aBoucle_Solaire);
        }

        /// <summary>
        ///     Suppression d'une boucle dans la liste à partir de son indice de position
        ///     </summary>
        /// <param name="aIndex">indice de position de l'élément à rechercher</param>
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Removes the first element whose Index equals aIndex and returns before the
            // enumerator is advanced again.
            foreach (IRT_Data_Boucle_Solaire lBoucle_Solaire in this)
            {
                if (lBoucle_Solaire.Index == aIndex)
                {
                    List.Remove(lBoucle_Solaire);
                    return;
                }
            }

            // Reached when no element has that Index, including when the collection is empty.
            throw (new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas"));
        }

        /// <summary>
        ///     Accession aux données d'un élément de la collection à partir de son indice de position
        ///     </summary>
        /// <param name="aIndex">indice de position de l'élément à rechercher</param>
        public IRT_Data_Boucle_Solaire GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Boucle_Solaire lBoucle_Solaire in this)
            {
                if (lBoucle_Solaire.Index == aIndex)
                    return (lBoucle_Solaire);
            }

            throw (new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas"));
        }

        /// <summary>
        ///     Retourne le générateur à un index passé
        ///     </summary>
        /// <param name="aId">Identifiant de position de l'élément à rechercher</param>
        /// <returns>la boucle</returns>
        public IRT_Data_Boucle_Solaire Get_At(int aId)
        {
            // Takes a list position, not an Index value.
            return ((IRT_Data_Boucle_Solaire)this.List[aId]);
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
                if (((IRT_Data_Boucle_Solaire)this.List[indice]).Index == aIndex)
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
            if (reader.IsEmptyElement)
            {
                reader.Read();
                return;
            }
            reader.ReadStartElement();

            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;

                // The built-in name is checked first, so an extension registered under
                // Boucle_Solaire_ProdCAD is never used for reading.
                if (reader.Name == "Boucle_Solaire_ProdCAD")
                    lType = typeof(RT_Data_Boucle_Solaire_ProdCAD);
                else
                    lType = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataBoucleSolaireProdCAD(reader.Name);

                if (lType == null)
                    throw (new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name));

                // A new serializer is built for each element because the concrete type can vary.
                XmlSerializer lExtSerialiseur = new XmlSerializer(lType);
                IRT_Data_Boucle_Solaire lBoucle_Solaire = (IRT_Data_Boucle_Solaire)lExtSerialiseur.Deserialize(reader);
                this.Add(lBoucle_Solaire);
            }

            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Boucle_Solaire lBoucle_Solaire in this)
            {
                XmlSerializer lExtSerialiseur = new XmlSerializer(lBoucle_Solaire.GetType());
                // The built-in class writes the root Boucle_Solaire_ProdCAD, the same name ReadXml
                // tests for.
                lExtSerialiseur.Serialize(writer, lBoucle_Solaire);
            }
        }

        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> lDictionnaire = new Dictionary<Type, string>();

            // The built-in type is entered first, so an extension that returns the same type makes
            // Add throw.
            lDictionnaire.Add(typeof(RT_Data_Boucle_Solaire_ProdCAD), "Boucle_Solaire_ProdCAD");

            foreach (KeyValuePair<Type, string> tlType in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataBoucleSolaireProdCAD())
                lDictionnaire.Add(tlType.Key, tlType.Value);

            return (lDictionnaire);
        }
    }
}
