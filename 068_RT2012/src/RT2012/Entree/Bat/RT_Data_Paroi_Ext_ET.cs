using System;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using RT2012.Extensions.PlugOut;
using System.ComponentModel.Composition;

// ReSharper disable CheckNamespace
namespace RT2012.Entree.Bat
{
    /// <summary>
    /// Description d’une paroi extérieure ouverte sur espace tampon
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Paroi_Ext_ET")]
    [Export(typeof(Extensions.PlugOut.IRT_Data_Paroi_Opaque_Ext))]
    [DataContract]
    [KnownType(typeof(RT_Data_Paroi_Ext_ET))]
    [XmlRoot("Paroi_Ext_ET")]
    public class RT_Data_Paroi_Ext_ET : RT_Data_Objet_Base, RT2012.Extensions.PlugOut.IRT_Data_Paroi_Opaque_Ext
    {
        #region Constructeur

        public RT_Data_Paroi_Ext_ET()
            : base()
        {
            // Starts with an empty mask list so callers can add masks without checking for null.
            m_Masque_Collection = new Data_Masque_Collection();
        }

        ~RT_Data_Paroi_Ext_ET()
        {
            m_Masque_Collection = null;
        }
        #endregion

        #region Propriétés calculées principales

        #region Propriétés simples

        /// <summary>
        /// Azimut de la paroi ouverte sur l'espace tampon solarisé. Entre 0° et 360°, par pas de 5°.
        /// </summary>
        [RentaRo.RentaRo_Group("Orientation")]
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
        public Double Alpha
        {
            // The value is rounded to the nearest multiple of 5 both when it is stored and when it
            // is read. For example, 37 is stored as 35 and 38 as 40.
            get { return Math.Round(m_Alpha / 5) * 5; }
            // This rounding does not bring values back into the 0 to 360 range. Midpoints follow
            // Math.Round's banker's rounding, so 12.5 gives 10 and 17.5 gives 20.
            set { m_Alpha = Math.Round(value / 5) * 5; } // Valeur entre 0 et 360 par pas de 5°
        }
        private double m_Alpha;

        /// <summary>
        /// Inclinaison de la paroi, de 0° (horizontale vers le haut) à 90° (verticale)
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Inclinaison de 0° (horizontale vers le haut) à 90° (verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
        public Double Beta
        {
            // Rounded the same way as Alpha: 42 gives 40 and 43 gives 45. Values outside 0 to 90
            // are kept as they are.
            get { return Math.Round(m_Beta / 5) * 5; }
            set { m_Beta = Math.Round(value / 5) * 5; } // Inclinaison de la paroi de 0 à 90 degres par pas de 5;
        }
        private double m_Beta;

        /// <summary>
        /// Surface de la paroi donnant sur l'extérieur
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Surface de la paroi de l’espace tampon donnant sur l’exterieur", Unit = "m2", Value = "0", Min = "0")]
        public Double Aue
        {
            get { return m_Aue; }
            set { m_Aue = value; }
        }
        private double m_Aue;

        /// <summary>
        /// Coefficient de transmission thermique
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Coefficient de transmission thermique", Value = "0", Min = "0")]
        public Double Uue
        {
            get { return m_Uue; }
            set { m_Uue = value; }
        }
        private double m_Uue;

        #endregion

        #region Facteurs solaires et de transmission lumineuse

        [RentaRo.RentaRo_Group("Facteurs solaires et de transmission lumineuse")]
        /// <summary>
        /// Facteur Solaire global avec protection mobile.
        /// Facteur solaire de la baie avec masque proche (ex: volet) sans masque lointain (ex: végétation)
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Facteur solaire global avec protection mobile en place", Value = "0", Min = "0", Max = "1")]
        public Double Swe_ap
        {
            // A fraction from 0 to 1. It counts near masks such as shutters, but not distant masks
            // such as vegetation.
            get { return m_Swe_ap; }
            set { m_Swe_ap = value; }
        }
        private double m_Swe_ap;

        /// <summary>
        /// Facteur Solaire sans protection mobile.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Facteur solaire global sans protection mobile en place", Value = "0", Min = "0", Max = "1")]
        public Double Swe_sp
        {
            get { return m_Swe_sp; }
            set { m_Swe_sp = value; }
        }
        private double m_Swe_sp;

        /// <summary>
        /// Facteur de transmission lumineuse, uniquement avec protection mobile.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Facteur de transmission lumineuse avec protection mobile en place", Value = "0", Min = "0", Max = "1")]
        public Double Tle_ap
        {
            get { return m_Tle_ap; }
            set { m_Tle_ap = value; }
        }
        private double m_Tle_ap;

        /// <summary>
        /// Facteur de transmission lumineuse, uniquement sans protection mobile.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Facteur de transmission lumineuse sans protection mobile en place", Value = "0", Min = "0", Max = "1")]
        public Double Tle_sp
        {
            get { return m_Tle_sp; }
            set { m_Tle_sp = value; }
        }
        private double m_Tle_sp;
        #endregion

        #region Surventilation naturelle par ouverture

        [RentaRo.RentaRo_Group("Surventilation naturelle par ouverture")]
        /// <summary>
        /// Ratio d'ouverture maximal des ouvertures extérieures pour surventilation des espaces tampons
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Ratio d'ouverture maximal", Value = "0", Min = "0", Max = "1")]
        public Double Rouv_max
        {
            // Fraction of the openings that can be opened, from 0 to 1.
            get { return m_Rouv_max; }
            set { m_Rouv_max = value; }
        }
        private double m_Rouv_max;
        #endregion

        #region Propriétés des masques

        private Data_Masque_Collection m_Masque_Collection;

        /// <summary>
        /// Collection de masque proches donnant de l'ombrage sur cette paroi
        /// </summary>
        public Data_Masque_Collection Masque_Collection
        {
            get { return m_Masque_Collection; }
            set { m_Masque_Collection = value; }
        }
        #endregion
        #endregion
    }
}
