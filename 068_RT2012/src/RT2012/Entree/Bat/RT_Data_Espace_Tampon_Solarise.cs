/*
 * Describes a solarised buffer space: floor area, volume, draught height, wind threshold and floor
 * loss coefficient, the movable-protection and base-airflow settings, and a collection of exterior
 * walls. The constructor creates that wall collection, so a new object starts with an empty one.
 * The XmlRoot name Espace_Tampon_Solarise is the element that the buffer-space collection maps
 * back to this class.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using RT2012.Extensions;
using System.Runtime.Serialization;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.EspaceTampon;

// ReSharper disable CheckNamespace
namespace RT2012.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Espace_Tampon_Solarise")]
    [System.Runtime.Serialization.DataContract]
    [KnownType(typeof(RT_Data_Espace_Tampon_Solarise))]
    [XmlRoot("Espace_Tampon_Solarise")]
    public class RT_Data_Espace_Tampon_Solarise : RT_Data_Espace_Tampon, RT2012.Extensions.EspaceTampon.IRT_Data_Espace_Tampon_Solarise
    {
        #region Constructeur

        public RT_Data_Espace_Tampon_Solarise()
            : base()
        {
            m_Paroi_Ext_ET_Collection = new Data_Paroi_Ext_ET_Collection();
        }

        ~RT_Data_Espace_Tampon_Solarise()
        {
            m_Paroi_Ext_ET_Collection = null;
        }

        #endregion

        #region Propriétés calculées principales

        #region Propriétés simples

        /// <summary>
        /// These geometry values default to 0 in the metadata, with Min 0 and no maximum; the
        /// setters do not check them.
        /// </summary>
        [RentaRo.RentaRo_Group("Propriétés de l'espace tampon")]
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Surface au sol de l'espace tampon.", Unit = "m2", Value = "0", Min = "0")]
        public Double A_et { get; set; }

        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Volume de l'espace tampon", Unit = "m3", Value = "0", Min = "0")]
        public Double Volet { get; set; }

        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Hauteur de tirage thermique en surventilation naturelle de l'espace tampon", Unit = "m", Value = "0", Min = "0")]
        public Double Httfet { get; set; }

        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Seuil de vitesse de vent limite pour lequel les protections extérieures sont remontées en gestion manuelle.", Unit = "m/s", Value = "0", Min = "0")]
        public Double Vventc_lim { get; set; }

        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Coefficient de déperdition thermique équivalent par le plancher bas de l'espace tampon", Unit = "W/(K.m2)", Value = "0", Min = "0")]
        public Double Uet_pb { get; set; }
        #endregion

        #region Protections mobiles de l'espace tampon

        [RentaRo.RentaRo_Group("Protections mobiles de l'espace tampon")]
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Indicateur de protection mobile de l'espace tampon", Value = "0")]
        public RT_Oui_Non Is_Protected { get; set; }

        /// <summary>
        /// According to the title, 0 means an interior protection and 1 an exterior one.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Protection intérieure (= 0) ou extérieure (= 1)", Value = "0")]
        public RT_Position_Protection Protet_ext { get; set; }

        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Définition du débit de base dans l'espace tampon solarisé", Value = "0")]
        public E_Definition_Qv_et_base Def_Qv_et_base { get; set; }

        /// <summary>
        /// The metadata default here is 1 m3/h, while the other values in this class default to 0.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Débit d’air de base de l’espace tampon, hors surventilation, associé aux défauts d’étanchéité et éventuelles entrées d’air", Unit = "m3/h", Value = "1", Min = "0")]
        public Double Qv_et_base { get; set; }

        #endregion

        #region Paroi extérieures

        /// <summary>
        /// The wall collection property has no DataMember, so DataContract serialization leaves it
        /// out, while XmlSerializer still handles it as a public read-write property.
        /// </summary>
        private Data_Paroi_Ext_ET_Collection m_Paroi_Ext_ET_Collection;

        /// <summary>
        /// Définition d'une collection de paroi ouverte sur l'extérieur d'un espace tampon solarisé
        /// </summary>
        public Data_Paroi_Ext_ET_Collection Paroi_Ext_ET_Collection
        {
            get { return m_Paroi_Ext_ET_Collection; }
            // Assigning null replaces the collection created in the constructor.
            set { m_Paroi_Ext_ET_Collection = value; }
        }
        #endregion

        #endregion
    }
}
