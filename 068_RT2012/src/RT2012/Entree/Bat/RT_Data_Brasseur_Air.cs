/*
 * Describes a group of identical brasseurs d'air as input data: count, covered floor share, day or
 * night use, control mode, trigger temperature, flow and power ranges, and two three-value
 * hysteresis arrays. DataContract serialization writes each array directly as a double[].
 * XmlSerializer ignores the arrays and instead reads and writes a companion string property under
 * the same element name, converting through Outils_Data on every access.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Runtime.Serialization;

// ReSharper disable CheckNamespace
namespace RT2012.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Brasseur_Air")]
    [System.Runtime.Serialization.DataContract]
    [KnownType(typeof(RT_Data_Brasseur_Air))]
    public class RT_Data_Brasseur_Air : RT_Data_Objet_Base
    {
        #region Constructeur
        public RT_Data_Brasseur_Air()
            : base()
        {
        }

        ~RT_Data_Brasseur_Air()
        {
        }
        #endregion

        #region Propriétés calculées principales

        #region Propriétés simples

        /// <summary>
        /// Nb counts the identical units that this one object describes; the metadata gives Min 1,
        /// but the setter does not reject 0 or negative values.
        /// </summary>
        [RentaRo.RentaRo_Group("Propriétés du brasseur d'air")]
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Nombre de brasseurs identiques.", Unit = "-", Value = "1", Min = "1")]
        public Int32 Nb { get; set; }

        /// <summary>
        /// This is the share of useful floor area covered, from 0 to 1 in the metadata; for
        /// example, 0.5 means half.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Ratio de surface utile couverte par les brasseurs identiques", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public Double Rat_surf { get; set; }

        /// <summary>
        /// The title codes this as 0 for night use and 1 for day use.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Type d'usage pour les brasseurs (0:nuit, 1:jour)", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public E_Jour_Nuit Us { get; set; }

        /// <summary>
        /// The metadata allows only values 1 and 2 for the control mode.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Paramètre de définition du mode de gestion des brasseurs", Unit = "-", Value = "1", Min = "1", Max = "2")]
        public E_Mode_gestion_brasseur Mode_gestion_brasseur { get; set; }

        /// <summary>
        /// The matrix attribute describes three rows named in RowsHeader, but the array length is
        /// not checked here; XmlIgnore keeps XmlSerializer off the raw array.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Paramètre de base de l'hystérésis en gestion automatique avec thermostats", Unit = "°C")]
        [RentaRo.RentaRo_Matrix(RowsNumber = 3, RowsHeader = "Delta_theta_op_1_auto_thermo, Delta_theta_op_2_auto_thermo, Delta_theta_op_3_auto_thermo")]
        [XmlIgnore]
        public double[] Delta_theta_op_auto_thermostat { get; set; }
        /// <summary>
        /// This string is the XML form of the array and is hidden from property grids and
        /// IntelliSense; each get and set builds a new Outils_Data, and a set replaces the whole
        /// array.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Delta_theta_op_auto_thermostat")]
        public string Delta_theta_op_auto_thermostat_DTO
        {
            get { RT2012.Extensions.Outils_Data outilsData = new Extensions.Outils_Data(); return outilsData.ConvertDoubleArrayToString(Delta_theta_op_auto_thermostat); }
            set { RT2012.Extensions.Outils_Data outilsData = new Extensions.Outils_Data(); Delta_theta_op_auto_thermostat = outilsData.ConvertStringToDoubleArray(value); }
        }
        /// <summary>
        /// Uses the same array and string pattern as the thermostat hysteresis, here for fully
        /// automatic control.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Paramètre de base de l'hystérésis en gestion toute automatique", Unit = "°C")]
        [RentaRo.RentaRo_Matrix(RowsNumber = 3, RowsHeader = "Delta_theta_op_1_auto, Delta_theta_op_2_auto, Delta_theta_op_3_auto")]
        [XmlIgnore]
        public double[] Delta_theta_op_auto { get; set; }
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [XmlElement("Delta_theta_op_auto")]
        public string Delta_theta_op_auto_DTO
        {
            get { RT2012.Extensions.Outils_Data outilsData = new Extensions.Outils_Data(); return outilsData.ConvertDoubleArrayToString(Delta_theta_op_auto); }
            set { RT2012.Extensions.Outils_Data outilsData = new Extensions.Outils_Data(); Delta_theta_op_auto = outilsData.ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// The metadata default trigger is 18 °C, with a lower bound of 0 and no upper bound.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Température de déclanchement des brasseurs en gestion automatique", Unit = "°C", Value = "18", Min = "0")]
        public double Theta_op_dec_auto { get; set; }

        /// <summary>
        /// Flow and electric power come as max and min pairs; nothing here enforces that min is not
        /// above max.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Débit volumique maximal du brasseur", Unit = "m3/h", Min = "0" )]
        public double Qv_air_max { get; set; }

        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Débit volumique minimal du brasseur", Unit = "m3/h", Min = "0" )]
        public double Qv_air_min { get; set; }

        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Puissance elctrique maximale du brasseur", Unit = "W", Min = "0" )]
        public double P_elec_max { get; set; }

        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Puissance elctrique minimale du brasseur", Unit = "W", Min = "0" )]
        public double P_elec_min { get; set; }

        #endregion

        #endregion
    }
}
