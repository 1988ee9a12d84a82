using System;
using System.Runtime.Serialization;
using RE2020;
using RE2020.Extensions.Enums;
using RentaRo;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Ven
{
    /// <summary>
    /// Exposed to COM with an AutoDual class interface, so COM clients see every public member and
    /// may bind to its layout: reordering, removing or retyping public members can break clients
    /// built against it. COM clients create the class by the ProgId string, and this relies on the
    /// public parameterless constructor. The attributes set a default of 0 for every property and a
    /// minimum of 0 for Z, Q_PH_max, P_PH_max, L, d_i, e_p and Lamda_tube. Only Type_gestion_PH has
    /// a maximum, limiting it to 0 or 1. The two shutoff temperatures have no bounds, so negative
    /// values are accepted. Lengths are in metres, so a 32 mm inner diameter is entered as d_i =
    /// 0.032. Q_PH_max is in m^3/h, not m^3/s: 1.8 m^3/h equals 0.0005 m^3/s. Only members marked
    /// DataMember are serialized; the private m_Theta_reg_base, m_Delta_Theta_arret and
    /// m_Delta_Theta_variable fields have no property and no DataMember.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Ven.RT_Data_Puits_Hydraulique")]
    public class RT_Data_Puits_Hydraulique : RT_Data_Objet_Base
    {
        /// <summary>
        /// Déclaration variable locale _Z
        /// </summary>
        private double m_Z;

        /// <summary>
        /// Déclaration variable locale _Theta_reg_base
        /// </summary>       
        private double m_Theta_reg_base;

        /// <summary>
        /// Déclaration variable locale _Delta_Theta_arret
        /// </summary>
        private double m_Delta_Theta_arret;

        /// <summary>
        /// Déclaration variable locale _Delta_Theta_variable
        /// </summary>
        private double m_Delta_Theta_variable;

        /// <summary>
        /// Déclaration variable locale _Q_PH_max
        /// </summary>
        private double m_Q_PH_max;

        /// <summary>
        /// Déclaration variable locale _P_PH_max
        /// </summary>
        private double m_P_PH_max;

        /// <summary>
        /// Déclaration variable locale _L
        /// </summary>
        private double m_L;

        /// <summary>
        /// Déclaration variable locale _d_i
        /// </summary>
        private double m_d_i;

        /// <summary>
        /// Déclaration variable locale _e_p
        /// </summary>
        private double m_e_p;

        /// <summary>
        /// Déclaration variable locale _Lamda_tube
        /// </summary>
        private double m_Lamda_tube;

        /// <summary>
        /// Déclaration variable locale _Type_Sol
        /// </summary>
        private E_Type_Sol m_Type_Sol;

        /// <summary>
        /// Propriété Profondeur d'enfouissement des conduits
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Profondeur d'enfouissement des conduits", Unit = "m", Value = "0", Min = "0")]
        public double Z { get => m_Z; set => m_Z = value; }

        /// <summary>
        /// Type de gestion du puits hydraulique
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de gestion du puits hydraulique", Value = "0", Min = "0", Max = "1")]
        public RT_Type_Gestion_PH Type_gestion_PH { get; set; }

        /// <summary>
        /// Température extérieure seuil pour l'arrêt du circulateur (hiver)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température extérieure seuil pour l'arrêt du circulateur en hiver", Unit = "°C", Value = "0")]
        public double Theta_ext_arret_PH_hiver { get; set; }

        /// <summary>
        /// Température extérieure seuil pour l'arrêt du circulateur (été)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température extérieure seuil pour l'arrêt du circulateur en été", Unit = "°C", Value = "0")]
        public double Theta_ext_arret_PH_ete { get; set; }

        /// <summary>
        /// débit maximal fourni par la pompe [m3/h]
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit maximal fourni par la pompe", Unit = "m^3/h", Min = "0", Value = "0")]
        public double Q_PH_max { get => m_Q_PH_max; set => m_Q_PH_max = value; }

        /// <summary>
        /// Puissance nominale de la pompe [W]
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale de la pompe", Unit = "W", Min = "0", Value = "0")]
        public double P_PH_max { get => m_P_PH_max; set => m_P_PH_max = value; }

        /// <summary>
        /// Longueur du conduit
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longueur du conduit", Unit = "m", Value = "0", Min = "0")]
        public double L { get => m_L; set => m_L = value; }

        /// <summary>
        /// Diamètre intérieur du conduit
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Diamètre intérieur du conduit", Unit = "m", Value = "0", Min = "0")]
        public double d_i { get => m_d_i; set => m_d_i = value; }

        /// <summary>
        /// épaisseur du conduit
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Epaisseur du conduit", Unit = "m", Value = "0", Min = "0")]
        public double e_p { get => m_e_p; set => m_e_p = value; }

        /// <summary>
        /// Conductivité du conduit
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Conductivité thermique du conduit", Unit = "W/(m.K)", Value = "0", Min = "0")]
        public double Lamda_tube { get => m_Lamda_tube; set => m_Lamda_tube = value; }

        /// <summary>
        /// Type de sol.
        /// </summary>
        [RentaRo_Group("Caractéristiques du sol")]
        [DataMember]
        [RentaRo_Property(Title = "Type de sol", Value = "0")]
        public E_Type_Sol Type_Sol { get => m_Type_Sol; set => m_Type_Sol = value; }

        /// <summary>
        /// Constructeur de la classe.
        /// </summary>
        public RT_Data_Puits_Hydraulique()
        {
        }

        /// <summary>
        /// Destructeur de la classe.
        /// </summary>
        ~RT_Data_Puits_Hydraulique()
        {
        }
    }
}
