/*
 * Holds the input data for one puits hydraulique: the burial depth and duct geometry, the
 * conductivity, the soil type, the pump's maximum flow and rated power, and the management mode.
 * It also stores the winter and summer outdoor thresholds for stopping the circulator. Each member
 * is an auto-property with no check, so every value starts at 0 or at the zero enum member.
 */
using System;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// Description du puits hydraulique.
	/// </summary>
	public class RT_Data_Puits_Hydraulique : RT_Data_Objet_Base
	{
        #region property
        [DataMember]
        [RentaRo_Property(Title = "Profondeur d'enfouissement des conduits", Value = "0", Unit = "m", Min = "0")]
        public double Z
        {
            get; 
            set;
        }
        /// <summary>
        /// Type_gestion_PH has Min 0 and Max 1 in its attribute. The two threshold temperatures
        /// below have a screen default of 0 °C and no bounds.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de gestion du puits hydraulique", Value = "0", Min = "0", Max = "1")]
        public RT_Type_Gestion_PH Type_gestion_PH
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Température extérieure seuil pour l'arrêt du circulateur en hiver", Value = "0", Unit = "°C")]
        public double Theta_ext_arret_PH_hiver
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Température extérieure seuil pour l'arrêt du circulateur en été", Value = "0", Unit = "°C")]
        public double Theta_ext_arret_PH_ete
        {
            get;
            set;
        }
        /// <summary>
        /// Q_PH_max is in m^3/h and P_PH_max is in W. Per their Titles, these are the pump's
        /// maximum flow and its nominal power.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit maximal fourni par la pompe", Value = "0", Unit = "m^3/h", Min = "0")]
        public double Q_PH_max
        {
            get;
            set;
        }
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale de la pompe", Value = "0", Unit = "W", Min = "0")]
        public double P_PH_max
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
        /// <summary>
        /// The unit is written here as W/(m.K). It is the same quantity that
        /// RT_Data_Puits_Climatique writes as W/mK for its Lamda_tube.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Conductivité thermique du conduit", Value = "0", Unit = "W/(m.K)", Min = "0")]
        public double Lamda_tube
        {
            get;
            set;
        }

        /// <summary>
        /// Type_Sol is the only property in this class with a RentaRo_Group; all the others carry
        /// none.
        /// </summary>
        [RentaRo_Group("Caractéristiques du sol")]
        [DataMember]
        [RentaRo_Property(Title = "Type de sol", Value = "0")]
        public E_Type_Sol Type_Sol
        {
            get;
            set;
        }


        #endregion
        #region constructeur
        public RT_Data_Puits_Hydraulique() { }
        ~RT_Data_Puits_Hydraulique() { }
        #endregion
    }
}
