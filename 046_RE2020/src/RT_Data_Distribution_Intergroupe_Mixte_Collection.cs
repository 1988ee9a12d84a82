using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// classe collection des données distribution intergroupe mixte
    /// </summary>
    public class RT_Data_Distribution_Intergroupe_Mixte_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        /// <summary>
        /// Constructeur
        /// </summary>        
        public RT_Data_Distribution_Intergroupe_Mixte_Collection() : base() { }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Intergroupe_Mixte_Collection() { }

        /// <summary>
        /// ACCESSEUR de la liste d'objets au sein de la collection
        /// </summary>
        /// <param name="aIndice"></param>
        /// <returns></returns>
        public IRT_Data_Distribution_Intergroupe_Mixte this[int aIndice]
        {
            // Position-based access. To look an element up by its Index, use GetElementAtIndex.
            get { return (IRT_Data_Distribution_Intergroupe_Mixte)List[aIndice]; }
        }

        /// <summary>
        /// Fonction ajoutée pour l'ajout d'une distribution intergroupe mixte
        /// </summary>
        /// <param name="aDistributionIntergroupeMixte">Distribution intergroupe mixte à ajouter</param>
        public void Add(IRT_Data_Distribution_Intergroupe_Mixte aDistributionIntergroupeMixte)
        {
            List.Add(aDistributionIntergroupeMixte);
        }

        /// <summary>
        /// méthode qui permet de surcharger la méthode RemoveElementAtIndex de la classe de base puisque pour l'instant les index ne sont pas chronlogiques comme il faut à suite des manipulations pour la gestion de l'arbre fluide pour la suppresion d'un élément au milieu
        /// </summary>
        /// <param name="aIndex">indice de l'élement à supprimer</param>        
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Matches on Index and returns right after Remove, so the loop never moves on after
            // the list has changed.
            foreach (IRT_Data_Distribution_Intergroupe_Mixte lObjet in this)
            {
                if (lObjet.Index == aIndex)
                {
                    this.List.Remove(lObjet);
                    return;
                }
            }
            // When no element has that Index this throws IndexOutOfRangeException.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// méthode qui renvoi l'élement à l'index demandé
        /// </summary>
        /// <param name="aIndex">indice de l'élement recherché</param>        
        public IRT_Data_Distribution_Intergroupe_Mixte GetElementAtIndex(int aIndex)
        {
            // Returns the first element whose Index equals aIndex, regardless of its position. It
            // throws IndexOutOfRangeException when none matches.
            foreach (IRT_Data_Distribution_Intergroupe_Mixte lObjet in this)
            {
                if (lObjet.Index == aIndex)
                {
                    return lObjet;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// méthode qui permet de surcharger la méthode GetIdAtIndex de la classe de base puisque pour l'instant les index ne sont pas chronlogiques comme il faut à suite des manipulations pour la gestion de l'arbre fluide pour la suppresion d'un élément au milieu
        /// </summary>
        /// <param name="aIndex">indice de l'élement dont on retient le numéro dans la liste</param>
        /// <returns>numéro de l'élement dans la liste, il peut servir dans le Eng file notamment dans le cas de collections avec des éléments supprimés pour avoir un moyen de récupérer l'id relative</returns>
        public override int GetIdAtIndex(int aIndex)
        {
            // Converts an Index into the element's current position. Example: with elements
            // indexed 0, 2, 5 left after removals, asking for Index 5 returns 2.
            for (int aCpt = 0; aCpt < Count; aCpt++)
            {
                if (((IRT_Data_Distribution_Intergroupe_Mixte)this.List[aCpt]).Index == aIndex)
                {
                    return aCpt;
                }
            }
            // This lookup failure is reported as InputDataException, while the two methods above
            // throw IndexOutOfRangeException.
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
        /// Méthode de lecture des données d'entrée de la distribution intergroupe mixte
        /// </summary>
        /// <param name="reader"></param>
        public void ReadXml(System.Xml.XmlReader reader)
        {
            reader.MoveToContent();
            bool lEstVide = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (lEstVide) { return; }
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                // There is no built-in mixed type. Every element name goes through the extensions
                // manager, so without a registered extension any child element makes the read
                // fail.
                Type lType = RE2020.ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataDistributionIntergroupeMixte(reader.Name);

                // An unknown name aborts the read rather than being skipped.
                if (lType == null) { throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name); }

                XmlSerializer ser = new XmlSerializer(lType);
                // The extension type must implement IRT_Data_Distribution_Intergroupe_Mixte, or
                // this cast throws InvalidCastException.
                IRT_Data_Distribution_Intergroupe_Mixte lDataDistributionIntergroupe = (IRT_Data_Distribution_Intergroupe_Mixte)ser.Deserialize(reader);
                this.Add(lDataDistributionIntergroupe);
            }
            reader.ReadEndElement();
        }

        /// <summary>
        /// Méthode d'écriture des données d'entrée des distribution intergroupe mixte (uniquement utilisé en test unitaire)
        /// </summary>
        /// <param name="writer">XML writer</param>
        public void WriteXml(System.Xml.XmlWriter writer)
        {
            //sérialiser le contenu
            foreach (IRT_Data_Distribution_Intergroupe_Mixte lDistribution in this)
            {
                // The serializer is chosen from each element's runtime type, so the written root
                // name matches what the extension maps back on reading.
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
            // The dictionary starts empty because there is no built-in mixed type. With no
            // extensions registered, the method returns an empty dictionary.
            Dictionary<Type, string> lTypes = new Dictionary<Type, string>();

            //ajout des extentions
            foreach (KeyValuePair<Type, string> lKVP in RE2020.ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataDistributionIntergroupeMixte())
            {
                // A type returned twice by the extensions manager makes Dictionary.Add throw
                // ArgumentException.
                lTypes.Add(lKVP.Key, lKVP.Value);
            }

            return lTypes;
        }
        #endregion
    }
}
