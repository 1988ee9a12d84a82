using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Xml.Schema;
using RentaRo;
using System.Xml;
using System.Runtime.InteropServices;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Collection des source amont dela génération
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_Source_Amont_Collection")]
    public class RT_Data_Source_Amont_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Source_Amont_Collection() : base() { }

        /// <summary>
        /// Indexeur
        /// </summary>
        /// <param name="aIndice">La position dans la collection</param>
        /// <returns>La source amont identifiée par sa position</returns>
        public IRT_Data_Source_Amont this[int aIndice]
        {
            get
            {
                return (IRT_Data_Source_Amont)this.List[aIndice];
            }
        }
        
        /// <summary>
        /// Ajoute une source amont de chaud à la collection
        /// </summary>
        /// <param name="aSourceAmont">La source amont de chaud à ajouter</param>
        public void Add(IRT_Data_Source_Amont aSourceAmont)
        {
            this.List.Add(aSourceAmont);
        }        
        
        /// <summary>
        /// Supprime un element de la collection
        /// </summary>
        /// <param name="aIndex">Index de l'element</param>
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Removal matches on the element's Index property, not its position in the list; the
            // loop returns right after removing so the enumerator is never advanced over a changed
            // list.
            foreach (IRT_Data_Source_Amont lSourceAmont in this)
            {
                if (lSourceAmont.Index == aIndex)
                {
                    this.List.Remove(lSourceAmont);
                    return;
                }
            }
            // Reached only when no element carries the given Index; note this throws
            // IndexOutOfRangeException while GetIdAtIndex throws InputDataException for the same
            // situation.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Retourne la source amont à l'index i
        /// </summary>
        /// <param name="aId">L'index de la source amont</param>
        /// <returns>La source amont à l'index i</returns>
        public IRT_Data_Source_Amont Get_At(int aId)
        {
            // aId is a list position, unlike RemoveElementAtIndex and GetIdAtIndex which take the
            // element's Index property.
            return (IRT_Data_Source_Amont)List[aId];
        }

        /// <summary>
        /// Retourne la position de la source amont d'index aIndex
        /// </summary>
        /// <param name="aIndex">L'index de la source amont</param>
        /// <returns>La position de la source amont dans la collection</returns>
        public override int GetIdAtIndex(int aIndex)
        {
            // Linear search translating an element Index into its list position; with duplicate
            // Index values the first match wins.
            for (int i = 0; i < this.Count; ++i)
            {
                if (((IRT_Data_Source_Amont)List[i]).Index == aIndex)
                {
                    return i;
                }
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// No schema is supplied; reading and writing rely entirely on ReadXml and WriteXml.
        /// </summary>
        public XmlSchema GetSchema()
        {
            return null;
        }

        /// <summary>
        /// Lit les données XML
        /// </summary>
        /// <param name="reader">Fichier XML</param>
        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            if (reader.IsEmptyElement) { reader.Read(); return; }
            // Consumes the wrapper element so the loop below starts on the first child.
            reader.ReadStartElement();   // Intitule (Portant les valeurs)
            // Each pass deserializes one child element, which leaves the reader on the next
            // sibling or on the wrapper's end tag, ending the loop.
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;
                // The element name picks the concrete type: "Source_Amont" maps to the built-in
                // class, any other name is resolved through the extensions manager.
                if (reader.Name == "Source_Amont")
                    lType = typeof(RT2012.Entree.Gen.RT_Data_Source_Amont);
                else
                    lType = Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataSourceAmont(reader.Name);

                // An element name that neither the built-in mapping nor any registered extension
                // recognises stops the whole read instead of being skipped.
                if (lType == null)
                {
                    throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                }

                // A serializer is built per element because elements of one collection can be of
                // different concrete types.
                System.Xml.Serialization.XmlSerializer lXmlSer = new System.Xml.Serialization.XmlSerializer(lType);
                IRT_Data_Source_Amont lDataSourceAmont = (IRT_Data_Source_Amont)lXmlSer.Deserialize(reader);

                this.Add(lDataSourceAmont);
            }

            // Consumes the wrapper's end tag so the caller's reader resumes after this collection.
            reader.ReadEndElement();
        }

        /// <summary>
        /// Ecrit les données lors de la sauvegarde
        /// </summary>
        /// <param name="writer">Fichier XML</param>
        public void WriteXml(XmlWriter writer)
        {
            // Each element is written with its runtime type's serializer so extension types keep
            // their own element name and can be matched again by ReadXml.
            foreach (IRT_Data_Source_Amont lDataSourceAmont in this)
            {
                System.Xml.Serialization.XmlSerializer lXmlSer = new System.Xml.Serialization.XmlSerializer(lDataSourceAmont.GetType());
                lXmlSer.Serialize(writer, lDataSourceAmont);
            }
        }

        /// <summary>
        /// Maps each readable type to its XML element name; the entries must stay consistent with
        /// the name test and lookup in ReadXml.
        /// </summary>
        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> lResult = new Dictionary<Type, string>();

            lResult.Add(typeof(RT2012.Entree.Gen.RT_Data_Source_Amont), "Source_Amont");
            // Dictionary.Add throws if an extension reports a type already present, including the
            // built-in type.
            foreach (KeyValuePair<Type, string> lPair in Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataSourceAmont())
                lResult.Add(lPair.Key, lPair.Value);

            return lResult;
        }
    }

    /// <summary>
    /// Génération
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_Generation")]
    [DataContractAttribute, System.Runtime.Serialization.KnownType(typeof(RT_Data_Generation))]
    public class RT_Data_Generation : RT_Data_Objet_Base
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Generation() : base()
        {
            // All collections are created up front so a freshly built generation never exposes
            // null collections; a deserializer may replace them through the setters.
            Generateur_Collection = new RT_Data_Generateur_Collection();
            Production_Stockage_ECS_Collection = new RT_Data_Production_Stockage_Collection();
            Source_Amont_Collection = new RT_Data_Source_Amont_Collection();
            Distribution_Rafraichissement_Direct_Collection = new RT_Data_Distribution_Rafraichissement_Direct_Collection();
        }

        /// <summary>
        /// Priorite de fonctionnement des générateurs pour le chauffage associé à la génération
        /// </summary>
        [RentaRo_Group("Gestion de priorité")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Priorité de fonctionnement des générateurs pour la génération", Value = "1")]
        public E_Type_Priorite Type_Priorite { get; set; }

        private RT_Data_Generateur_Collection m_Generateur_Collection;

        private RT_Data_Production_Stockage_Collection m_Production_Stockage_Collection;

        private RT_Data_Source_Amont_Collection m_Source_Amont_Collection;

        [RentaRo_Group("Intégration de la génération")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Raccordement hydraulique des générateurs entre eux (cas de générateurs multiples sur eau): 0 : Permanent, 1 : Avec isolement", Value = "1")]
        public E_Type_Raccord_Gene Idraccord_Gnr { get; set; }

        [DataMemberAttribute]
        [RentaRo_Property(Title = "Type de raccordement de la génération aux réseaux de distribution", Value = "0")]
        public E_Type_Raccord_Reseau_Gene Idraccord_Reseau_Gen { get; set; }

        [DataMemberAttribute]
        [RentaRo_Property(Title = "Position de la génération en volume chauffe", Value = "0")]
        public E_Position_Gen Pos_Gen { get; set; }

        /// <summary>
        /// Id du batiment lie à la generation
        /// </summary>
        [RentaRo_Link(Title = "Bâtiment où est localisée la génération", Link = "projet/batiment")]
        public int Id_Bat { get; set; }

        /// <summary>
        /// Id de l'espace tampon associe à la génération
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }

        [RentaRo_Group("Fonctionnement en chauffage")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Type de gestion de la température de génération en chauffage", Value = "1")]
        public E_Type_Gestion_Chaud Type_Gestion_Chaud_Gen { get; set; }

        [DataMemberAttribute]
        [RentaRo_Property(Title = "Température de fonctionnement de la génération pour un fonctionnement à température constante", Value = "100", Unit = "°C", Min = "0", Max = "100")]
        public double Theta_Wm_Ch{ get; set; }

        /// <summary>
        /// Type de gestion de la température de génération en refroidissement
        /// </summary>
        [RentaRo_Group("Fonctionnement en refroidissement")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Type de gestion de la température de génération en refroidissement", Value = "1")]
        public E_Type_Gestion_Froid Type_Gestion_Froid_Gen { get; set; }

        [DataMemberAttribute]
        [RentaRo_Property(Title = "Température de fonctionnement de la génération pour un fonctionnement à température constante", Value = "0", Unit = "°C", Min = "0", Max = "100")]
        public double Theta_Wm_Fr { get; set; }

        [RentaRo_Group("Fonctionnement en Ecs")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Température de fonctionnement de la génération en ECS (pour les générateurs instantanés)", Value = "70", Unit = "°C", Min = "0", Max = "100")]
        public double Theta_Wm_Ecs { get; set; }

        [DataMemberAttribute]
        public RT_Data_Generateur_Collection Generateur_Collection
        {
            get { return m_Generateur_Collection; }
            set { m_Generateur_Collection = value; }
        }

        [DataMemberAttribute]
        public RT_Data_Production_Stockage_Collection Production_Stockage_ECS_Collection
        {
            get { return m_Production_Stockage_Collection; }
            set { m_Production_Stockage_Collection = value; }
        }

        [DataMemberAttribute]
        public RT_Data_Source_Amont_Collection Source_Amont_Collection
        {
            get { return m_Source_Amont_Collection; }
            set { m_Source_Amont_Collection = value; }
        }

        /// <summary>
        /// Unlike the three collections above this one has no DataMember attribute, so
        /// data-contract serialization does not carry it.
        /// </summary>
        public RT_Data_Distribution_Rafraichissement_Direct_Collection Distribution_Rafraichissement_Direct_Collection { get; set; }

    }

    /// <summary>
    /// Collection des générations
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_Generation_Collection")]
    public class RT_Data_Generation_Collection : RT_Data_Base_Collection
    {
        public RT_Data_Generation_Collection() : base()
        {
        }

        /// <summary>
        /// Accesseur
        /// </summary>
        /// <param name="aIndice">Index des généations (0 a N-1</param>
        /// <returns>La generation à l'indice i</returns>
        public RT_Data_Generation this[int aIndice]
        {
            get
            {
                return (RT_Data_Generation)this.List[aIndice];
            }
        }

        /// <summary>
        /// Ajoute une génération à la collection
        /// </summary>
        /// <param name="aGeneration">La génération à ajouter</param>
        public void Add(RT_Data_Generation aGeneration)
        {
            // Goes through the base collection's Add rather than List.Add as the source-upstream
            // collection does.
            base.Add(aGeneration);
        }
    }

}
