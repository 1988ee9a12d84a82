using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// classe de données d'entrée de distribution intergroupe ECS
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Distribution_Intergroupe_ECS))]
    [XmlRoot("Distribution_Intergroupe_ECS")]
    public class RT_Data_Distribution_Intergroupe_ECS : RT_Data_Objet_Base, IRT_Data_Distribution_Intergroupe_ECS
    {
        #region Accesseurs - Mutateurs
        /// <summary>
        /// accesseur et mutateur de la donnée  RT_Data_Distribution_Intergroupe_ECS.Type_Reseau_Intergroupe_ECS
        /// </summary>
        [RentaRo_Group("Caractéristiques")]
        [DataMember]
        [RentaRo_Property(Title = "Type du réseau de distribution intergroupe ECS", Value = "0")]        
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; set; }

        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.l_vc_prim_bcl_e
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double l_vc_prim_bcl_e { get; set; }

        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.l_hvc_prim_bcl_e
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe bouclé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double l_hvc_prim_bcl_e { get; set; }

        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.l_vc_prim_trac_e
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe tracé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double l_vc_prim_trac_e { get; set; }

        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.l_hvc_prim_trac_e
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution intergroupe tracé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double l_hvc_prim_trac_e { get; set; }

        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.u_prim_e
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de transfert thermique linéique spécifique de la distribution intergroupe d'ECS", Unit = "W/mK", Value = "0", Min = "0")]
        public double u_prim_e { get; set; }

        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.Is_Rechauf_Bcl_e
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Présence d'un réchauffeur de boucle", Value = "0")]
        public RT_Oui_Non Is_Rechauf_Bcl_e { get; set; }

        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.type_gest_circ_e  
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de gestion des circulateurs du réseau de distribution intergroupe d'ECS (Uniquement en zones d'enseignement)", Value = "0")]
        public E_Type_Gestion_Circulateurs type_gest_circ_e { get; set; }

        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.p_circ_prim_e
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance des circulateurs du réseau intergroupe bouclé d'ECS", Unit = "W", Value = "0", Min = "0")]
        public double p_circ_prim_e { get; set; }

        #region Données de liens intergénérations   

        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.Id_Gen
        /// </summary>
        [RentaRo_Group("Generation")]
        [RentaRo_Link(Title = "Indice de la generation", Link = "projet/generation")]
        public int Id_Gen { get; set; }
        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Intergroupe_ECS.Id_PCAD
        /// </summary>
        [RentaRo_Link(Title = "Identifiant du PCAD associé", Link = "projet/pcad")]
        public int Id_PCAD { get; set; }
        /// <summary>
        /// Accesseur et mutateur de la donnée Id_Et
        /// </summary>
        [RentaRo_Group("Espace tampon")]
        [RentaRo_Link(Title = "Identifiant du PCAD associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }
        #endregion
        #endregion
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Distribution_Intergroupe_ECS() : base() { }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Intergroupe_ECS() { }
    }

    /// <summary>
    /// classe collection des données distribution intergroupe ECS
    /// </summary>
    public class RT_Data_Distribution_Intergroupe_ECS_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        /// <summary>
        /// Constructeur
        /// </summary>        
        public RT_Data_Distribution_Intergroupe_ECS_Collection() : base() { }


        /// <summary>
        /// ACCESSEUR de la liste d'objets au sein de la collection
        /// </summary>
        /// <param name="aIndice"></param>
        /// <returns></returns>
        public IRT_Data_Distribution_Intergroupe_ECS this[int aIndice]
        {
            // Returns the element at a list position, which is not necessarily the element whose
            // Index equals aIndice.
            get { return (IRT_Data_Distribution_Intergroupe_ECS)List[aIndice]; }
        }

        /// <summary>
        /// Fonction ajoutée pour l'ajout d'une distribution intergroupe ECS
        /// </summary>
        /// <param name="aDistributionIntergroupeECS">Distribution intergroupe ECS à ajouter</param>
        public void Add(IRT_Data_Distribution_Intergroupe_ECS aDistributionIntergroupeECS)
        {
            // Accepts any IRT_Data_Distribution_Intergroupe_ECS, so extension types and the
            // built-in class sit in the same list.
            List.Add(aDistributionIntergroupeECS);
        }

        /// <summary>
        /// méthode qui permet de surcharger la méthode RemoveElementAtIndex de la classe de base puisque pour l'instant les index ne sont pas chronlogiques comme il faut à suite des manipulations pour la gestion de l'arbre fluide pour la suppresion d'un élément au milieu
        /// </summary>
        /// <param name="aIndex">indice de l'élement à supprimer</param>        
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Searches by the element's Index, not by position, and removes only the first match.
            // It returns at once so the enumerator is never advanced after the list has changed.
            foreach (IRT_Data_Distribution_Intergroupe_ECS lObjet in this)
            {
                if (lObjet.Index == aIndex)
                {
                    this.List.Remove(lObjet);
                    return;
                }
            }
            // When no element has this Index this throws IndexOutOfRangeException, not
            // InputDataException as GetIdAtIndex does.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }


        /// <summary>
        /// méthode qui permet de surcharger la méthode GetIdAtIndex de la classe de base puisque pour l'instant les index ne sont pas chronlogiques comme il faut à suite des manipulations pour la gestion de l'arbre fluide pour la suppresion d'un élément au milieu
        /// </summary>
        /// <param name="aIndex">indice de l'élement dont on retient le numéro dans la liste</param>
        /// <returns>numéro de l'élement dans la liste, il peut servir dans le Eng file notamment dans le cas de collections avec des éléments supprimés pour avoir un moyen de récupérer l'id relative</returns>
        public override int GetIdAtIndex(int aIndex)
        {
            // Maps an element's Index to its current position. Example: with elements indexed 0,
            // 1, 2, 3 and the one with Index 0 removed, asking for Index 3 returns 2.
            for (int aCpt = 0; aCpt < Count; aCpt++)
            {
                if (((IRT_Data_Distribution_Intergroupe_ECS)this.List[aCpt]).Index == aIndex)
                {
                    return aCpt;
                }
            }
            // This exception is raised when no element carries the requested Index, including on
            // an empty collection.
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
        /// Méthode de lecture des données d'entrée distribution intergroupe ECS
        /// </summary>
        /// <param name="reader"></param>
        public void ReadXml(System.Xml.XmlReader reader)
        {
            // MoveToContent positions the reader on the collection's wrapper element, and
            // ReadStartElement then consumes that start tag so the loop sees the children.
            reader.MoveToContent();
            if (reader.IsEmptyElement) { reader.Read(); return; }
            reader.ReadStartElement();
            // Each child element is one distribution. The loop ends at the first non-element node,
            // normally the wrapper's end tag, which ReadEndElement consumes.
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                Type lType = null;

                // The built-in root name is tested before the extensions manager is asked, so an
                // extension cannot take over the name Distribution_Intergroupe_ECS.
                if ((reader.Name == "Distribution_Intergroupe_ECS")) { lType = typeof(RT_Data_Distribution_Intergroupe_ECS); }
                else { lType = RE2020.ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataDistributionIntergroupeECS(reader.Name); }

                // The exception carries this collection and the element name, so an unknown
                // element stops the whole read.
                if (lType == null) { throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name); }

                // A serializer is created for each element because the concrete type can change
                // from one child to the next.
                XmlSerializer ser = new XmlSerializer(lType);
                // The type returned by the extensions manager must implement
                // IRT_Data_Distribution_Intergroupe_ECS, otherwise this cast throws.
                IRT_Data_Distribution_Intergroupe_ECS lDataDistributionIntergroupe = (IRT_Data_Distribution_Intergroupe_ECS)ser.Deserialize(reader);
                this.Add(lDataDistributionIntergroupe);
            }
            reader.ReadEndElement();
        }

        /// <summary>
        /// Méthode d'écriture des données d'entrée des distribution intergroupe ecs (uniquement utilisé en test unitaire)
        /// </summary>
        /// <param name="writer">XML writer</param>
        public void WriteXml(System.Xml.XmlWriter writer)
        {
            //sérialiser le contenu
            foreach (IRT_Data_Distribution_Intergroupe_ECS lDistribution in this)
            {
                // Uses the runtime type so extension subtypes are written under their own root
                // element, the same name ReadXml later resolves. Only the children are written
                // here, as IXmlSerializable expects.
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
            // The built-in type and its XML name come first. Extensions are appended after, and a
            // duplicate type makes Dictionary.Add throw ArgumentException.
            lTypes.Add(typeof(RT_Data_Distribution_Intergroupe_ECS), "Distribution_Intergroupe_ECS");

            //ajout des extentions
            foreach (KeyValuePair<Type, string> lKVP in RE2020.ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataDistributionIntergroupeECS())
            {
                lTypes.Add(lKVP.Key, lKVP.Value);
            }

            return lTypes;
        }
        #endregion
    }
}
