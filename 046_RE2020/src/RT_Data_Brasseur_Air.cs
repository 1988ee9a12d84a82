/*
 * Describes one group of identical air circulators (ceiling fans): how many there are, how much
 * floor area they cover, their usage, their control mode, their hysteresis settings and their
 * rated flow and power. Each property carries a RentaRo_Property attribute giving its title, unit,
 * default and bounds. The two hysteresis arrays are excluded from XmlSerializer and are written
 * instead through string companion properties with the same element names, which convert the
 * values through Outils_Data. DataContract serialization uses the arrays directly, because the
 * string companions carry no DataMember.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Classe des données d'entrée du brasseur d'air
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Brasseur_Air))]
    public class RT_Data_Brasseur_Air : RT_Data_Objet_Base
    {
        //RTU-6.1 Public Variables
        public RT_Data_Brasseur_Air() : base()
        {
        }

        /// <summary>
        /// Empty finalizer; the instance holds nothing that needs releasing.
        /// </summary>
        ~RT_Data_Brasseur_Air()
        {
        }

        #region Gestion des brasseurs
        /// <summary>
        /// Number of identical circulators described by this one entry; the default is 1 and the
        /// minimum is 1.
        /// </summary>
        [RentaRo_Group("Propriétés du brasseur d'air")]
        [RentaRo_Property(Title = "Nombre de brasseurs identiques.", Unit = "-", Value = "1", Min = "1")]
        [DataMember]
        public Int32 Nb { get; set; }

        /// <summary>
        /// Share of the useful floor area covered by these circulators, from 0 to 1 with 1 as the
        /// default.
        /// </summary>
        [RentaRo_Property(Title = "Ratio de surface utile couverte par les brasseurs identiques", Unit = "-", Value = "1", Min = "0", Max = "1")]
        [DataMember]
        public Double Rat_surf { get; set; }

        [RentaRo_Property(Title = "Ratio de surface utile occupé par les pièces du type d'usage donné", Unit = "-", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public Double Rat_Us { get; set; }

        [RentaRo_Property(Title = "Type d'usage pour les brasseurs (0:nuit, 1:jour)", Unit = "-", Value = "1", Min = "0", Max = "2")]
        [DataMember]
        public E_Jour_Nuit Us { get; set; }

        /// <summary>
        /// Control mode, declared in the range 1 to 2 with 1 as the default; the hysteresis array
        /// used depends on the mode, automatic with thermostat or fully automatic.
        /// </summary>
        [RentaRo_Property(Title = "Paramètre de définition du mode de gestion des brasseurs", Unit = "-", Value = "1", Min = "1", Max = "2")]
        [DataMember]
        public E_Mode_gestion_brasseur Mode_gestion_brasseur { get; set; }

        /// <summary>
        /// Three values, one per row named in RowsHeader. XmlIgnore keeps XmlSerializer off the
        /// array; the string property below stands in for it under the same element name.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Matrix(RowsNumber = 3, RowsHeader = "Delta_theta_op_1_auto_thermo, Delta_theta_op_2_auto_thermo, Delta_theta_op_3_auto_thermo")]
        [RentaRo_Property(Title = "Paramètre de base de l'hystérésis en gestion automatique avec thermostats", Unit = "°C")]
        [DataMember]
        public Double[] Delta_theta_op_auto_thermostat { get; set; }

        /// <summary>
        /// Getter formats the array as a single string and setter parses one back through
        /// Outils_Data, so XML round-trips go array to string to array. The attributes hide it from
        /// property grids and editors.
        /// </summary>
        [XmlElement("Delta_theta_op_auto_thermostat")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String Delta_theta_op_auto_thermostat_DTO
        {
            get
            {
                Outils_Data Outils = new Outils_Data();
                return Outils.ConvertDoubleArrayToString(Delta_theta_op_auto_thermostat);
            }
            set
            {
                Outils_Data Outils = new Outils_Data();
                Delta_theta_op_auto_thermostat = Outils.ConvertStringToDoubleArray(value);
            }
        }

        /// <summary>
        /// Fully automatic counterpart of the thermostat array above, also three rows and
        /// serialized to XML through its string companion.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Matrix(RowsNumber = 3, RowsHeader = "Delta_theta_op_1_auto, Delta_theta_op_2_auto, Delta_theta_op_3_auto")]
        [RentaRo_Property(Title = "Paramètre de base de l'hystérésis en gestion toute automatique", Unit = "°C")]
        [DataMember]
        public Double[] Delta_theta_op_auto { get; set; }

        /// <summary>
        /// Works the same way as the thermostat string property: it converts to and from
        /// Delta_theta_op_auto through Outils_Data.
        /// </summary>
        [XmlElement("Delta_theta_op_auto")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String Delta_theta_op_auto_DTO
        {
            get
            {
                Outils_Data Outils = new Outils_Data();
                return Outils.ConvertDoubleArrayToString(Delta_theta_op_auto);
            }
            set
            {
                Outils_Data Outils = new Outils_Data();
                Delta_theta_op_auto = Outils.ConvertStringToDoubleArray(value);
            }
        }

        /// <summary>
        /// Operative temperature at which the circulators start under automatic control, 18 °C by
        /// default.
        /// </summary>
        [RentaRo_Property(Title = "Température de déclanchement des brasseurs en gestion automatique", Unit = "°C", Value = "18", Min = "0")]
        [DataMember]
        public Double Theta_op_dec_auto { get; set; }

        /// <summary>
        /// Status code, declared in the range 0 to 2, saying whether Qv_air_max is certified,
        /// justified or declared.
        /// </summary>
        [RentaRo_Property(Title = "Caractère certifié / justifié / déclaré du débit volumique maximal du brasseur", Unit = "-", Value = "0", Min = "0", Max = "2")]
        [DataMember]
        public E_Statut_donnees Type_Qv_air_max { get; set; }

        [RentaRo_Property(Title = "Débit volumique maximal certifié / justifié / déclaré du brasseur", Unit = "m3/h", Min = "0")]
        [DataMember]
        public Double Qv_air_max { get; set; }

        /// <summary>
        /// Status code for P_elec_max on the same 0 to 2 scale.
        /// </summary>
        [RentaRo_Property(Title = "Caractère certifié / justifié / déclaré de la puissance maximale du brasseur", Unit = "-", Value = "0", Min = "0", Max = "2")]
        [DataMember]
        public E_Statut_donnees Type_P_elec_max { get; set; }

        /// <summary>
        /// Maximum electric power in watts, read together with its status code above.
        /// </summary>
        [RentaRo_Property(Title = "Puissance électrique maximale certifiée / justifiée / déclarée du brasseur", Unit = "W", Min = "0")]
        [DataMember]
        public Double P_elec_max { get; set; }
        #endregion
    } // class
} //namespace
