using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Classe de distribution intergroupe 
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Distribution_Intergroupe_Chaud))]
    [XmlRoot("Distribution_Intergroupe_Chaud")]
    public class RT_Data_Distribution_Intergroupe_Chaud : RT_Data_Distribution_Intergroupe, IRT_Data_Distribution_Intergroupe_Chaud
    {
        #region Accesseurs - Mutateurs

        /// <summary>
        /// Accesseur mutateur du coefficient de transmission thermique linéique spécfique en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Prim_Ch { get; set; }

        /// <summary>
        /// Accesseur mutateur du coefficient de transmission thermique linéique spécfique hors volume chauffé en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Prim_Ch { get; set; }

        /// <summary>
        /// accesseur et mutateur du mode de gestion du circulateur du réseau
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau intergroupe en chauffage", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_Prim_Ch { get; set; }

        /// <summary>
        /// accesseur et mutateur de la puissance absorbée du circulateur du réseau intergroupe en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau intergroupe en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Pcirc_Prim_Ch { get; set; }


        #endregion

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Distribution_Intergroupe_Chaud() : base() { }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Intergroupe_Chaud() { }
    }

    /// <summary>
    /// classe collection des données distribution intergroupe
    /// </summary>
    public class RT_Data_Distribution_Intergroupe_Chaud_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        /// <summary>
        /// Constructeur
        /// </summary>        
        public RT_Data_Distribution_Intergroupe_Chaud_Collection() : base() { }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Intergroupe_Chaud_Collection() { }

        /// <summary>
        /// ACCESSEUR de la liste d'objets au sein de la collection
        /// </summary>
        /// <param name="aIndice"></param>
        /// <returns></returns>
        public IRT_Data_Distribution_Intergroupe_Chaud this[int aIndice]
        {
            // Looks up by position in the list, not by the element's Index. The two differ once an
            // element has been removed from the middle.
            get { return (IRT_Data_Distribution_Intergroupe_Chaud)List[aIndice]; }
        }

        /// <summary>
        /// Fonction ajoutée pour l'ajout d'une distribution intergroupe chaud
        /// </summary>
        /// <param name="aDistributionIntergroupeChaud">Distribution intergroupe chaud à ajouter</param>
        public void Add(IRT_Data_Distribution_Intergroupe_Chaud aDistributionIntergroupeChaud)
        {
            List.Add(aDistributionIntergroupeChaud);
        }

        /// <summary>
        /// méthode qui permet de surcharger la méthode RemoveElementAtIndex de la classe de base puisque pour l'instant les index ne sont pas chronlogiques comme il faut à suite des manipulations pour la gestion de l'arbre fluide pour la suppresion d'un élément au milieu
        /// </summary>
        /// <param name="aIndex">indice de l'élement à supprimer</param>        
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Matches on the element's Index property. It returns straight after Remove, so the
            // enumeration never continues over the modified list.
            foreach (IRT_Data_Distribution_Intergroupe_Chaud lObjet in this)
            {
                if (lObjet.Index == aIndex)
                {
                    this.List.Remove(lObjet);
                    return;
                }
            }
            // When no element carries that Index this throws IndexOutOfRangeException, whereas
            // GetIdAtIndex throws InputDataException for the same case.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }


        /// <summary>
        /// méthode qui permet de surcharger la méthode GetIdAtIndex de la classe de base puisque pour l'instant les index ne sont pas chronlogiques comme il faut à suite des manipulations pour la gestion de l'arbre fluide pour la suppresion d'un élément au milieu
        /// </summary>
        /// <param name="aIndex">indice de l'élement dont on retient le numéro dans la liste</param>
        /// <returns>numéro de l'élement dans la liste, il peut servir dans le Eng file notamment dans le cas de collections avec des éléments supprimés pour avoir un moyen de récupérer l'id relative</returns>
        public override int GetIdAtIndex(int aIndex)
        {
            // Turns an Index into a list position. Example: with elements indexed 0, 1, 2 and the
            // one with Index 1 removed, asking for Index 2 returns 1.
            for (int aCpt = 0; aCpt < Count; aCpt++)
            {
                if (((IRT_Data_Distribution_Intergroupe_Chaud)this.List[aCpt]).Index == aIndex)
                {
                    return aCpt;
                }
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }


        #region methodes IXMLSerializable
        /// <summary>
        /// renvoi le schema de l'objet sérialisé (ici pas de schema)
        /// </summary>
        /// <returns>Null</returns>
        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return null;
        }

        /// <summary>
        /// Méthode de lecture des données d'entrée distribution intergroupe
        /// </summary>
        /// <param name="reader"></param>
        public void ReadXml(System.Xml.XmlReader reader)
        {
            // Skips to the collection's own wrapper element and consumes its start tag before
            // reading the children.
            reader.MoveToContent();
            bool lIsEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (lIsEmpty) { return; }
            // Each Deserialize call consumes one whole child element. The loop stops at the first
            // node that is not an element, expected to be the wrapper's end tag.
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                Type lType = null;

                // The built-in element name is checked first. Any other name is resolved through
                // the extensions manager, so extension types can live in the same collection.
                if ((reader.Name == "Distribution_Intergroupe_Chaud")) { lType = typeof(RT_Data_Distribution_Intergroupe_Chaud); }
                else { lType = RE2020.ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataDistributionIntergroupeChaud(reader.Name); }

                // An unrecognised element name throws rather than being skipped.
                if (lType == null) { throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name); }

                // The serializer is built per element from the resolved type, so each subtype is
                // read with its own root name.
                XmlSerializer ser = new XmlSerializer(lType);
                // The resolved type must implement IRT_Data_Distribution_Intergroupe_Chaud, or the
                // cast throws InvalidCastException.
                IRT_Data_Distribution_Intergroupe_Chaud lDataDistributionIntergroupe = (IRT_Data_Distribution_Intergroupe_Chaud)ser.Deserialize(reader);
                this.Add(lDataDistributionIntergroupe);
            }
            reader.ReadEndElement();
        }

        /// <summary>
        /// Méthode d'écriture des données d'entrée des distributions intergroupe chauds (uniquement utilisé en test unitaire)
        /// </summary>
        /// <param name="writer">XML writer</param>
        public void WriteXml(System.Xml.XmlWriter writer)
        {
            //sérialiser le contenu
            foreach (IRT_Data_Distribution_Intergroupe_Chaud lDistribution in this)
            {
                // The serializer uses the runtime type, so each element is written under the root
                // name of its own type, which ReadXml maps back by name. The wrapper element is
                // written by the caller.
                XmlSerializer ser = new XmlSerializer(lDistribution.GetType());
                ser.Serialize(writer, lDistribution);
            }
        }

        /// <summary>
        /// Obtient le type des données
        /// </summary>
        /// <returns>dictionnaire type et nom XML sous lequel sera sérialisé la donnée</returns>
        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> lTypes = new Dictionary<Type, string>();
            // The built-in type is entered first. Dictionary.Add throws ArgumentException if an
            // extension returns a type already present.
            lTypes.Add(typeof(RT_Data_Distribution_Intergroupe_Chaud), "Distribution_Intergroupe_Chaud");

            //ajout des extentions
            foreach (KeyValuePair<Type, string> lKVP in RE2020.ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataDistributionIntergroupeChaud())
            {
                lTypes.Add(lKVP.Key, lKVP.Value);
            }        

            return lTypes;
        }
        #endregion
    }
}
