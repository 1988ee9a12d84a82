/*
 * Describes one external wall of a buffer space: its orientation, area, U value, solar and light
 * transmission factors with and without movable protection, maximum opening ratio and its solar
 * masks. Azimuth and tilt are snapped to multiples of 5° when set and again when read. The mask
 * collection is created in the constructor.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Classe décrivant une paroi extérieure de l'espace tampon
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Paroi_Ext_ET))]
    [XmlRoot("Paroi_Ext_ET")]
    public class RT_Data_Paroi_Ext_ET : RT_Data_Objet_Base, IRT_Data_Paroi_Opaque_Ext
    {
        /// <summary>
        /// Holds azimuth already rounded to a multiple of 5° by the setter.
        /// </summary>
        private Double m_Alpha;
        /// <summary>
        /// Holds the tilt already rounded to a multiple of 5° by the setter.
        /// </summary>
        private Double m_Beta;

        #region Constructeurs
        public RT_Data_Paroi_Ext_ET() : base()
        {
            // Creates the mask collection so it is non-null on a new instance.
            Masque_Collection = new Data_Masque_Collection();
        }
        ~RT_Data_Paroi_Ext_ET()
        {
            Masque_Collection = null;
        }
        #endregion

        #region Caractérisation du mur extérieur en contact avec ET

        /// <summary>
        /// Azimuth in degrees with 0 for south and 90 for west; the title gives the range 0 to 360.
        /// </summary>
        [RentaRo_Group("Orientation")]
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
        [DataMember]
        public Double Alpha
        {
            get
            {
                // Rounding the already rounded value gives the same result back. Math.Round rounds
                // exact halves to even, so 12.5 gives 2.5 steps, which rounds to 2, and the result
                // is 10.
                return Math.Round(this.m_Alpha / 5) * 5;
            }
            set
            {
                // Snaps to the nearest 5°: 7 gives 7/5 = 1.4, which rounds to 1, so 5 is stored;
                // 17.5 gives 3.5, which rounds to 4, so 20 is stored.
                this.m_Alpha = Math.Round(value / 5) * 5;
            }
        }

        /// <summary>
        /// Tilt from 0 (horizontal, facing up) to 90 (vertical), snapped to 5° the same way as
        /// Alpha.
        /// </summary>
        [RentaRo_Property(Title = "Inclinaison de 0° (horizontale vers le haut) à 90° (verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
        [DataMember]
        public Double Beta
        {
            get
            {
                return Math.Round(this.m_Beta / 5) * 5;
            }
            set
            {
                this.m_Beta = Math.Round(value / 5) * 5;
            }
        }

        /// <summary>
        /// Area in m² of this wall facing outside, used with Uue below.
        /// </summary>
        [RentaRo_Property(Title = "Surface de la paroi de l’espace tampon donnant sur l’exterieur", Unit = "m2", Value = "0", Min = "0")]
        [DataMember]
        public Double Aue { get; set; }

        [RentaRo_Property(Title = "Coefficient de transmission thermique", Value = "0", Min = "0")]
        [DataMember]
        public Double Uue { get; set; }
        #endregion

        #region Facteurs solaires et de transmission lumineuse
        /// <summary>
        /// Solar factor with the movable protection in place, from 0 to 1; Swe_sp is the same
        /// factor without the protection.
        /// </summary>
        [RentaRo_Group("Facteurs solaires et de transmission lumineuse")]
        [RentaRo_Property(Title = "Facteur solaire global avec protection mobile en place", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public Double Swe_ap { get; set; }

        [RentaRo_Property(Title = "Facteur solaire global sans protection mobile en place", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public Double Swe_sp { get; set; }

        /// <summary>
        /// Light transmission factors, also paired with and without protection and bounded between
        /// 0 and 1.
        /// </summary>
        [RentaRo_Property(Title = "Facteur de transmission lumineuse avec protection mobile en place", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public Double Tle_ap { get; set; }

        [RentaRo_Property(Title = "Facteur de transmission lumineuse sans protection mobile en place", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public Double Tle_sp { get; set; }
        #endregion

        #region Surventilation naturelle par ouverture
        /// <summary>
        /// Largest fraction of this wall that can open for natural extra ventilation, from 0 to 1.
        /// </summary>
        [RentaRo_Group("Surventilation naturelle par ouverture")]
        [RentaRo_Property(Title = "Ratio d'ouverture maximal", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public Double Rouv_max { get; set; }
        #endregion

        #region Collection de segments d’obstacles de ce pan de mur

        /// <summary>
        /// Liste des masques solaires de la paroi
        /// </summary>
        public Data_Masque_Collection Masque_Collection { get; set; }

        #endregion
    } // class
} //namespace
