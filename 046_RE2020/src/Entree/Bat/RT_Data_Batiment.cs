/*
 * Holds the building-level inputs: the urban heating network type, the renewable share of heating
 * networks, and five child collections (PV installations, zones, buffer spaces, lifts,
 * escalators). The object is read and written both through the data contract serializer, via the
 * DataMember properties, and through XmlSerializer. Each collection property reads and writes its
 * backing field directly, and the constructor creates every collection so a new building starts
 * with empty lists, not nulls. No setter checks its value: the Min, Max and default values exist
 * only as metadata in the RentaRo attributes.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RentaRo;

using RE2020.Extensions;
using RE2020.Data_RE2020.Entree.Bat.Data_RT_Ascenseur;
using COMETH.Extensions.Enums;
using RE2020.Data_RE2020.Entree.Bat.Data_RT_Escalator;
using RE2020.Entree.Pv;

namespace RE2020.Entree.Bat
{
	/// <summary>
	/// Classe contenant les données relatives au batiment
	/// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RE2020.Entree.Bat.RT_Data_Batiment")]
    [DataContractAttribute()]
    [KnownType(typeof(RT_Data_Batiment))]
    public class RT_Data_Batiment : RT_Data_Objet_Base
    {
        private RT_Oui_Non m_ConBatGaz;        

        /// <summary>
        /// Backing field for RatENR_rdch. It accepts any double, because the 0 to 1 range is
        /// declared only in the attribute.
        /// </summary>
        private double m_RatENR_rdch;
        /// <summary>
        /// PV installations are written as an XML array whose items are "PV_install" elements of
        /// type RT_Data_PV_install.
        /// </summary>
        private RT_Data_PV_install_Collection m_PV_install_Collection;
        private RT_Data_Zone_Collection m_Zone_Collection;        
        private RT_Data_Espace_Tampon_Collection m_Espace_Tampon_Collection;

        private RT_Data_Ascenseur_Collection m_Ascenseur_Collection;
        private RT_Data_Escalator_Collection m_Escalator_Collection;

        /// <summary>
        /// Because the class is a DataContract and this property has no DataMember, data contract
        /// serialization also skips it, as XmlIgnore does for XML. It is never persisted by either
        /// path.
        /// </summary>
        [XmlIgnore]
        public double O_Eef_Prod_Twido_annuel { get; set; }

        

        #region Méthodes
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public RT_Data_Batiment()
        {
            // Every collection is created here so callers can Add to any of them straight away
            // without null checks.
            m_PV_install_Collection = new RT_Data_PV_install_Collection();
            m_Zone_Collection = new RT_Data_Zone_Collection();
            m_Espace_Tampon_Collection = new RT_Data_Espace_Tampon_Collection();
            m_Ascenseur_Collection = new RT_Data_Ascenseur_Collection();
            m_Escalator_Collection = new RT_Data_Escalator_Collection();
        }
        /// <summary>
        /// Destructeur de la classe
        /// </summary>
        ~RT_Data_Batiment()
        {
            m_PV_install_Collection = null;
            m_Zone_Collection = null;
            m_Espace_Tampon_Collection = null;
        }

                

        #endregion

        #region Accesseurs
        /// <summary>
        /// Propriété statuant d'une partie de l' l'indice énergetique primaire en énergie non renouvelable des réseaux de chauffage urbain et des réseaux de froid           
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Type de réseau urbain (0 - sans-objet, 1.    Réseau de chaleur  « type biomasse »,2.    Réseau de chaleur  « type fioul »,3.    Réseau de chaleur  « type gaz naturel »,4.    Réseau de chaleur  « type charbon »,5.    Réseau de chaleur  « type cogénération gaz naturel»,6.    Réseau de chaleur  « type cogénération fioul»,7.    Réseau de chaleur  « type cogénération biomasse»,8. Réseau de chaleur  « type cogénération biogaz »)", Unit = "-", Value = "0")]
        public RT_TypesReseauUrbain Type_Reseau { get; set; }

        
        
        /// <summary>
        /// Propriété statuant de la part des ENR sur les réseaux de chaleur
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Part ENR des réseaux de chaleur (en maison individuelle ou accolée)", Value = "0", Min = "0", Max = "1")]
        public double RatENR_rdch
        {
            get { return m_RatENR_rdch; }
            set { m_RatENR_rdch = value; }
        }
        /// <summary>
        /// No XmlArray attributes are set here because RT_Data_Espace_Tampon_Collection implements
        /// IXmlSerializable. Its WriteXml serializes each item by its runtime type, and its ReadXml
        /// picks the type from the element name.
        /// </summary>
        [DataMember]
        public RT_Data_Espace_Tampon_Collection Espace_Tampon_Collection
        {
            get { return m_Espace_Tampon_Collection; }
            // Replaces the whole collection reference. Null is stored as is, so readers that
            // assume a collection may fail afterwards.
            set { m_Espace_Tampon_Collection = value; }
        }
        /// <summary>
        /// Propritété statuant de la collection d'installation PV
        /// </summary>
        [XmlArrayItem(ElementName = "PV_install",
                    Type = typeof(RT_Data_PV_install))]
        [XmlArrayAttribute()]
        [DataMember]
        public RT_Data_PV_install_Collection PV_install_Collection
        {
            get { return m_PV_install_Collection; }
            set { m_PV_install_Collection = value; }
        }
        /// <summary>
        /// Propriété statuant de la collection des zones
        /// </summary>
        [XmlArrayItem(ElementName = "Zone",
                    Type = typeof(RT_Data_Zone))]
        [XmlArray()]
        [DataMember]
        public RT_Data_Zone_Collection Zone_Collection
        {
            // Zones are serialized as an array element named after the property, and each entry is
            // a "Zone" element of type RT_Data_Zone.
            get { return m_Zone_Collection; }
            set { m_Zone_Collection = value; }
        }

        /// <summary>
        /// Lifts follow the same array pattern, with "Ascenseur" item elements bound to
        /// RT_Data_Ascenseur.
        /// </summary>
        [XmlArrayItem(ElementName = "Ascenseur",
                    Type = typeof(RT_Data_Ascenseur))]
        [XmlArrayAttribute()]
        [DataMember]
        public RT_Data_Ascenseur_Collection Ascenseur_Collection
        {
            get { return m_Ascenseur_Collection; }
            set { m_Ascenseur_Collection = value; }
        }

        /// <summary>
        /// Escalators follow the same array pattern, with "Escalator" item elements bound to
        /// RT_Data_Escalator.
        /// </summary>
        [XmlArrayItem(ElementName = "Escalator",
                    Type = typeof(RT_Data_Escalator))]
        [XmlArrayAttribute()]
        [DataMember]
        public RT_Data_Escalator_Collection Escalator_Collection
        {
            get { return m_Escalator_Collection; }
            set { m_Escalator_Collection = value; }
        }
        #endregion
    } //Classe RT_Data_Batiment
} //Namespace RE2020.Entree.Bat
