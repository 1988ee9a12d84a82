/*
 * Describes a solarised buffer space: its floor area, volume, stack height, wind threshold for
 * protections, floor loss coefficient, reduction coefficient, movable protection settings and base
 * ventilation flow. It also owns a collection of its external walls. That collection is created in
 * the constructor and exposed through a property with a setter. XmlRoot gives the element name
 * that the buffer-space collection maps to this type when reading XML.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Classe décrivant un espace tampon solarisé (Référence 6.2.6. du fascicule Th-Bat des RTU)
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Espace_Tampon_Solarise))]
    [XmlRoot("Espace_Tampon_Solarise")]
    public class RT_Data_Espace_Tampon_Solarise : RT_Data_Espace_Tampon, IRT_Data_Espace_Tampon_Solarise
    {
        /// <summary>
        /// Backing field for the external wall collection; it is non-null after construction unless
        /// the property setter replaces it with null.
        /// </summary>
        private Data_Paroi_Ext_ET_Collection m_Paroi_Ext_ET_Collection;

        #region Constructeurs
        public RT_Data_Espace_Tampon_Solarise() : base()
        {
            // Creating the wall collection here lets callers add walls to a new instance without
            // checking for null.
            this.m_Paroi_Ext_ET_Collection = new Data_Paroi_Ext_ET_Collection();
        }
        ~RT_Data_Espace_Tampon_Solarise()
        {
            this.m_Paroi_Ext_ET_Collection = null;
        }
        #endregion
        #region Caractéristiques

        /// <summary>
        /// Floor area of the buffer space in m², 0 by default, with a minimum of 0.
        /// </summary>
        [RentaRo_Group("Propriétés de l'espace tampon")]
        [RentaRo_Property(Title = "Surface au sol de l'espace tampon.", Unit = "m2", Value = "0", Min = "0")]
        [DataMember]
        public Double A_et { get; set; }

        [RentaRo_Property(Title = "Volume de l'espace tampon", Unit = "m3", Value = "0", Min = "0")]
        [DataMember]
        public Double Volet { get; set; }

        [RentaRo_Property(Title = "Hauteur de tirage thermique en surventilation naturelle de l'espace tampon", Unit = "m", Value = "0", Min = "0")]
        [DataMember]
        public Double Httfet { get; set; }

        [RentaRo_Property(Title = "Seuil de vitesse de vent limite pour lequel les protections extérieures sont remontées en gestion manuelle.", Unit = "m/s", Value = "0", Min = "0")]
        [DataMember]
        public Double Vventc_lim { get; set; }

        [RentaRo_Property(Title = "Coefficient de déperdition thermique équivalent par le plancher bas de l'espace tampon", Unit = "W/(K.m2)", Value = "0", Min = "0")]
        [DataMember]
        public Double Uet_pb { get; set; }

        /// <summary>
        /// Reduction coefficient b used for the psi ratio, declared in the range 0 to 1 with 1 as
        /// the default.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient b de réduction de déperdition de l'espace tampon (Th-bat §5 fascicule généralités) pour calcul du ratio de psi", Value = "1", Min = "0", Max = "1")]
        [DataMember]
        public Double b_et_solarise { get; set; }
        #endregion

        #region Protections mobiles de l'espace tampon
        /// <summary>
        /// Yes/no flag for movable protection; Protet_ext then says whether that protection is
        /// inside (0) or outside (1).
        /// </summary>
        [RentaRo_Group("Protections mobiles de l'espace tampon")]
        [RentaRo_Property(Title = "Indicateur de protection mobile de l'espace tampon", Value = "0")]
        [DataMember]
        public RT_Oui_Non Is_Protected { get; set; }

        [RentaRo_Property(Title = "Protection intérieure (= 0) ou extérieure (= 1)", Value = "0")]
        [DataMember]
        public RT_Position_Protection Protet_ext { get; set; }
        #endregion


        #region Ventilation solarisée
        /// <summary>
        /// Says how the base flow is defined, with 0 as the default; Qv_et_base below holds the
        /// flow value, 1 m³/h by default.
        /// </summary>
        [RentaRo_Property(Title = "Définition du débit de base dans l'espace tampon solarisé", Value = "0")]
        [DataMember]
        public E_Definition_Qv_et_base Def_Qv_et_base { get; set; }

        [RentaRo_Property(Title = "Débit d’air de base de l’espace tampon, hors surventilation, associé aux défauts d’étanchéité et éventuelles entrées d’air", Unit = "m3/h", Value = "1", Min = "0")]
        [DataMember]
        public Double Qv_et_base { get; set; }
        #endregion
        /// <summary>
        /// Has no DataMember, so DataContract serialization leaves the walls out. XmlSerializer
        /// includes it as a public read/write property.
        /// </summary>
        public Data_Paroi_Ext_ET_Collection Paroi_Ext_ET_Collection
        {
            get
            {
                return this.m_Paroi_Ext_ET_Collection;
            }
            set
            {
                this.m_Paroi_Ext_ET_Collection = value;
            }
        }
    } // class
} //namespace
