/*
 * Holds the input data for one building: three district-heating settings and five child
 * collections (buffer spaces, PV installations, zones, lifts and escalators). All five collections
 * are created in the constructor, so a new instance never has a null collection. The class is
 * marked for DataContract serialization. The PV, zone, lift and escalator properties also carry
 * XmlArray attributes that name their item elements. The buffer-space collection has no such
 * attributes because it handles its own XML.
 */
using System;
using System.Runtime.Serialization;

namespace RE2020
{
    /// <summary>
    /// Classe des données d'entrée du batiment
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Batiment))]
    public class RT_Data_Batiment : RT_Data_Objet_Base
    {
        //RTU-6.1 Variables Membres
        internal double O_Eef_Prod_Twido_annuel;

        #region Constructeur/Destructeur

        /// <summary>
        /// Creates every collection up front, so callers can Add to them without checking for null
        /// first.
        /// </summary>
        public RT_Data_Batiment() : base()
        {
            PV_install_Collection = new RT_Data_PV_install_Collection();
            Zone_Collection = new RT_Data_Zone_Collection();
            // This collection implements IXmlSerializable, so XmlSerializer hands it the element
            // and it reads and writes its concrete items itself.
            Espace_Tampon_Collection = new RT_Data_Espace_Tampon_Collection();
            Ascenseur_Collection = new RT_Data_Ascenseur_Collection();
            Escalator_Collection = new RT_Data_Escalator_Collection();
        }

        /// <summary>
        /// Sets the buffer-space, PV and zone collections to null; the lift and escalator
        /// collections are not touched here.
        /// </summary>
        ~RT_Data_Batiment()
        {
            this.PV_install_Collection = null;
            this.Zone_Collection = null;
            this.Espace_Tampon_Collection = null;
        }

        #endregion
        #region Caractéristiques

        /// <summary>
        /// Network type code; the attribute title gives 0 as "not applicable" and 1 to 8 as the
        /// heat network kinds, with 0 as the default.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Type de réseau urbain (0 - sans-objet, 1.    Réseau de chaleur  « type biomasse »,2.    Réseau de chaleur  « type fioul »,3.    Réseau de chaleur  « type gaz naturel »,4.    Réseau de chaleur  « type charbon »,5.    Réseau de chaleur  « type cogénération gaz naturel»,6.    Réseau de chaleur  « type cogénération fioul»,7.    Réseau de chaleur  « type cogénération biomasse»,8. Réseau de chaleur  « type cogénération biogaz »)", Unit = "-", Value = "0")]
        [DataMember]
        public RT_TypesReseauUrbain Type_Reseau { get; set; }

        /// <summary>
        /// Yes/no flag with 0 as both default and minimum and 1 as maximum.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Le réseau de chaleur urbain est-il classé ?", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public RT_Oui_Non Is_Reseau_Classe { get; set; }

        /// <summary>
        /// Renewable share of the heat network, declared in the range 0 to 1 with 0 as the default.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Part ENR des réseaux de chaleur (en maison individuelle ou accolée)", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double RatENR_rdch { get; set; }
        #endregion

        #region Les collections
        /// <summary>
        /// Liste des espaces tampon du bâtiment (Ref. §.6.2.4 du Th_Bat)
        /// </summary>
        [DataMember]
        public RT_Data_Espace_Tampon_Collection Espace_Tampon_Collection { get; set; }

        /// <summary>
        /// Liste des Installation(s) PV du bâtiment
        /// </summary>
        [System.Xml.Serialization.XmlArrayItem(Type = typeof(RT_Data_PV_install), ElementName = "PV_install")]
        [System.Xml.Serialization.XmlArray]
        [DataMember]
        public RT_Data_PV_install_Collection PV_install_Collection { get; set; }

        /// <summary>
        /// Collection des zones du bâtiment
        /// </summary>
        [System.Xml.Serialization.XmlArrayItem(Type = typeof(RT_Data_Zone), ElementName = "Zone")]
        [System.Xml.Serialization.XmlArray]
        [DataMember]
        public RT_Data_Zone_Collection Zone_Collection { get; set; }

        /// <summary>
        /// Collection des ascenseurs du bâtiment
        /// </summary>
        [System.Xml.Serialization.XmlArrayItem(Type = typeof(RT_Data_Ascenseur), ElementName = "Ascenseur")]
        [System.Xml.Serialization.XmlArray]
        [DataMember]
        public RT_Data_Ascenseur_Collection Ascenseur_Collection { get; set; }

        /// <summary>
        /// Collection des escalators du bâtiment
        /// </summary>
        [System.Xml.Serialization.XmlArrayItem(Type = typeof(RT_Data_Escalator), ElementName = "Escalator")]
        [System.Xml.Serialization.XmlArray]
        [DataMember]
        public RT_Data_Escalator_Collection Escalator_Collection { get; set; }
        #endregion
    }
} //namespace
