using System;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RentaRo;

using RE2020.Extensions.PlugOut;

namespace RE2020.Entree.Bat
{
    /// <summary>
    /// Exported to MEF under IRT_Data_Paroi_Opaque_Ext so it can be discovered through that
    /// interface. Its XML root "Paroi_Ext_ET" is the element name it is written and read under.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RE2020.Entree.Bat.RT_Data_Paroi_Ext_ET")]
    [Export(typeof(IRT_Data_Paroi_Opaque_Ext))]
    [DataContractAttribute()]
    [KnownType(typeof(RT_Data_Paroi_Ext_ET))]
    [XmlRootAttribute("Paroi_Ext_ET")]
    public class RT_Data_Paroi_Ext_ET : RT_Data_Objet_Base, IRT_Data_Paroi_Opaque_Ext
    {
        #region Champs
        /// <summary>
        /// Masque_Collection has no DataMember, so the data contract skips it. As a public
        /// read/write property, XmlSerializer still includes it.
        /// </summary>
        private Data_Masque_Collection m_Masque_Collection;
        private double m_Alpha;
        private double m_Beta;
        private double m_Rouv_max;
        private double m_Swe_ap;
        private double m_Swe_sp;
        private double m_Tle_ap;
        private double m_Tle_sp;
        private double m_Uue;
        private double m_Aue;

        #endregion
        #region Méthodes
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public RT_Data_Paroi_Ext_ET()
        {
            // Starts empty, never null, on a fresh instance. The setter accepts null.
            m_Masque_Collection = new Data_Masque_Collection();            
		}
	
		/// <summary>
		/// Destructeur de la classe
		/// </summary>
		~RT_Data_Paroi_Ext_ET()
		{
			m_Masque_Collection = null;
		}
		#endregion
		#region Accesseurs
		/// <summary>
		/// Orientation géographique Alpha de la paroi donnant sur l'extérieur
		/// </summary>
		/// 
        [RentaRo_GroupAttribute("Orientation")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
        public double Alpha
        {
            // Rounds again on read, so a value written into the field by any path still comes out
            // on a 5° step.
            get { return System.Math.Round(this.m_Alpha / 5) * 5; }
            // Snaps to the nearest 5°. Math.Round rounds halves to even: 47 gives 45, 42.5 gives
            // 40, 47.5 gives 50, and 358 gives 360.
            set { m_Alpha = System.Math.Round(value / 5) * 5; }
        }

        /// <summary>
        /// Orientation Beta de la paroi donnant sur l'extérieur
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Inclinaison de 0° (horizontale vers le haut) à 90° (verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
        public double Beta
        {
            get { return System.Math.Round(this.m_Beta / 5) * 5; }
            // Same 5° snap as Alpha: 88 gives 90 and 2 gives 0. The declared range 0 to 90 is not
            // enforced here.
            set { m_Beta = System.Math.Round(value / 5) * 5; }
        }

        /// <summary>
        /// Superficie de la paroi donnant sur l'extérieur
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Surface de la paroi de l’espace tampon donnant sur l’exterieur", Unit = "m2", Value = "0", Min = "0")]
        public double Aue
        {
            get { return m_Aue; }
            set { m_Aue = value; }
        }

        /// <summary>
        /// Coefficient Uparbrut de la paroi donnant sur l'extérieur
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Coefficient de transmission thermique", Value = "0", Min = "0")]
        public double Uue
        {
            get { return m_Uue; }
            set { m_Uue = value; }
        }

        /// <summary>
        /// Coefficient de transmission énergétique de la baie avec les occultations mobiles
        /// </summary>
        [RentaRo_GroupAttribute("Facteurs solaires et de transmission lumineuse")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Facteur solaire global avec protection mobile en place", Value = "0", Min = "0", Max = "1")]
        public double Swe_ap
        {
            // All four factors are declared between 0 and 1 by the attributes. None of the setters
            // clamp.
            get { return m_Swe_ap; }
            set { m_Swe_ap = value; }
        }

        /// <summary>
        /// Coefficient de transmission énergétique de la baie sans les occultations mobiles
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Facteur solaire global sans protection mobile en place", Value = "0", Min = "0", Max = "1")]
        public double Swe_sp
        {
            get { return m_Swe_sp; }
            set { m_Swe_sp = value; }
        }

        /// <summary>
        /// Tle avec les occultations mobiles
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Facteur de transmission lumineuse avec protection mobile en place", Value = "0", Min = "0", Max = "1")]
        public double Tle_ap
        {
            get { return m_Tle_ap; }
            set { m_Tle_ap = value; }
        }

        /// <summary>
        /// Tle sans les occultations mobiles
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Facteur de transmission lumineuse sans protection mobile en place", Value = "0", Min = "0", Max = "1")]
        public double Tle_sp
        {
            get { return m_Tle_sp; }
            set { m_Tle_sp = value; }
        }

        /// <summary>
        /// Ratio de surventilation
        /// </summary>
        [RentaRo_GroupAttribute("Surventilation naturelle par ouverture")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Ratio d'ouverture maximal", Value = "0", Min = "0", Max = "1")]
        public double Rouv_max
        {
            // Declared as a ratio from 0 to 1, stored as given.
            get { return m_Rouv_max; }
            set { m_Rouv_max = value; }
        }

        /// <summary>
        /// Masque éventuels
        /// </summary>
        public Data_Masque_Collection Masque_Collection
        {
            get { return m_Masque_Collection; }
            set { m_Masque_Collection = value; }
        }
        #endregion
    } //Classe RT_Data_Paroi_Ext_ET
} //Namespace RE2020.Entree.Bat
