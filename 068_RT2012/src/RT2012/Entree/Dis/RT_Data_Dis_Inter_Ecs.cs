/*
 * Holds the ECS inputs of an intergroup distribution network, plus a collection of such entries
 * that reads and writes itself as XML. Unlike the heating and cooling entries, this class derives
 * directly from RT_Data_Objet_Base and declares all of its own values: looped and traced pipe
 * lengths inside and outside the heated volume, a linear transfer coefficient, loop reheater
 * presence, network type, circulator management type and circulator power. Three integer
 * properties link the entry to items at the paths projet/generation, projet/pcad and
 * projet/batiment/espace_tampon. The collection resolves each XML child element to the built-in
 * class or an extension type by its tag name, deserializes it with XmlSerializer, and writes
 * entries back using their runtime types.
 */
using System;
using System.Collections.Generic;
using RentaRo;
using RT2012.Extensions;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.ExtensionsManager;
using Enums = RT2012.Extensions.Enums;

namespace RT2012.Entree.Dis
{
    [System.Runtime.InteropServices.ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_ECS")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [DataContract, KnownType(typeof(RT_Data_Distribution_Intergroupe_ECS))]
    [XmlRoot("Distribution_Intergroupe_ECS")]
    public class RT_Data_Distribution_Intergroupe_ECS : RT_Data_Objet_Base, IRT_Data_Distribution_Intergroupe_ECS
    {
        #region Proprietes

        #region Attributes du fichier XML
        /// <summary>
        /// Backing fields default to 0 and to the zero value of each enumeration, which matches the
        /// Value = "0" declared on the properties below.
        /// </summary>
        double m_l_vc_prim_bcl_e;
        double m_l_hvc_prim_bcl_e;
        double m_l_vc_prim_trac_e;
        double m_l_hvc_prim_trac_e;
        double m_u_prim_e;
        RT_Oui_Non m_Is_Rechauf_Bcl_e;
        RT_Type_Reseau_ECS m_type_reseau_intergroupe_e;
        Enums.E_Type_Gestion_Circulateurs m_type_gest_circ_e;
        double m_p_circ_prim_e;
        #endregion

        /// <summary>
        /// A #region directive does not separate an attribute from the member that follows it, so
        /// this group attribute applies to Type_Reseau_Intergroupe_ECS.
        /// </summary>
        [RentaRo.RentaRo_Group("Caractéristiques")]

        #region Type de réseau Intergroupe
        [DataMember]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Type du réseau de distribution intergroupe ECS", Value = "0")]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS
        {
            get { return m_type_reseau_intergroupe_e; }
            set { m_type_reseau_intergroupe_e = value; }
        }

        #region Longueurs Bouclé
        /// <summary>
        /// Four lengths cover the looped and traced networks, each inside and outside the heated
        /// volume, as the attribute titles state; they are independent fields, and nothing here
        /// checks one against another.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Longueur totale du réseau de distribution intergroupe bouclé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        [DataMember]
        public double l_vc_prim_bcl_e
        {
            get { return m_l_vc_prim_bcl_e; }
            set { m_l_vc_prim_bcl_e = value; }
        }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Longueur totale du réseau de distribution intergroupe bouclé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        [DataMember]
        public double l_hvc_prim_bcl_e
        {
            get { return m_l_hvc_prim_bcl_e; }
            set { m_l_hvc_prim_bcl_e = value; }
        }
        #endregion

        #region Longueurs Tracée
        [RentaRo.RentaRo_PropertyAttribute(Title = "Longueur totale du réseau de distribution intergroupe tracé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        [DataMember]
        public double l_vc_prim_trac_e
        {
            get { return m_l_vc_prim_trac_e; }
            set { m_l_vc_prim_trac_e = value; }
        }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Longueur totale du réseau de distribution intergroupe tracé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        [DataMember]
        public double l_hvc_prim_trac_e
        {
            get { return m_l_hvc_prim_trac_e; }
            set { m_l_hvc_prim_trac_e = value; }
        }
        #endregion

        #endregion

        #region Autres données
        /// <summary>
        /// Stored exactly as given; the Min = "0" in the attribute is metadata only and is not
        /// checked in the setter.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Coefficient de transfert thermique linéique spécifique de la distribution intergroupe d'ECS", Unit = "W/mK", Value = "0", Min = "0")]
        [DataMember]
        public double u_prim_e
        {
            get { return m_u_prim_e; }
            set { m_u_prim_e = value; }
        }

        /// <summary>
        /// Modelled with the RT_Oui_Non type rather than bool, so its default is that type's zero
        /// value.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Présence d'un réchauffeur de boucle", Value = "0")]
        [DataMember]
        public RT_Oui_Non Is_Rechauf_Bcl_e
        {
            get { return m_Is_Rechauf_Bcl_e; }
            set { m_Is_Rechauf_Bcl_e = value; }
        }

        /// <summary>
        /// Per its title, this value applies only to teaching zones; nothing in this class ties it
        /// to a zone type.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Type de gestion des circulateurs du réseau de distribution intergroupe d'ECS (Uniquement en zones d'enseignement)", Value = "0")]
        [DataMember]
        public Enums.E_Type_Gestion_Circulateurs type_gest_circ_e
        {
            get { return m_type_gest_circ_e; }
            set { m_type_gest_circ_e = value; }
        }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Puissance des circulateurs du réseau intergroupe bouclé d'ECS", Unit = "W", Value = "0", Min = "0")]
        [DataMember]
        public double p_circ_prim_e
        {
            get { return m_p_circ_prim_e; }
            set { m_p_circ_prim_e = value; }
        }
        #endregion

        #endregion

        #region Indices des élements d'entrée
        /// <summary>
        /// Link fields hold identifiers of other project items and default to 0.
        /// </summary>
        int m_Id_Gen;
        int m_Id_Et;
        int m_Id_PCAD;

        /// <summary>
        /// Unlike the properties above, the three link properties have no [DataMember], so a
        /// DataContractSerializer leaves them out; the XmlSerializer used by the collection still
        /// writes them because they are public read/write properties.
        /// </summary>
        [RentaRo.RentaRo_Group("Generation")]
        [RentaRo.RentaRo_Link(Title = "Indice de la generation", Link = "projet/generation")]
        public int Id_Gen
        {
            get { return m_Id_Gen; }
            set { m_Id_Gen = value; }
        }

        [RentaRo.RentaRo_Link(Title = "Identifiant du PCAD associé", Link = "projet/pcad")]
        public int Id_PCAD
        {
            get { return m_Id_PCAD; }
            set { m_Id_PCAD = value; }
        }

        [RentaRo.RentaRo_Group("Espace tampon")]
        [RentaRo.RentaRo_Link(Title = "Identifiant du PCAD associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }
        #endregion

        #region Méthodes

        #region Cycle de vie
        public RT_Data_Distribution_Intergroupe_ECS()
        {

        }

        ~RT_Data_Distribution_Intergroupe_ECS()
        {
        }
        #endregion

        #endregion

    }

    #region Collection

    /// <summary>
    /// Holds ECS intergroup entries through their interface, so extension implementations can be
    /// mixed with the built-in class.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_ECS_Collection")]
    public class RT_Data_Distribution_Intergroupe_ECS_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region Méthodes

        #region Cycle de vie
        public RT_Data_Distribution_Intergroupe_ECS_Collection() : base()
        {

        }
        #endregion

        #region Accesseurs
        /// <summary>
        /// Permet de récupérer l'élement d'indice aIndice d'une collection
        /// </summary>
        public new IRT_Data_Distribution_Intergroupe_ECS this[int aIndice]
        {
            // Position-based access: the argument is not matched against the entry's Index
            // property, and an entry that does not implement the interface fails the cast.
            get
            {
                return (IRT_Data_Distribution_Intergroupe_ECS)List[aIndice];
            }
        }
        #endregion
        #endregion

        #region Methodes
        /// <summary>
        /// No duplicate check is made on Index, so two entries may share one; the lookups below
        /// then act on the first of them in list order.
        /// </summary>
        public void Add(IRT_Data_Distribution_Intergroupe_ECS aDistributionIntergroupeECS)
        {
            List.Add(aDistributionIntergroupeECS);
        }

        /// <summary>
        /// Finds the entry by its Index property: with Index values 2, 5 and 9,
        /// RemoveElementAtIndex(5) removes the middle entry, leaving the other two at positions 0
        /// and 1. Returning right after the removal means the foreach never advances over the
        /// changed list.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Distribution_Intergroupe_ECS tmpData in this)
            {
                if (tmpData.Index == aIndex)
                {
                    this.List.Remove(tmpData);
                    return;
                }
            }

            // Reached when no entry has the requested Index, an empty collection included; the
            // exception type differs from the InputDataException thrown by GetIdAtIndex.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Obtient l'indice de l'élément dans la collection dont la propriété Index est identique à la valeur passée en paramètre
        /// </summary>
        /// <param name="aIndex">Valeur de la propriété Index de l'élément recherché</param>
        /// <returns>L'indice de l'élément</returns>
        /// <exception cref="InputDataException">Lancée si aucun élément ne possède l'index aIndex</exception>
        public override int GetIdAtIndex(int aIndex)
        {
            // With Index values 2, 5 and 9, GetIdAtIndex(9) returns 2, a position that can then be
            // passed to the indexer above.
            for (int tmpIndicePoly = 0; tmpIndicePoly < this.Count; tmpIndicePoly++)
            {
                if (((IRT_Data_Distribution_Intergroupe_ECS)List[tmpIndicePoly]).Index == aIndex)
                    return tmpIndicePoly;
            }

            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        #endregion

        #region Membres de IXmlSerializable

        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {
            // Avance jusqu'au prochain element non vide
            reader.MoveToContent();
            // An empty wrapper has no end tag for ReadEndElement to consume, so it is read past
            // with Read and the method returns with the collection unchanged.
            if (reader.IsEmptyElement) { reader.Read(); return; }

            // Passe l'element <Intergroupe_ECS>
            reader.ReadStartElement();

            // Entries are read while the reader stands on a child element; each Deserialize call
            // consumes one whole element, leaving the reader on the next sibling or on the
            // wrapper's end tag.
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                // Types des elements (RT2012 ou extensions)
                Type tmpType = null;

                // Element RT2012
                if (reader.Name == "Distribution_Intergroupe_ECS")
                    tmpType = typeof(RT_Data_Distribution_Intergroupe_ECS);
                else
                    tmpType = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataDistributionIntergroupeECS(reader.Name);

                // Le type element n'est pas reconnu
                if (tmpType == null)
                    throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

                // Désérialise l'élément
                System.Xml.Serialization.XmlSerializer tmpSer = new System.Xml.Serialization.XmlSerializer(tmpType);
                // The cast requires the resolved type to implement
                // IRT_Data_Distribution_Intergroupe_ECS; a name mapped by the extensions manager
                // to any other type raises InvalidCastException here.
                IRT_Data_Distribution_Intergroupe_ECS tmpData = (IRT_Data_Distribution_Intergroupe_ECS)tmpSer.Deserialize(reader);

                // Ajoute l'élément à la collection
                Add(tmpData);
            }

            // Passe l'element </Intergroupe_ECS>
            reader.ReadEndElement();
        }

        public void WriteXml(System.Xml.XmlWriter writer)
        {
            // Execute la sérialization de chaque element de la collection
            foreach (IRT_Data_Distribution_Intergroupe_ECS tmpData in this)
            {
                // Serializing with the runtime type writes each entry under its own root name,
                // which for the built-in class is Distribution_Intergroupe_ECS, the tag ReadXml
                // maps back to it.
                System.Xml.Serialization.XmlSerializer tmpSer = new System.Xml.Serialization.XmlSerializer(tmpData.GetType());
                tmpSer.Serialize(writer, tmpData);
            }
        }
        #endregion

        #region Membres de IRentaRo_Collection

        /// <summary>
        /// Returns the built-in type with its element name, followed by the extension types;
        /// Dictionary.Add throws ArgumentException if a type is added twice.
        /// </summary>
        public System.Collections.Generic.Dictionary<Type, string> GetCollectionTypes()
        {
            System.Collections.Generic.Dictionary<Type, string> tmpDict = new System.Collections.Generic.Dictionary<Type, string>();
            // Intergroupe ECS RT
            tmpDict.Add(typeof(RT_Data_Distribution_Intergroupe_ECS), "Distribution_Intergroupe_ECS");

            // Intergroupe ECS Extensions
            foreach (KeyValuePair<Type, string> tmpKeyValue in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeECS())
                tmpDict.Add(tmpKeyValue.Key, tmpKeyValue.Value);

            return tmpDict;
        }

        #endregion
    }
    #endregion
}
