/*
 * Describes one building as input data: the urban network type, the renewable shares of heating
 * and cooling networks, and four child collections for photovoltaic installations, zones, buffer
 * spaces and lifts. Callers fill a building by adding items to those collections; a setter
 * replaces a whole collection and accepts null. Members marked DataMember are picked up by
 * DataContract serialization, and the public read-write properties are also handled by
 * XmlSerializer. RentaRo attributes carry titles, units, defaults and ranges as metadata only.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Runtime.Serialization;

// ReSharper disable CheckNamespace
namespace RT2012.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Batiment")]
    [DataContract]
    [KnownType(typeof(RT_Data_Batiment))]
    public class RT_Data_Batiment : RT_Data_Objet_Base
    {
        #region Constructeur

        public RT_Data_Batiment()
            : base()
        {
            // Creating the collections here means a building made with new starts with four empty
            // collections rather than null ones.
            m_PV_install_Collection = new RT2012.Entree.Pv.RT_Data_PV_install_Collection();
            m_Zone_Collection = new RT_Data_Zone_Collection();
            m_Espace_Tampon_Collection = new RT_Data_Espace_Tampon_Collection();
            m_Ascenseur_Collection = new RT2012.Data_RT2012.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur_Collection();
        }

        ~RT_Data_Batiment()
        {
            m_PV_install_Collection = null;
            m_Zone_Collection = null;
            m_Espace_Tampon_Collection = null;
        }
        #endregion

        #region Propriétés calculées principales

        #region Propriétés simples

        /// <summary>
        /// The title gives 0 for no urban network and codes 1 to 8 for the heat network kinds;
        /// nothing here ties the stored enum value to that range.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Type de réseau urbain (0 - sans-objet, 1.    Réseau de chaleur  « type biomasse »,2.    Réseau de chaleur  « type fioul »,3.    Réseau de chaleur  « type gaz naturel »,4.    Réseau de chaleur  « type charbon »,5.    Réseau de chaleur  « type cogénération gaz naturel»,6.    Réseau de chaleur  « type cogénération fioul»,7.    Réseau de chaleur  « type cogénération biomasse»,8. Réseau de chaleur  « type cogénération biogaz »)", Unit = "-", Value = "0")]
        public COMETH.Extensions.Enums.RT_TypesReseauUrbain Type_Reseau { get; set; }

        private RT2012.Extensions.RT_Oui_Non m_ConBatGaz;

        /// <summary>
        /// Min 0 and Max 1 are only attribute metadata; the setter stores any double unchanged, so
        /// 1.5 stays 1.5.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Part ENR des réseaux de chaleur (en maison individuelle ou accolée)", Value = "0", Min = "0", Max = "1")]
        public double RatENR_rdch
        {
            get { return m_RatENR_rdch; }
            set { m_RatENR_rdch = value; }
        }
        private double m_RatENR_rdch;

        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Part ENR des réseaux de froid (en maison individuelle ou accolée)", Value = "0", Min = "0", Max = "1")]
        public double RatENR_rdfr
        {
            get { return m_RatENR_rdfr; }
            set { m_RatENR_rdfr = value; }
        }
        private double m_RatENR_rdfr;

        #endregion

        #region Classes de description de Pv

        private RT2012.Entree.Pv.RT_Data_PV_install_Collection m_PV_install_Collection;
        /// <summary>
        /// XmlSerializer writes this as a wrapper element named after the property, with one
        /// PV_install child per entry, each read back as RT_Data_PV_install.
        /// </summary>
        [XmlArrayItem(ElementName = "PV_install", Type = typeof(RT2012.Entree.Pv.RT_Data_PV_install))]
        [XmlArray()]
        [DataMember]
        public RT2012.Entree.Pv.RT_Data_PV_install_Collection PV_install_Collection
        {
            get { return m_PV_install_Collection; }
            set { m_PV_install_Collection = value; }
        }

        #endregion

        #region Classes de description de Zone



        private RT_Data_Zone_Collection m_Zone_Collection;

        /// <summary>
        /// Each zone becomes a Zone child element inside the Zone_Collection wrapper.
        /// </summary>
        [XmlArrayItem(ElementName = "Zone", Type = typeof(RT_Data_Zone))]
        [XmlArray()]
        [DataMember]
        public RT_Data_Zone_Collection Zone_Collection
        {
            get { return m_Zone_Collection; }
            set { m_Zone_Collection = value; }
        }





        #endregion

        #region Classe de description d'Espace Tampon

        private RT_Data_Espace_Tampon_Collection m_Espace_Tampon_Collection;

        /// <summary>
        /// There are no XmlArray attributes here because RT_Data_Espace_Tampon_Collection
        /// implements IXmlSerializable and chooses element names and concrete types itself.
        /// </summary>
        [DataMember]
        public RT_Data_Espace_Tampon_Collection Espace_Tampon_Collection
        {
            get { return m_Espace_Tampon_Collection; }
            set { m_Espace_Tampon_Collection = value; }
        }
        #endregion

        #region classe de description d'ascenseur.

        private RT2012.Data_RT2012.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur_Collection m_Ascenseur_Collection;
        /// <summary>
        /// Lifts go under Ascenseur child elements and are read back as RT_Data_Ascenseur.
        /// </summary>
        [XmlArrayItem(ElementName = "Ascenseur", Type = typeof(RT2012.Data_RT2012.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur))]
        [XmlArray()]
        [DataMember]
        public RT2012.Data_RT2012.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur_Collection Ascenseur_Collection
        {
            get { return m_Ascenseur_Collection; }
            set { m_Ascenseur_Collection = value; }
        }
        #endregion
        #endregion
    }
}
