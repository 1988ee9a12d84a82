/*
 * Holds the input data for one puits climatique: the duct count and geometry, the duct
 * conductivity, the soil type, and the bypass management mode with its winter and summer outdoor
 * temperature thresholds. Every member is an auto-property with no check. A new instance therefore
 * holds 0 everywhere, even where the attribute Value is 1, 14 or 18.
 */
using System;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// Description du puits climatique.
	/// </summary>
	public class RT_Data_Puits_Climatique : RT_Data_Objet_Base
    {
        #region property
        /// <summary>
        /// n_d is a count but is stored as a double. Its attribute sets both Value and Min to 1,
        /// yet a new instance starts at 0.
        /// </summary>
        [RentaRo_Group("Caractéristiques du(des) conduit(s)")]
        [DataMember]
        [RentaRo_Property(Title = "Nombre de conduits", Value = "1", Min = "1")]
        public double n_d
        {
            get;
            set;
        }
        /// <summary>
        /// Z, L, d_i and e_p are lengths in metres with Min 0. Lamda_tube, below them, is the duct
        /// conductivity in W/mK.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Profondeur d'enfouissement des conduits", Value = "0", Unit = "m", Min = "0")]
        public double Z
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Longueur du conduit", Value = "0", Unit = "m", Min = "0")]
        public double L
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Diamètre intérieur du conduit", Value = "0", Unit = "m", Min = "0")]
        public double d_i
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Epaisseur du conduit", Value = "0", Unit = "m", Min = "0")]
        public double e_p
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Conductivité thermique du conduit", Value = "0", Unit = "W/mK", Min = "0")]
        public double Lamda_tube
        {
            get;
            set;
        }
        [RentaRo_Group("Caractéristiques du sol")]
        [DataMember]
        [RentaRo_Property(Title = "Type de sol", Value = "0")]
        public E_Type_Sol Type_Sol
        {
            get;
            set;
        }

        [RentaRo_Group("Gestion du ByPass du puits climatique")]
        [DataMember]
        [RentaRo_Property(Title = "Type de gestion du puits climatique et de son ByPass", Value = "0")]
        public E_Type_gest_PC Type_gest_PC
        {
            get;
            set;
        }
        /// <summary>
        /// By the Titles, the well is used during the heating period below Theta_ext_arret_PC_hiver
        /// (screen default 14 °C). Outside the heating period it is used above
        /// Theta_ext_arret_PC_ete (screen default 18 °C).
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température extérieure de consigne au-dessous de laquelle le puits climatique est utilisé en période de chauffage", Value = "14", Unit = "°C")]
        public double Theta_ext_arret_PC_hiver
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Température extérieure de consigne au-dessus de laquelle le puits climatique est utilisé hors période de chauffage", Value = "18", Unit = "°C")]
        public double Theta_ext_arret_PC_ete
        {
            get;
            set;
        }
        #endregion

        #region constructeurs/destructeurs
        public RT_Data_Puits_Climatique() {}

		~RT_Data_Puits_Climatique() {}
        #endregion
    }
}
