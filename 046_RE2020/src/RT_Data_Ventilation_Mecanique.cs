/*
 * Holds the input description of one mechanical ventilation system as a data object with no
 * calculation of its own. It covers the heat exchanger and its bypass and frost limit, the mixing
 * box, heating and cooling coils, humidifiers, fan powers for several operating cases, the
 * hybrid-mode schedule and matrix, links to wells and a buffer space, night over-ventilation
 * settings and the air handler's heat and cold distribution. Each property reads or writes its
 * backing store directly, and no setter checks ranges. Members marked [DataMember] form the data
 * contract. For XML, each array is hidden and travels as a string through a companion property
 * that converts it with Outils_Data.
 */
using RE2020.GARTARADecoration;
using System;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Only members marked [DataMember] enter the data contract, so the link identifiers, the two
    /// distribution members and the string companions are left out of it. XmlSerializer still
    /// writes every public read/write member that lacks [XmlIgnore], so those members do appear in
    /// XML. [XmlRoot] names the element when an instance is the document root.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Ventilation_Mecanique))]
    [XmlRoot("Ventilation_Mecanique")]
    public class RT_Data_Ventilation_Mecanique : RT_Data_Objet_Base, IRT_Data_Ventilation_Mecanique
    {
        #region Champs prives
        protected RT_Certificat_Efficacite_Echangeur m_Certificat_Efficacite_Echangeur; //<! Echangeur thermodynamique, référentiel d'évaluation de la performance thermique des ventilateurs et échangeurs de chaleur
        private E_Niveau_Pression m_Niveau_Pression;// Niveau de pression dans le réseau
        /// <summary>
        /// The efficiency ratio behind Epsilon, declared 0..1 in its attribute, so 85 % is stored
        /// as 0.85. The explicit 0 equals the default a double already has.
        /// </summary>
        private double m_Epsilon = 0;
        protected RT_Type_Echangeur_Ventilation m_Type_Echangeur;
        protected RT_Type_Echangeur_Detaille m_Type_Echangeur_Detaille;
        /// <summary>
        /// Overall exchange coefficient in W/K, exposed through UA. That property declares no
        /// range, so negative values are stored as they are.
        /// </summary>
        protected double m_UA;
        protected RT_Statut_Regulation_Antigel m_Statut_Regulation_Antigel;
        protected double m_T_sec_h_rep_LIM;
        private RT_Oui_Non m_Is_Prechaud;
        private RT_Oui_Non m_Is_Prefroid;
        private RT_Oui_Non m_Is_Antigel;
        private RT_Oui_Non m_Is_ChaudHR;
        private RT_Oui_Non m_Is_ByPass;
        protected double m_T_ext_bp_hiver;
        protected double m_T_int_bp_hiver;
        protected double m_T_ext_bp_ete;
        protected double m_T_int_bp_ete;

        /// <summary>
        /// Residential fan powers in W, four cases: base and peak, each for the exhaust and the
        /// supply side.
        /// </summary>
        private double m_Pvent_base_rep = 0;
        private double m_Pvent_pointe_rep = 0;
        private double m_Pvent_base_souf = 0;
        private double m_Pvent_pointe_souf = 0;

        private RT_Type_Ven_Meca m_Type_Ventilation_Mecanique;

        /// <summary>
        /// Integer keys of the linked climatic and hydraulic wells. They are held as plain numbers,
        /// and nothing here checks that the key exists.
        /// </summary>
        private int m_Id_Puits_Climatique = 0;
        private int m_Id_Puits_Hydraulique = 0;

        private RT_Detail_Echangeur_PH m_Detail_Echangeur_PH;
        private double m_Efficacite_PH;
        private double m_UA_echPH;
        /// <summary>
        /// Integer key of the linked buffer space, set through Id_Et and stored without a check.
        /// </summary>
        private int m_Id_Et = 0;

        private E_Type_CTA_DAC m_Type_CTA_DAC;
        private E_Type_Regulation m_Type_Regulation;

        /// <summary>
        /// Mixing-box settings. T_aux_AN is a fraction in 0..1, and the four others are
        /// temperatures in °C.
        /// </summary>
        protected double m_T_aux_AN = 0;
        protected double m_T_ENC = 0;
        protected double m_T_ENF = 0;
        protected double m_T_ext_T_AN = 0; 
        protected double m_T_extref = 0;

        protected E_Type_Humidification m_Type_Humidification;
        protected E_Type_Humidification_Ete m_Type_Humidification_Ete;
        /// <summary>
        /// Coil setpoints and trigger temperatures in °C, plus the nominal supply temperatures for
        /// heating and cooling.
        /// </summary>
        protected double m_T_cons_prechaud;
        protected double m_T_cons_prefroid;
        protected double m_T_ex_prechaud;
        protected double m_T_ex_prefroid;
        protected double m_Theta_dim_fr;
        protected double m_Theta_souf_nom_chaud;
        protected double m_Theta_souf_nom_froid;
        /// <summary>
        /// Humidification target as a mass of water per mass of dry air, e.g. 0.008 kg/kg, declared
        /// 0..1.
        /// </summary>
        protected double m_W_cons;
        protected double m_Theta_i_base;
        protected double m_Delta_Theta_i_1;
        protected double m_Delta_Theta_i_2;
        protected double m_Rendement_Humidificateur_Ete;
        protected double m_P_elec_ech = 0;
        // DAV
        protected double m_Pvent_souf_occ = 0;
        /// <summary>
        /// Non-residential fan powers in W for the occupied, unoccupied, ZN-occupied, ZN-unoccupied
        /// and CH cases, each on the supply and the exhaust side.
        /// </summary>
        protected double m_Pvent_souf_inocc = 0;
        protected double m_Pvent_souf_ZN_occ = 0;
        protected double m_Pvent_souf_ZN_inocc = 0;
        protected double m_Pvent_souf_CH = 0;
        protected double m_Pvent_rep_occ = 0;
        protected double m_Pvent_rep_inocc = 0;
        protected double m_Pvent_rep_ZN_occ = 0;
        protected double m_Pvent_rep_ZN_inocc = 0;
        protected double m_Pvent_rep_CH = 0;
        /// <summary>
        /// Maximum duct supply flows in m3/h for the occupied and unoccupied periods; the attribute
        /// declares Min 0.
        /// </summary>
        protected double m_Q_souf_cond_max_occ;
        protected double m_Q_souf_cond_max_inocc;
        protected E_Type_Ventilateur_DAV m_Type_Ventilateur;
        // Hybride
        protected E_Origine_Horaires_Ven_Hyb m_Origine_Horaire;
        /// <summary>
        /// Weekly use of the high flow rate, in whole hours per week (int), so 7.5 h cannot be
        /// held.
        /// </summary>
        protected int m_Dugd = 0;
        /// <summary>
        /// Four activation hours: first start, first end, second start, second end. The field
        /// starts null and stays null until something sets it.
        /// </summary>
        protected int[] m_H_gd;
        /// <summary>
        /// Wind-speed and outdoor-temperature vectors, up to 10 values each per their attributes.
        /// Both fields start null.
        /// </summary>
        protected double[] m_V_vent_reg;
        protected double[] m_Theta_ext_reg;
        /// <summary>
        /// Fan-power matrix in W, up to 10×10 values per its attribute. It starts null, and XML
        /// carries it only through PventDTO.
        /// </summary>
        protected double[,] m_Pvent;
        protected double m_Pvent_pointe = 0;

        private RT_Type_Rafnoc m_Is_Rafnoc;
        /// <summary>
        /// Starts as six zeros, so reading a slot before any load gives 0 rather than failing. The
        /// setter replaces the whole array, so a load can leave it at a different length.
        /// </summary>
        private double[] m_Param_Rafnoc_MiSaison = new double[6]; // m_Hleg_deb_tafnoc_MiSaison, m_Hleg_fin_rafnoc_MiSaison, m_Theta_sd_dec_rafnoc_MiSaison, m_Theta_sd_arr_rafnoc_MiSaison, m_Delta_Theta_lim_rafnoc_MiSaison, m_Theta_ext_rafnoc_MiSaison
        private double[] m_Param_Rafnoc_Ete = new double[6];  // m_Hleg_deb_tafnoc_Ete, m_Hleg_fin_rafnoc_Ete, m_Theta_sd_dec_rafnoc_Ete; , m_Theta_sd_arr_rafnoc_Ete; , m_Delta_Theta_lim_rafnoc_Ete, m_Theta_ext_rafnoc_Ete
        /// <summary>
        /// Exhaust and supply fan powers in W during night over-ventilation.
        /// </summary>
        private double m_Pvent_rafnoc_rep = 0;
        private double m_Pvent_rafnoc_souf = 0;

        /// <summary>
        /// Created empty by the field initializer, while the cold distribution below stays null
        /// until it is assigned. DataContractSerializer skips field initializers, and this member
        /// is not a [DataMember], so after a data-contract read the collection is null rather than
        /// empty.
        /// </summary>
        private RT_Data_Distribution_CTA_Chaud_Collection m_Distribution_CTA_Chaud_Collection = new RT_Data_Distribution_CTA_Chaud_Collection(); // distribution du chaud de la CTA
        private RT_Data_Distribution_CTA_Froid m_Distribution_CTA_Froid; // distribution du froid de la CTA
        #endregion
        #region Champs prives standards
        /// <summary>
        /// Min, Max and Value in the GARTARA attributes describe the input; no setter in this
        /// class clamps or rejects a value. Data member and XML element names come from the
        /// property names, so renaming a property changes the stored name and existing files no
        /// longer map onto it. This one is declared in 0..5.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type du système mécanique de ventilation", Value = "0", Min = "0", Max = "5")]
        public RT_Type_Ven_Meca Type_Ventilation_Mecanique { get => m_Type_Ventilation_Mecanique; set => m_Type_Ventilation_Mecanique = value; }

        [DataMember]
        [RentaRo_Property(Title = "Niveau de pression dans le réseau", Value = "0")]
        public E_Niveau_Pression Niveau_Pression 
        {
            get => m_Niveau_Pression;
            set
            {
                m_Niveau_Pression = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de CTA DAC", Value = "0")]
        public E_Type_CTA_DAC Type_CTA_DAC
        {
            get => m_Type_CTA_DAC;
            set
            {
                m_Type_CTA_DAC = value;
            }
        }
        #region DAV

        /// <summary>
        /// Q_souf_cond_max_occ carries the DAV group attribute that heads its group. The setter
        /// stores negative flows as given, although the attribute declares Min 0.
        /// </summary>
        [RentaRo_Group("Paramètres spécifiques aux systèmes DAV")]
        [DataMember]
        [RentaRo_Property(Title = "Débit de soufflage des conduits maximal en occupation", Unit = "m3/h", Value = "0", Min = "0")]
        public double Q_souf_cond_max_occ
        {
            get => m_Q_souf_cond_max_occ;
            set
            {
                m_Q_souf_cond_max_occ = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Débit de soufflage des conduits maximal en inoccupation", Unit = "m3/h", Value = "0", Min = "0")]
        public double Q_souf_cond_max_inocc
        {
            get => m_Q_souf_cond_max_inocc;
            set
            {
                m_Q_souf_cond_max_inocc = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de ventilateur", Value = "0")]
        public E_Type_Ventilateur_DAV Type_Ventilateur
        {
            get => m_Type_Ventilateur;
            set
            {
                m_Type_Ventilateur = value;
            }
        }
        #endregion

        #region Paramètres de l'echangeur
        /// <summary>
        /// Type_Echangeur carries the group attribute that heads the exchanger section. The
        /// exchanger type and its detailed type are separate values, and nothing keeps the two
        /// consistent.
        /// </summary>
        [RentaRo_Group("Paramètres de l'échangeur")]

        [DataMember]
        [RentaRo_Property(Title = "Type de l'échangeur", Value = "0")]
        public RT_Type_Echangeur_Ventilation Type_Echangeur
        {
            get => m_Type_Echangeur;
            set
            {
                m_Type_Echangeur = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de l'échangeur détaillé", Value = "0")]
        public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille
        { 
            get => m_Type_Echangeur_Detaille;
            set => m_Type_Echangeur_Detaille = value;
        }

        [DataMember]
        [RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get => m_Certificat_Efficacite_Echangeur; set => m_Certificat_Efficacite_Echangeur = value; }

        /// <summary>
        /// Epsilon is declared in 0..1, so an 80 % efficiency is entered as 0.8. A value of 80 is
        /// still stored as it is, because the setter does not clamp.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur", Value = "0", Min = "0", Max = "1")]
        public double Epsilon 
        {
            get => m_Epsilon;
            set
            {
                m_Epsilon = value;
            }
        }

        /// <summary>
        /// Electrical power of the exchanger in W, in the same unit as the fan powers.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique de l’échangeur", Unit = "W", Value = "0", Min = "0")]
        public double P_elec_ech
        {
            get => m_P_elec_ech;
            set
            {
                m_P_elec_ech = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Coefficient d'échange global de l'échangeur", Unit = "W/K", Value = "0")]
        public double UA
        {
            get => m_UA;
            set
            {
                m_UA = value;
            }
        }

        #region Antigel 

        /// <summary>
        /// Marks whether frost protection is present. Statut_Regulation_Antigel and T_sec_h_rep_LIM
        /// are stored whatever this flag holds.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "La centrale de traitement d'air contient une sécurité antigel", Value = "0")]
        public RT_Oui_Non Is_Antigel
        {
            get => m_Is_Antigel;
            set
            {
                m_Is_Antigel = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la température minimale de déclenchement de la fonction antigel", Value = "0")]
        public RT_Statut_Regulation_Antigel Statut_Regulation_Antigel
        {
            get => m_Statut_Regulation_Antigel;
            set
            {
                m_Statut_Regulation_Antigel = value;
            }
        }

        /// <summary>
        /// Lower limit in °C for the exchanger's exhaust-side outlet temperature, declared -10..10.
        /// A value such as -15 is still accepted.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température limite basse de sortie côté rejet de l'échangeur", Unit = "°C", Value = "0", Min = "-10", Max = "10")]
        public double T_sec_h_rep_LIM
        {
            get => m_T_sec_h_rep_LIM;
            set
            {
                m_T_sec_h_rep_LIM = value;
            }
        }
        #endregion

        #region Bypass

        /// <summary>
        /// Marks whether a bypass is present. The four bypass temperatures that follow are kept
        /// whatever this flag holds.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Presence d'un by-pass", Value = "0")]
        public RT_Oui_Non Is_ByPass
        {
            get => m_Is_ByPass;
            set
            {
                m_Is_ByPass = value;
            }
        }

        /// <summary>
        /// First of four bypass thresholds in °C: outdoor and indoor, for the heating period and
        /// outside it. No rule ties the winter values to the summer ones.
        /// </summary>
        [RentaRo_Group("Paramètres du ByPass de l'echangeur")]
        [DataMember]
        [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
        public double T_ext_bp_hiver
        {
            get => m_T_ext_bp_hiver;
            set
            {
                m_T_ext_bp_hiver = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
        public double T_int_bp_hiver
        {
            get => m_T_int_bp_hiver;
            set
            {
                m_T_int_bp_hiver = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
        public double T_ext_bp_ete
        {
            get => m_T_ext_bp_ete;
            set
            {
                m_T_ext_bp_ete = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
        public double T_int_bp_ete
        {
            get => m_T_int_bp_ete;
            set
            {
                m_T_int_bp_ete = value;
            }
        }
        #endregion

        #endregion

        #region Paramètres de la boite de mélange
        /// <summary>
        /// Mixing-box settings, which the group title limits to air handlers. Nothing here checks
        /// that T_ENC lies below T_ENF.
        /// </summary>
        [RentaRo_Group("Paramètres de la boite de mélange (uniquement pour les CTA)")]
        [DataMember]
        [RentaRo_Property(Title = "Température de l’air neuf en dessous de laquelle le taux d’air neuf est minimal", Unit = "°C", Value = "0")]
        public double T_ENC
        {
            get => m_T_ENC;
            set
            {
                m_T_ENC = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température de l’air neuf au dessus de laquelle la régulation du taux d’air neuf intervient", Unit = "°C", Value = "0")]
        public double T_ENF
        {
            get => m_T_ENF;
            set
            {
                m_T_ENF = value;
            }
        }

        /// <summary>
        /// Fresh-air ratio declared in 0..1, e.g. 0.25 for a quarter of the supplied air.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux d’air neuf", Value = "0", Min = "0", Max = "1")]
        public double T_aux_AN
        {
            get => m_T_aux_AN;
            set
            {
                m_T_aux_AN = value;
            }
        }

        /// <summary>
        /// Fresh-air regulation mode when air is recycled, stored as an enum without a check.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de régulation de l'air neuf de la CTA en cas de recyclage", Value = "0")]
        public E_Type_Regulation Type_Regulation
        {
            get => m_Type_Regulation;
            set => m_Type_Regulation = value;
        }

        /// <summary>
        /// Outdoor temperature for all-fresh-air operation and the cooling temperature, both in °C
        /// and both without a declared range.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température de fonctionnement en tout air neuf", Unit = "°C", Value = "0")]
        public double T_ext_T_AN
        {
            get => m_T_ext_T_AN;
            set
            {
                m_T_ext_T_AN = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température de refroidissement", Unit = "°C", Value = "0")]
        public double T_extref
        {
            get => m_T_extref;

            set
            {
                m_T_extref = value;
            }
        }
        #endregion

        #region Presence de batterie
        /// <summary>
        /// Presence flags for the heating coil, the cooling coil and the humidifier. The parameters
        /// of each coil are kept whatever these flags hold.
        /// </summary>
        [RentaRo_Group("Présence de batterie chaude, froide et d'humidification")]

        [DataMember]
        [RentaRo_Property(Title = "La centrale de traitement d'air contient une batterie de chauffage ou de préchauffage", Value = "0")]
        public RT_Oui_Non Is_Prechaud
        {
            get => m_Is_Prechaud;
            set
            {
                m_Is_Prechaud = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "La centrale de traitement d'air contient une batterie de refroidissement ou de prérefroidissement", Value = "0")]
        public RT_Oui_Non Is_Prefroid
        {
            get => m_Is_Prefroid;
            set
            {
                m_Is_Prefroid = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "La centrale de traitement d'air contient un humidificateur (Double flux et DAC)", Value = "0")]
        public RT_Oui_Non Is_ChaudHR
        {
            get => m_Is_ChaudHR;
            set
            {
                m_Is_ChaudHR = value;
            }
        }

        [RentaRo_Group("Paramètres de l'humidificateur")]
        [DataMember]
        [RentaRo_Property(Title = "Type d'humidification", Value = "0")]
        public E_Type_Humidification Type_Humidification
        {
            get => m_Type_Humidification;
            set
            {
                m_Type_Humidification = value;
            }
        }

        /// <summary>
        /// Humidification setpoint in kg of water per kg of dry air, declared 0..1.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Poids d’eau de consigne d’humidification", Unit = "Kg/kgas", Value = "0", Min ="0",Max="1")]
        public double W_cons
        {
            get => m_W_cons;
            set
            {
                m_W_cons = value;
            }
        }

        #region parametres batt chaude
        /// <summary>
        /// T_cons_prechaud carries the group attribute for the heating coil.
        /// </summary>
        [RentaRo_Group("Paramètres de batterie chaude")]

        [DataMember]
        [RentaRo_Property(Title = "Température de consigne de préchauffage", Unit = "°C", Value = "0")]
        public double T_cons_prechaud
        {
            get => m_T_cons_prechaud;
            set
            {
                m_T_cons_prechaud = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température de l’air extérieur en dessous de laquelle il y a préchauffage", Unit = "°C", Value = "0")]
        public double T_ex_prechaud
        {
            get => m_T_ex_prechaud;
            set
            {
                m_T_ex_prechaud = value;
            }
        }

        /// <summary>
        /// The attribute declares a default of 25 and a range of 25..60, but the field is not
        /// initialised from it. A new instance holds 0 until a caller or a deserializer sets it.
        /// </summary>
        [RentaRo_Group("Paramètres de batterie chaude")]
        [DataMember]
        [RentaRo_Property(Title = "Température nominale d'air soufflé en chauffage", Unit = "°C", Value = "25", Min = "25", Max = "60")]
        public double Theta_souf_nom_chaud
        {
            get => m_Theta_souf_nom_chaud;
            set
            {
                m_Theta_souf_nom_chaud = value;
            }
        }
        #endregion

        #region  parametres batt froide
        /// <summary>
        /// Coil sizing temperature in °C, stored without a declared range.
        /// </summary>
        [RentaRo_Group("Paramètres de batterie froide")]

        [DataMember]
        [RentaRo_Property(Title = "Température de dimensionnement de la batterie froide", Unit = "°C", Value = "0")]
        public double Theta_dim_fr
        {
            get => m_Theta_dim_fr;
            set
            {
                m_Theta_dim_fr = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température de consigne de prérefroidissement", Unit = "°C", Value = "0")]
        public double T_cons_prefroid
        {
            get => m_T_cons_prefroid;
            set
            {
                m_T_cons_prefroid = value;
            }
        }

        /// <summary>
        /// Outdoor temperature in °C above which precooling applies, paired with the precooling
        /// setpoint above.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température de l’air extérieur en dessus de laquelle il y a prérefroidissement", Unit = "°C", Value = "0")]
        public double T_ex_prefroid
        {
            get => m_T_ex_prefroid;
            set
            {
                m_T_ex_prefroid = value;
            }
        }

        /// <summary>
        /// The attribute declares a default of 5 and a range of 5..20, but a new instance holds 0
        /// because the field has no initializer.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température nominale d'air soufflé en refroidissement", Unit = "°C", Value = "5", Min = "5", Max = "20")]
        public double Theta_souf_nom_froid
        {
            get => m_Theta_souf_nom_froid;
            set
            {
                m_Theta_souf_nom_froid = value;
            }
        }
        #endregion

        #region humidification en été
        /// <summary>
        /// Summer humidifier type. The summer settings below are stored whatever type is chosen.
        /// </summary>
        [RentaRo_Group("Humidificateur d'été")]

        [DataMember]
        [RentaRo_Property(Title = "Type d'humidification pour le confort d'été", Value = "0")]
        public E_Type_Humidification_Ete Type_Humidification_Ete
        {
            get => m_Type_Humidification_Ete;
            set
            {
                m_Type_Humidification_Ete = value;
            }
        }


        /// <summary>
        /// Indoor temperature in °C at which the summer humidifier starts.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température de déclenchement de l'humidificateur d'été", Unit = "°C", Value = "0")]
        public double Theta_i_base
        {
            get => m_Theta_i_base;
            set
            {
                m_Theta_i_base = value;
            }
        }

        /// <summary>
        /// First of two hysteresis offsets in °C. The two are stored independently, so their order
        /// is not enforced.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Paramètre de régulation du profil à hystérésis pour la gestion des débits en cas d'humidificateur d'été (DAV)", Unit = "°C", Value = "0")]
        public double Delta_Theta_i_1
        {
            get => m_Delta_Theta_i_1;
            set
            {
                m_Delta_Theta_i_1 = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Paramètre de régulation du profil à hystérésis pour la gestion des débits en cas d'humidificateur d'été (DAV)", Unit = "°C", Value = "0")]
        public double Delta_Theta_i_2
        {
            get => m_Delta_Theta_i_2;
            set
            {
                m_Delta_Theta_i_2 = value;
            }
        }

        /// <summary>
        /// Summer humidifier efficiency declared in 0..1, e.g. 0.7 for 70 %.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de l'humidificateur d'été", Unit = "-", Value = "0",Min="0",Max="1")]
        public double Rendement_Humidificateur_Ete
        {
            get => m_Rendement_Humidificateur_Ete;
            set
            {
                m_Rendement_Humidificateur_Ete = value;
            }
        }
        #endregion

        #endregion

        #region puissance les ventilateur residentiel
        /// <summary>
        /// Residential supply fan powers in W, base and peak, paired with the exhaust pair below.
        /// </summary>
        [RentaRo_Group("Puissance des ventilateurs de soufflage en résidentiel")]

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en base", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_base_souf 
        {
            get => m_Pvent_base_souf;
            set
            {
                m_Pvent_base_souf = value;
            } 
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en pointe", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_pointe_souf
        {
            get => m_Pvent_pointe_souf;
            set
            {
                m_Pvent_pointe_souf = value;
            }
        }

        /// <summary>
        /// The attribute order is not significant, so [DataMember] before or after the group
        /// attribute changes nothing.
        /// </summary>
        [DataMember]
        [RentaRo_Group("Puissance des ventilateurs de reprise en résientiel")]
        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en base", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_base_rep 
        {
            get => m_Pvent_base_rep;
            set
            {
                m_Pvent_base_rep = value;
            } 
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en pointe", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_pointe_rep
        {
            get => m_Pvent_pointe_rep;
            set
            {
                m_Pvent_pointe_rep = value;
            }
        }

        #endregion

        #region puissance les ventilateurs non residentiel
        /// <summary>
        /// First of five non-residential supply fan powers in W, one per occupancy or operating
        /// case.
        /// </summary>
        [DataMember]
        [RentaRo_Group("Puissance des ventilateurs de soufflage hors résidentiel")]

        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en occupation", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_souf_occ
        {
            get => m_Pvent_souf_occ; set
            {
                m_Pvent_souf_occ = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en inoccupation", Unit = "W", Value = "0", Min = "0")]

        public double Pvent_souf_inocc
        {
            get => m_Pvent_souf_inocc; set
            {
                m_Pvent_souf_inocc = value;
            }
        }

        [RentaRo_Group("Puissance des ventilateurs de soufflage hors résidentiel")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en ZN en occupation", Unit = "W", Value = "0", Min = "0")]

        public double Pvent_souf_ZN_occ
        {
            get => m_Pvent_souf_ZN_occ; set
            {
                m_Pvent_souf_ZN_occ = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en ZN en inoccupation", Unit = "W", Value = "0", Min = "0")]

        public double Pvent_souf_ZN_inocc
        {
            get => m_Pvent_souf_ZN_inocc; set
            {
                m_Pvent_souf_ZN_inocc = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en CH", Unit = "W", Value = "0", Min = "0")]

        public double Pvent_souf_CH
        {
            get => m_Pvent_souf_CH; set
            {
                m_Pvent_souf_CH = value;
            }
        }

        /// <summary>
        /// First of five non-residential exhaust fan powers in W, mirroring the supply cases above.
        /// </summary>
        [DataMember]
        [RentaRo_Group("Puissance des ventilateurs de reprise hors résidentiel")]
        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en occupation", Unit = "W", Value = "0", Min = "0")]

        public double Pvent_rep_occ
        {
            get => m_Pvent_rep_occ; set
            {
                m_Pvent_rep_occ = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en inoccupation", Unit = "W", Value = "0", Min = "0")]

        public double Pvent_rep_inocc
        {
            get => m_Pvent_rep_inocc; set
            {
                m_Pvent_rep_inocc = value;
            }
        }

        [RentaRo_Group("Puissance des ventilateurs de reprise hors résidentiel")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en ZN en occupation", Unit = "W", Value = "0", Min = "0")]

        public double Pvent_rep_ZN_occ
        {
            get => m_Pvent_rep_ZN_occ; set
            {
                m_Pvent_rep_ZN_occ = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en ZN en inoccupation", Unit = "W", Value = "0", Min = "0")]

        public double Pvent_rep_ZN_inocc
        {
            get => m_Pvent_rep_ZN_inocc; set
            {
                m_Pvent_rep_ZN_inocc = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en CH", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_rep_CH
        {
            get => m_Pvent_rep_CH; set
            {
                m_Pvent_rep_CH = value;
            }
        }
        #endregion

        #region puissance des ventilateurs
        /// <summary>
        /// XmlSerializer cannot handle multidimensional arrays, so the matrix is ignored for XML
        /// and written through PventDTO instead. The data contract still serializes it directly as
        /// a [DataMember].
        /// </summary>
        [RentaRo_Group("Puissance des ventilateurs")]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances de ventilateur de l’assistance mécanique pour le couple (Theta_ext ; V_vent) considéré (10*10 valeurs maximum)", Unit = "W", Value = "0",Min="0")]
        [XmlIgnore]
        public double[,] Pvent
        {
            get => m_Pvent;
            set 
            {
                m_Pvent = value;
            }
        }
        /// <summary>
        /// The element is named "Pvent", so in XML the matrix sits under the same name as the
        /// ignored property but as text. The member is hidden from designers and IntelliSense.
        /// </summary>
        [XmlElement("Pvent")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string PventDTO
        {
            // Reads m_Pvent directly and converts it on every access through a new Outils_Data
            // instance. The array passed may be null when no matrix was set.
            get { return new Outils_Data().ConvertDouble2DArrayToString(m_Pvent); }
            // Replaces the whole matrix with the parsed result, so after an XML load the previous
            // array is no longer held.
            set { m_Pvent = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Fan power in W during peak periods, a single value kept apart from the matrix.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissances de ventilateur de l’assistance mécanique en période de pointe", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_pointe
        {
            get => m_Pvent_pointe;
            set 
            {
                m_Pvent_pointe = value;
            }
        }
        #endregion
        #endregion
        #region propriétés liés aux puits
        /// <summary>
        /// Not a [DataMember], so the link survives only in XML output, as a public read/write int.
        /// </summary>
        [RentaRo_Group("Puits climatique (aéraulique ou hydraulique)")]
        [RentaRo_Link(Title = "Identifiant du puit climatique associé", Link = "projet/batiment/zone/puits_climatique")]
        public int Id_Puits_Climatique
        {
            get => m_Id_Puits_Climatique;
            set => m_Id_Puits_Climatique = value;
        }

        /// <summary>
        /// Same as the climatic-well link: the key is written to XML but not to the data contract.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant du puit hydraulique associé", Link = "projet/batiment/zone/puits_hydraulique")]
        public int Id_Puits_Hydraulique
        {
            get => m_Id_Puits_Hydraulique;
            set => m_Id_Puits_Hydraulique = value;
        }

        /// <summary>
        /// Auto-property with no backing field listed above. Its attribute declares 0..1 for the
        /// enum.
        /// </summary>
        [DataMember]
        [RentaRo_Group("Caractéristiques de la batterie eau-air du puits hydraulique")]
        [RentaRo_Property(Title = "Type de description de l'efficacité de l'échangeur eau-air", Min = "0", Max = "1", Value = "0")]
        public RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; set; }

        /// <summary>
        /// Power in kW, unlike the fan powers in W, so 3.5 kW is entered as 3.5 and not as 3500.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance d'échangeur en préchauffage de l'air neuf (à -10°C air, 10°C eau et débits nominaux)", Unit = "kW", Min = "0", Value = "0")]
        public double Pch { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Puissance d'échangeur en prérefroidissement de l'air neuf (à 30°C air, 10°C eau et débits nominaux)", Unit = "kW", Min = "0", Value = "0")]
        public double Pfr { get; set; }

        /// <summary>
        /// Enum declared in 0..1, stored as an auto-property without a check.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Synchronisation entre passage dans le puits climatique et surventilation d'été", Min = "0", Max = "1", Value = "0")]
        public RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; set; }

        /// <summary>
        /// Selects how the high-flow periods of the mechanical assistance are set. Dugd and H_gd
        /// are both kept whatever is chosen.
        /// </summary>
        [DataMember]
        [RentaRo_Group("Paramètres de l'assistance mécanique (ventilation hybride)")]
        [RentaRo_Property(Title = "Paramètrage des passages en grands débits de l'assistance mécanique", Value = "0")]
        public E_Origine_Horaires_Ven_Hyb Origine_Horaire
        {
            get => m_Origine_Horaire;
            set =>m_Origine_Horaire = value;
        }

        /// <summary>
        /// Whole hours per week, e.g. 10 for ten hours of high flow.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Durée d’Utilisation du grand débit exprimée en h/semaine", Unit = "h", Value = "0", Min = "0")]
        public int Dugd
        {
            get => m_Dugd;
            set => m_Dugd = value;
        }

        /// <summary>
        /// Four hours, 1..24, as named in the matrix header. For example { 8, 10, 17, 19 } gives
        /// two high-flow periods, 8 to 10 and 17 to 19.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Horaires fixe (par rapport à hleg) d’activation de l’assistance mécanique", Unit = "h", Value = "0", Min = "1", Max = "24")]
        [RentaRo_Matrix(RowsNumber = 4, RowsHeader = "m_H_gd1_deb m_H_gd1_fin m_H_gd2_deb m_H_gd2_fin")]
        [XmlIgnore]
        public int[] H_gd
        {
            get => m_H_gd;
            set => m_H_gd = value;
        }
        /// <summary>
        /// XML carries H_gd as a string under the same element name. The getter converts on every
        /// read and may pass a null array.
        /// </summary>
        [XmlElement("H_gd")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string H_gd_DTO
        {
            get { return new Outils_Data().ConvertIntArrayToString(H_gd); }
            // Assigns through the H_gd property, so the parsed array replaces the stored one
            // entirely.
            set { H_gd = new Outils_Data().ConvertStringToIntArray(value); }
        }

        /// <summary>
        /// Wind speeds in m/s, up to 10 values. Together with Theta_ext_reg they are the axes named
        /// in the title of the Pvent matrix.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Vecteur des vitesses de vent prises en compte pour les basculements entre régimes de fonctionnement (10 valeurs maximum)", Unit = "m/s", Value = "0", Min = "0")]
        [XmlIgnore]
        public double[] V_vent_reg
        {
            get => m_V_vent_reg;
            set => m_V_vent_reg = value;
        }

        /// <summary>
        /// String form of V_vent_reg for XML, rebuilt on each read and parsed into a new array on
        /// each write.
        /// </summary>
        [XmlElement("V_vent_reg")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string V_vent_reg_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(V_vent_reg); }
            set { V_vent_reg = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// Outdoor temperatures in °C with ten named rows. The setter accepts an array of any
        /// length.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Vecteur des températures extérieures prises en compte pour les basculements entre régimes de fonctionnement (10 valeurs maximum)", Unit = "°C", Value = "0")]
        [RentaRo_Matrix(RowsHeader = "Theta_ext_reg1 Theta_ext_reg2 Theta_ext_reg3 Theta_ext_reg4 Theta_ext_reg5 Theta_ext_reg6 Theta_ext_reg7 Theta_ext_reg8 Theta_ext_reg9 Theta_ext_reg10")]
        [XmlIgnore]
        public double[] Theta_ext_reg
        {
            get => m_Theta_ext_reg;
            set => m_Theta_ext_reg = value;
        }


        /// <summary>
        /// String form of Theta_ext_reg for XML. As with the other companions, it is absent from
        /// the data contract because it has no [DataMember].
        /// </summary>
        [XmlElement("Theta_ext_reg")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Theta_ext_reg_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(Theta_ext_reg); }
            set { Theta_ext_reg = new Outils_Data().ConvertStringToDoubleArray(value); }
        }
        #endregion
        #region propriétés liés à un espace tampon
        /// <summary>
        /// Link to the buffer space. It is not a [DataMember], so only XML carries it.
        /// </summary>
        [RentaRo_Group("Lien à un espace tampon")]
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et
        {
            get => m_Id_Et;
            set => m_Id_Et = value;
        }

        /// <summary>
        /// Written as an array element whose items are named Distribution_CTA_Chaud and typed
        /// RT_Data_Distribution_CTA_Chaud.
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Distribution_CTA_Chaud", Type = typeof(RT_Data_Distribution_CTA_Chaud))]
        public RT_Data_Distribution_CTA_Chaud_Collection Distribution_CTA_Chaud_Collection
        {
            get => m_Distribution_CTA_Chaud_Collection;
            set => m_Distribution_CTA_Chaud_Collection = value;
        }

        /// <summary>
        /// Not a [DataMember]. It is null until assigned, so a caller must check for null before
        /// use.
        /// </summary>
        public RT_Data_Distribution_CTA_Froid Distribution_CTA_Froid
        {
            get => m_Distribution_CTA_Froid;
            set => m_Distribution_CTA_Froid = value;
        }
        #endregion
        #region RAFNOC
        /// <summary>
        /// Night over-ventilation type, stored as an enum and kept apart from the two six-value
        /// parameter sets.
        /// </summary>
        [RentaRo_Group("Paramètres liés au rafraichissement par surventilation mécanique")]
        [DataMember]
        [RentaRo_Property(Title = "Présence d'une fonction de rafraichissement par surventilation mécanique associée au bouche-conduit", Value = "0")]
        public RT_Type_Rafnoc Is_Rafnoc
        {
            get => m_Is_Rafnoc;
            set => m_Is_Rafnoc = value;
        }

        /// <summary>
        /// Six slots in the order of the matrix header, e.g. slot 0 is the start hour and slot 5
        /// the outdoor temperature.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Paramètre pour le rafraichissement par surventilation mécanique en Mi Saison", Value = "0")]
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        [XmlIgnore]
        public double[] Param_Rafnoc_MiSaison
        {
            get => m_Param_Rafnoc_MiSaison;
            // Stores the caller's array without copying or checking its length, so later changes
            // to that array show up here.
            set
            {
                m_Param_Rafnoc_MiSaison = value;
            }
        }
        [XmlElement("Param_Rafnoc_MiSaison")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Param_Rafnoc_MiSaison_DTO
        {
            // Converts the six values to text for XML on each read.
            get { return new Outils_Data().ConvertDoubleArrayToString(Param_Rafnoc_MiSaison); }
            set { Param_Rafnoc_MiSaison = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// Summer counterpart of the mid-season set, using the same six-slot order.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Paramètre pour le rafraichissement par surventilation mécanique en été", Value = "0")]
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        [XmlIgnore]
        public double[] Param_Rafnoc_Ete
        {
            get => m_Param_Rafnoc_Ete;
            set
            {
                m_Param_Rafnoc_Ete = value;
            }
        }
        /// <summary>
        /// XML string form of the summer set; its setter replaces the whole array.
        /// </summary>
        [XmlElement("Param_Rafnoc_Ete")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Param_Rafnoc_Ete_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(Param_Rafnoc_Ete); }
            set { Param_Rafnoc_Ete = new Outils_Data().ConvertStringToDoubleArray(value); }
        }


        /// <summary>
        /// Exhaust fan power in W while night over-ventilation runs.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique du ventilateur de reprise en rafraichissement par surventilation mécanique", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_rafnoc_rep
        {
            get => m_Pvent_rafnoc_rep;
            set
            {
                m_Pvent_rafnoc_rep = value;
            }
        }

        /// <summary>
        /// Supply fan power in W while night over-ventilation runs.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique du ventilateur de soufflage en rafraichissement par surventilation mécanique", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_rafnoc_souf
        {
            get => m_Pvent_rafnoc_souf;
            set
            {
                m_Pvent_rafnoc_souf = value;
            }
        }
        #endregion

        #region Methodes
        /// <summary>
        /// XmlSerializer needs this public parameterless constructor. Field initializers run before
        /// its empty body, giving zeros, two six-slot arrays and an empty heat-distribution
        /// collection. DataContractSerializer skips both the constructor and the initializers, so
        /// there a member missing from the stream stays zero or null.
        /// </summary>
        public RT_Data_Ventilation_Mecanique()
        {
        }

        /// <summary>
        /// Runs on the garbage collector's finalizer thread at an unspecified time after the
        /// instance becomes unreachable. It only drops the references to the distribution objects
        /// and the array fields.
        /// </summary>
        ~RT_Data_Ventilation_Mecanique() 
        {
            m_Distribution_CTA_Chaud_Collection = null;
            m_Distribution_CTA_Froid = null;
            m_H_gd = null;
            m_V_vent_reg = null;
            m_Theta_ext_reg = null;
            m_Pvent = null;
            m_Param_Rafnoc_MiSaison = null;
            m_Param_Rafnoc_Ete = null;
        }

        #endregion
    }
}
