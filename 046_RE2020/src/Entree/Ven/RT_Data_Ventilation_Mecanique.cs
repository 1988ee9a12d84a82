using RentaRo;

using RE2020;
using RE2020.Entree.Dis;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Enums;

using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Entree.Ven
{
    /// <summary>
    /// AutoDual exposes every public member to COM clients through a generated dual interface, the
    /// hidden XML string properties included. Adding, removing or reordering public members changes
    /// that interface for early-bound clients. DataContract writes only members marked DataMember,
    /// while XmlSerializer writes every public read/write property that is not XmlIgnore. As a
    /// result, the two formats do not carry the same set of members.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Ventilation_Mecanique")]
    [KnownType(typeof(RT_Data_Ventilation_Mecanique))]
    [DataContract]
    [XmlRoot("Ventilation_Mecanique")]
    public class RT_Data_Ventilation_Mecanique : RT_Data_Objet_Base, IRT_Data_Ventilation_Mecanique
    {
        #region membres de données

        /// <summary>
        /// Température de l'air neuf en dessous de laquelle le taux d'air neuf est minimal en °C
        /// </summary>
        protected double m_T_ENC { get; set; }

        /// <summary>
        /// Température de l'air neuf au dessus de laquelle la régulation du taux d'air neuf intervient en °C
        /// </summary>
        protected double m_T_ENF { get; set; }

        /// <summary>
        /// Type du système mécanique de ventilation
        /// </summary>
        private RT_Type_Ven_Meca m_Type_Ventilation_Mecanique;

        /// <summary>
        /// Certification de l'efficacité de l'échangeur
        /// </summary>
        protected RT_Certificat_Efficacite_Echangeur m_Certificat_Efficacite_Echangeur;

        /// <summary>
        /// Niveau de pression dans le réseau de ventilation mécanique
        /// </summary>
        private RE2020.Extensions.Enums.E_Niveau_Pression m_Niveau_Pression;

        /// <summary>
        /// Efficacité de l'échangeur
        /// </summary>
        private double m_Epsilon;

        /// <summary>
        /// Type de l'echangeur
        /// </summary>
        protected RT_Type_Echangeur_Ventilation m_Type_Echangeur;
        /// <summary>
        /// Backs Type_Echangeur_Detaille and is kept apart from m_Type_Echangeur, which holds the
        /// simple exchanger type.
        /// </summary>
        protected RT_Type_Echangeur_Detaille m_Type_Echangeur_Detaille;
        /// <summary>
        /// UA de l'échangeur
        /// </summary>
        protected double m_UA;

        /// <summary>
        /// Température limite basse de sortie Côté rejet
        /// </summary>
        protected double m_T_sec_h_rep_LIM;

        /// <summary>
        /// Présence d'un antigel
        /// </summary>
        private RT_Oui_Non m_Is_Antigel;

        /// <summary>
        /// Statut de la température minimale de déclenchement de la fonction antigel
        /// </summary>
        protected RT_Statut_Regulation_Antigel m_Statut_Regulation_Antigel;

        /// <summary>
        /// Présence d'un préchauffage
        /// </summary>
        private RT_Oui_Non m_Is_Prechaud;

        /// <summary>
        /// Présence d'un prérefroidissement
        /// </summary>
        private RT_Oui_Non m_Is_Prefroid;

        /// <summary>
        /// Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage en °C
        /// </summary>
        protected double m_T_ext_bp_hiver;

        /// <summary>
        /// Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage en °C
        /// </summary>
        protected double m_T_int_bp_hiver;

        /// <summary>
        /// Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage en °C
        /// </summary>
        protected double m_T_ext_bp_ete;

        /// <summary>
        /// Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage en °C
        /// </summary>
        protected double m_T_int_bp_ete;

        /// <summary>
        /// Puissance électrique totale du/des ventilateur(s) de reprise en périodes de base en W
        /// </summary>
        private double m_Pvent_base_rep;

        /// <summary>
        /// Puissance électrique totale du/des ventilateur(s) de reprise en périodes de pointe en W
        /// </summary>
        private double m_Pvent_pointe_rep;

        /// <summary>
        /// Puissance électrique totale du/des ventilateur(s) de soufflage en périodes de base en W
        /// </summary>
        private double m_Pvent_base_souf;

        /// <summary>
        /// Puissance électrique totale du/des ventilateur(s) de soufflage en périodes de pointe en W
        /// </summary>
        private double m_Pvent_pointe_souf;

        /// <summary>
        /// Identifiant du puit climatique associé
        /// </summary>
        private int m_Id_Puits_Climatique;

        /// <summary>
        /// Identifiant du puit hydraulique associé
        /// </summary>
        private int m_Id_Puits_Hydraulique;

        /// <summary>
        /// Présence d'une batterie de chauffage (Double flux et DAC)
        /// </summary>
        private RT_Oui_Non m_Is_ChaudHR;

        /// <summary>
        /// Présence d'un by-pass de l'échangeur
        /// </summary>
        private RT_Oui_Non m_Is_ByPass;

        /// <summary>
        /// Detail de l'echangeur puit hydraulique
        /// </summary>
        private RT_Detail_Echangeur_PH m_Detail_Echangeur_PH;

        /// <summary>
        /// Efficacite en prechauffage ou prefroidissement de l'echangeur eau-air (en mode relatif)
        /// </summary>
        private double m_Efficacite_PH;

        /// <summary>
        /// UA echangeur puit climatique
        /// </summary>
        private double m_UA_echPH;

        /// <summary>
        /// Identifiant de l'espace tampon associé
        /// </summary>
        private int m_Id_Et;

        /// <summary>
        /// Type de CTA DAC (en modèle simplifié)
        /// </summary>
        private E_Type_CTA_DAC m_Type_CTA_DAC;

        /// <summary>
        /// Type de régulation de l'air neuf de la CTA en cas de recyclage
        /// </summary>
        private E_Type_Regulation m_Type_Regulation;

        /// <summary>
        /// Taux d'air neuf (%)
        /// </summary>
        protected double m_T_aux_AN;

        /// <summary>
        /// Température de fonctionnement en tout air neuf (°C)
        /// </summary>
        protected double m_T_ext_T_AN;

        /// <summary>
        /// Température de refroidissement en mode free-cooling
        /// </summary>
        protected double m_T_extref;

        /// <summary>
        /// Type d'humidification des CTA hygiènique et double-flux
        /// </summary>
        protected E_Type_Humidification m_Type_Humidification;

        /// <summary>
        /// Type d'humidification d'été des CTA double-flux
        /// </summary>
        protected E_Type_Humidification_Ete m_Type_Humidification_Ete;

        /// <summary>
        /// Température de consigne du préchauffage en °C
        /// </summary>
        protected double m_T_cons_prechaud;

        /// <summary>
        /// Température de consigne du prérefroidissement en °C
        /// </summary>
        protected double m_T_cons_prefroid;

        /// <summary>
        /// Température de l'air extérieur en dessous de laquelle il y a préchauffage en °C
        /// </summary>
        protected double m_T_ex_prechaud;

        /// <summary>
        /// Température de l'air extérieur en dessus de laquelle il y a prérefroidissement en °C
        /// </summary>
        protected double m_T_ex_prefroid;

        /// <summary>
        /// Débit de soufflage des conduits maximal en occupation pour les CTA à DAV
        /// </summary>
        protected double m_Q_souf_cond_max_occ;

        /// <summary>
        /// Débit de soufflage des conduits maximal en inoccupation pour les CTA à DAV
        /// </summary>
        protected double m_Q_souf_cond_max_inocc;

        /// <summary>
        /// Température de dimensionnement de la batterie froide
        /// </summary>
        protected double m_Theta_dim_fr;

        /// <summary>
        /// Température de déclenchement de l'humidificateur d'été
        /// </summary>
        protected double m_Theta_i_base;

        /// <summary>
        /// Paramètre de régulation pour la gestion du profil à hystérésis du débit des humidificateurs d'été
        /// </summary>
        protected double m_Delta_Theta_i_1;

        /// <summary>
        /// Paramètre de régulation pour la gestion du profil à hystérésis du débit des humidificateurs d'été
        /// </summary>
        protected double m_Delta_Theta_i_2;

        /// <summary>
        /// Rendement de l'humidificateur
        /// </summary>
        protected double m_Rendement_Humidificateur_Ete;

        /// <summary>
        /// Puissance électrique totale de l'échangeur
        /// </summary>
        protected double m_P_elec_ech;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de soufflage en occupation
        /// </summary>
        protected double m_Pvent_souf_occ;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de soufflage en inoccupation
        /// </summary>
        protected double m_Pvent_souf_inocc;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de soufflage en ZN en occupation
        /// </summary>
        protected double m_Pvent_souf_ZN_occ;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de soufflage en ZN en inoccupation
        /// </summary>
        protected double m_Pvent_souf_ZN_inocc;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de soufflage en CH
        /// </summary>
        protected double m_Pvent_souf_CH;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de reprise en occupation
        /// </summary>
        protected double m_Pvent_rep_occ;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de reprise en inoccupation
        /// </summary>
        protected double m_Pvent_rep_inocc;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de reprise en ZN en occupation
        /// </summary>
        protected double m_Pvent_rep_ZN_occ;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de reprise en ZN en inoccupation
        /// </summary>
        protected double m_Pvent_rep_ZN_inocc;

        /// <summary>
        /// Puissance électrique totale du ou des ventilateurs de reprise en CH
        /// </summary>
        protected double m_Pvent_rep_CH;

        /// <summary>
        /// Température de sortie du flux d'air soufflé de la CTA lorsqu'elle est en fonctionnement chauffage
        /// </summary>
        protected double m_Theta_souf_nom_chaud;

        /// <summary>
        /// Température de sortie du flux d'air soufflé de la CTA lorsqu'elle est en fonctionnement climatisation
        /// </summary>
        protected double m_Theta_souf_nom_froid;

        /// <summary>
        /// Poids d’eau de consigne d’humidification
        /// (à utiliser dans le cas où type_humid = 0 en fonctionnement été)
        /// </summary>
        protected double m_W_cons;

        /// <summary>
        /// Type de ventilateur du DAV
        /// </summary>
        protected E_Type_Ventilateur_DAV m_Type_Ventilateur;

        /// <summary>
        /// Paramètrage des horaires des passages en grands débits de l'assistance mécanique de la VMR
        /// </summary>
        protected E_Origine_Horaires_Ven_Hyb m_Origine_Horaire;

        /// <summary>
        /// Durée de fonctionnement en grands débits de l’assistance mécanique de la VMR
        /// </summary>
        protected int m_Dugd;

        /// <summary>
        /// Vecteur des horaires des passages en grands débits de l'assistance mécanique de la VMR
        /// </summary>
        protected int[] m_H_gd;

        /// <summary>
        /// Vecteur des vitesses de vent pour les régulations de l'assistance mécanique de la VMR
        /// </summary>
        protected double[] m_V_vent_reg;

        /// <summary>
        /// Vecteur des températures extérieures pour les régulations de l'assistance mécanique de la VMR
        /// </summary>
        protected double[] m_Theta_ext_reg;

        /// <summary>
        /// Matrice des puissances de ventilateur de l'assistance mécanique de la VMR
        /// </summary>
        protected double[,] m_Pvent;

        /// <summary>
        /// Puissance de ventilateur pour l'assistance mécanique de la VMR en période de pointe (en W)
        /// </summary>
        protected double m_Pvent_pointe;

        /// <summary>
        /// Présence d'un rafraichissement par surventilation mécanique associé au(x) bouche(s) conduit
        /// </summary>
        private RT_Type_Rafnoc m_Is_Rafnoc;

        /// <summary>
        /// Vecteur des paramètres du rafraichissement par surventilation mécanique associé au(x) bouche(s) conduit
        /// </summary>
        private double[] m_Param_Rafnoc_MiSaison;

        /// <summary>
        /// Vecteur des paramètres du rafraichissement par surventilation mécanique associé au(x) bouche(s) conduit
        /// </summary>
        private double[] m_Param_Rafnoc_Ete;

        /// <summary>
        /// Puissance électrique du ventilateur de reprise en rafraichissement par surventilation mécanique (W)
        /// </summary>
        private double m_Pvent_rafnoc_rep;

        /// <summary>
        /// Puissance électrique du ventilateur de soufflage en rafraichissement par surventilation mécanique (W)
        /// </summary>
        private double m_Pvent_rafnoc_souf;

        /// <summary>
        /// Distribution CTA Chaud
        /// </summary>
        private RT_Data_Distribution_CTA_Chaud_Collection m_Distribution_CTA_Chaud_Collection;

        /// <summary>
        /// Distribution CTA Froid
        /// </summary>
        private RT_Data_Distribution_CTA_Froid m_Distribution_CTA_Froid;

        #endregion

        #region getter / setter

        /// <summary>
        /// getter / setter pour Type de ventilation mécanique en sortie de bâtiment
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Type du système mécanique de ventilation",
            Value = "0",
            Min = "0",
            Max = "5")]
        public RT_Type_Ven_Meca Type_Ventilation_Mecanique
        {
            // The attribute declares a range of 0 to 5 with a default of 0. The setter stores any
            // value without checking that range, and the same holds for every other setter in this
            // class. Min, Max and Value are metadata carried by RentaRo_Property.
            get
            {
                return this.m_Type_Ventilation_Mecanique;
            }
            set
            {
                this.m_Type_Ventilation_Mecanique = value;
            }
        }

        /// <summary>
        /// getter / setter pour Niveau de pression dans le réseau
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Niveau de pression dans le réseau", Value = "0")]
        public RE2020.Extensions.Enums.E_Niveau_Pression Niveau_Pression
        {
            get
            {
                return this.m_Niveau_Pression;
            }
            set
            {
                this.m_Niveau_Pression = value;
            }
        }

        /// <summary>
        /// getter / setter pour le type de CTA DAC
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Type de CTA DAC", Value = "0")]
        public E_Type_CTA_DAC Type_CTA_DAC
        {
            get
            {
                return this.m_Type_CTA_DAC;
            }
            set
            {
                this.m_Type_CTA_DAC = value;
            }
        }

        /// <summary>
        /// getter / setter pour Débit de soufflage des conduits maximal en occupation pour les CTA à DAV
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Débit de soufflage des conduits maximal en occupation", Unit = "m3/h", Value = "0", Min = "0"), RentaRo_Group("Paramètres spécifiques aux systèmes DAV")]
        public double Q_souf_cond_max_occ
        {
            // Flow in m³/h, no less than 0. Together with the inoccupation flow, it is grouped
            // under the DAV-specific parameters.
            get
            {
                return this.m_Q_souf_cond_max_occ;
            }
            set
            {
                this.m_Q_souf_cond_max_occ = value;
            }
        }

        /// <summary>
        /// getter / setter pour Débit de soufflage des conduits maximal en inoccupation pour les CTA à DAV
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Débit de soufflage des conduits maximal en inoccupation", Unit = "m3/h", Value = "0", Min = "0")]
        public double Q_souf_cond_max_inocc
        {
            get
            {
                return this.m_Q_souf_cond_max_inocc;
            }
            set
            {
                this.m_Q_souf_cond_max_inocc = value;
            }
        }

        /// <summary>
        /// getter / setter pour le type de ventilateur du DAV
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Type de ventilateur", Value = "0")]
        public E_Type_Ventilateur_DAV Type_Ventilateur
        {
            get
            {
                return this.m_Type_Ventilateur;
            }
            set
            {
                this.m_Type_Ventilateur = value;
            }
        }

        /// <summary>
        /// getter / setter pour le type d'échangeur
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Type de l'échangeur", Value = "0"), RentaRo_Group("Paramètres de l'échangeur")]
        public RT_Type_Echangeur_Ventilation Type_Echangeur
        {
            get
            {
                return this.m_Type_Echangeur;
            }
            set
            {
                this.m_Type_Echangeur = value;
            }
        }

        /// <summary>
        /// getter / setter pour le type d'échangeur détaillé
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Type de l'échangeur détaillé", Value = "0")]
        public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille
        {
            get
            {
                return this.m_Type_Echangeur_Detaille;
            }
            set
            {
                this.m_Type_Echangeur_Detaille = value;
            }
        }

        /// <summary>
        /// getter / setter pour Certification de l'efficacité de l'échangeur
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur
        {
            get
            {
                return this.m_Certificat_Efficacite_Echangeur;
            }
            set
            {
                this.m_Certificat_Efficacite_Echangeur = value;
            }
        }

        /// <summary>
        /// getter / setter pour Efficacité de l'échangeur
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur", Value = "0", Min = "0", Max = "1")]
        public double Epsilon
        {
            // A fraction between 0 and 1 according to the attribute: an 85 % efficient exchanger
            // is entered as 0.85, not 85.
            get
            {
                return this.m_Epsilon;
            }
            set
            {
                this.m_Epsilon = value;
            }
        }

        /// <summary>
        /// getter / setter pour la Puissance électrique de l el'échangeur
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Puissance électrique de l’échangeur", Unit = "W", Value = "0", Min = "0")]
        public double P_elec_ech
        {
            // Electrical power in W, no less than 0.
            get
            {
                return this.m_P_elec_ech;
            }
            set
            {
                this.m_P_elec_ech = value;
            }
        }

        /// <summary>
        /// getter / setter pour UA de l'échangeur
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Coefficient d'échange global de l'échangeur", Unit = "W/K", Value = "0")]
        public double UA
        {
            // Global exchange coefficient in W/K. The attribute declares no Min or Max.
            get
            {
                return this.m_UA;
            }
            set
            {
                this.m_UA = value;
            }
        }

        /// <summary>
        /// getter / setter pour Is_Antigel
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "La centrale de traitement d'air contient une sécurité antigel", Value = "0")]
        public RT_Oui_Non Is_Antigel
        {
            get
            {
                return this.m_Is_Antigel;
            }
            set
            {
                this.m_Is_Antigel = value;
            }
        }

        /// <summary>
        /// getter / setter pour m_Statut_Regulation_Antigel
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Statut de la température minimale de déclenchement de la fonction antigel", Value = "0")]
        public RT_Statut_Regulation_Antigel Statut_Regulation_Antigel
        {
            get
            {
                return this.m_Statut_Regulation_Antigel;
            }
            set
            {
                this.m_Statut_Regulation_Antigel = value;
            }
        }

        /// <summary>
        /// getter / setter pour T_sec_h_rep_LIM de l'échangeur
        /// le passage par un préchauffage reste actif même si l’échangeur passe en by-pass en dessous de cette température
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température limite basse de sortie côté rejet de l'échangeur",
            Unit = "°C",
            Value = "0",
            Min = "-10",
            Max = "10")]
        public double T_sec_h_rep_LIM
        {
            // Declared range −10 to 10 °C. Per the property comment, preheating stays active below
            // this outlet temperature even when the exchanger is bypassed.
            get
            {
                return this.m_T_sec_h_rep_LIM;
            }
            set
            {
                this.m_T_sec_h_rep_LIM = value;
            }
        }

        /// <summary>
        /// getter / setter pour Is_ByPass
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Presence d'un by-pass", Value = "0")]
        public RT_Oui_Non Is_ByPass
        {
            get
            {
                return this.m_Is_ByPass;
            }
            set
            {
                this.m_Is_ByPass = value;
            }
        }

        /// <summary>
        /// getter / setter pour T_ext_bp_hiver de l'échangeur
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage",
            Unit = "°C",
            Value = "0"), RentaRo_Group("Paramètres du ByPass de l'echangeur")]
        public double T_ext_bp_hiver
        {
            // The "hiver" pair applies during the heating period and the "ete" pair outside it.
            // Each pair has an outdoor and an indoor threshold, both in °C.
            get
            {
                return this.m_T_ext_bp_hiver;
            }
            set
            {
                this.m_T_ext_bp_hiver = value;
            }
        }

        /// <summary>
        /// getter / setter pour T_int_bp_hiver de l'échangeur
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage",
            Unit = "°C",
            Value = "0")]
        public double T_int_bp_hiver
        {
            get
            {
                return this.m_T_int_bp_hiver;
            }
            set
            {
                this.m_T_int_bp_hiver = value;
            }
        }

        /// <summary>
        /// getter / setter pour T_ext_bp_ete de l'échangeur
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage",
            Unit = "°C",
            Value = "0")]
        public double T_ext_bp_ete
        {
            get
            {
                return this.m_T_ext_bp_ete;
            }
            set
            {
                this.m_T_ext_bp_ete = value;
            }
        }

        /// <summary>
        /// getter / setter pour T_int_bp_ete de l'échangeur
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage",
            Unit = "°C",
            Value = "0")]
        public double T_int_bp_ete
        {
            get
            {
                return this.m_T_int_bp_ete;
            }
            set
            {
                this.m_T_int_bp_ete = value;
            }
        }

        /// <summary>
        /// getter / setter pour la Température de l'air neuf en dessous de laquelle le taux d'air neuf est minimal
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de l’air neuf en dessous de laquelle le taux d’air neuf est minimal",
            Unit = "°C",
            Value = "0"), RentaRo_Group("Paramètres de la boite de mélange (uniquement pour les CTA)")]
        public double T_ENC
        {
            // Part of the mixing-box parameters, which the group limits to air-handling units.
            // Below this fresh-air temperature the fresh-air rate is at its minimum, and T_ENF
            // gives the temperature above which regulation acts.
            get
            {
                return this.m_T_ENC;
            }
            set
            {
                this.m_T_ENC = value;
            }
        }

        /// <summary>
        /// getter / setter pour la Température de l'air neuf au dessus de laquelle la régulation du taux d'air neuf intervient
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de l’air neuf au dessus de laquelle la régulation du taux d’air neuf intervient",
            Unit = "°C",
            Value = "0")]
        public double T_ENF
        {
            get
            {
                return this.m_T_ENF;
            }
            set
            {
                this.m_T_ENF = value;
            }
        }

        /// <summary>
        /// getter / setter pour le Taux d'air neuf
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Taux d’air neuf", Value = "0", Min = "0", Max = "1")]
        public double T_aux_AN
        {
            // The attribute range is 0 to 1, so the rate is a fraction even though the field
            // comment speaks of %. For example, 30 % fresh air is entered as 0.3.
            get
            {
                return this.m_T_aux_AN;
            }
            set
            {
                this.m_T_aux_AN = value;
            }
        }

        /// <summary>
        /// getter / setter pour le type de régulation en cas de recyclage
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Type de régulation de l'air neuf de la CTA en cas de recyclage", Value = "0")]
        public E_Type_Regulation Type_Regulation
        {
            get
            {
                return this.m_Type_Regulation;
            }
            set
            {
                this.m_Type_Regulation = value;
            }
        }

        /// <summary>
        /// getter / setter pour la température de fonctionnement en tout air neuf
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de fonctionnement en tout air neuf",
            Unit = "°C",
            Value = "0")]
        public double T_ext_T_AN
        {
            get
            {
                return this.m_T_ext_T_AN;
            }
            set
            {
                this.m_T_ext_T_AN = value;
            }
        }

        /// <summary>
        /// getter / setter pour la température de refroidissement free-cooling
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de refroidissement",
            Unit = "°C",
            Value = "0")]
        public double T_extref
        {
            get
            {
                return this.m_T_extref;
            }
            set
            {
                this.m_T_extref = value;
            }
        }

        /// <summary>
        /// getter / setter pour Is_Prechaud
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "La centrale de traitement d'air contient une batterie de chauffage ou de préchauffage", Value = "0"), RentaRo_Group("Présence de batterie chaude, froide et d'humidification")]
        public RT_Oui_Non Is_Prechaud
        {
            get
            {
                return this.m_Is_Prechaud;
            }
            set
            {
                this.m_Is_Prechaud = value;
            }
        }

        /// <summary>
        /// getter / setter pour Is_Prefroid
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "La centrale de traitement d'air contient une batterie de refroidissement ou de prérefroidissement", Value = "0")]
        public RT_Oui_Non Is_Prefroid
        {
            get
            {
                return this.m_Is_Prefroid;
            }
            set
            {
                this.m_Is_Prefroid = value;
            }
        }

        /// <summary>
        /// getter / setter pour Is_ChaudHR
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "La centrale de traitement d'air contient un humidificateur (Double flux et DAC)", Value = "0")]
        public RT_Oui_Non Is_ChaudHR
        {
            get
            {
                return this.m_Is_ChaudHR;
            }
            set
            {
                this.m_Is_ChaudHR = value;
            }
        }

        /// <summary>
        /// getter / setter pour Type d'humidification des CTA hygiènique,double-flux et DAC
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Type d'humidification", Value = "0"), RentaRo_Group("Paramètres de l'humidificateur")]
        public E_Type_Humidification Type_Humidification
        {
            get
            {
                return this.m_Type_Humidification;
            }
            set
            {
                this.m_Type_Humidification = value;
            }
        }

        /// <summary>
        /// getter / setter pour Poids d’eau de consigne d’humidification
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Poids d’eau de consigne d’humidification",
            Unit = "Kg/kgas",
            Value = "0",
            Min = "0",
            Max = "1")]
        public double W_cons
        {
            // Mass of water per kilogram of dry air, from 0 to 1. For example, 8 g of water per kg
            // of dry air is entered as 0.008.
            get
            {
                return this.m_W_cons;
            }
            set
            {
                this.m_W_cons = value;
            }
        }

        /// <summary>
        /// getter / setter pour la température de consigne de préchauffage
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de consigne de préchauffage",
            Unit = "°C",
            Value = "0"), RentaRo_Group("Paramètres de batterie chaude")]
        public double T_cons_prechaud
        {
            get
            {
                return this.m_T_cons_prechaud;
            }
            set
            {
                this.m_T_cons_prechaud = value;
            }
        }

        /// <summary>
        /// getter / setter pour la température de l'air extérieur en dessous de laquelle il y a préchauffage
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de l’air extérieur en dessous de laquelle il y a préchauffage",
            Unit = "°C",
            Value = "0")]
        public double T_ex_prechaud
        {
            get
            {
                return this.m_T_ex_prechaud;
            }
            set
            {
                this.m_T_ex_prechaud = value;
            }
        }

        /// <summary>
        /// getter / setter pour la Température de sortie du flux d'air soufflé de la CTA quand elle est en fonctionnement chauffage
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température nominale d'air soufflé en chauffage",
            Unit = "°C",
            Value = "25",
            Min = "25",
            Max = "60"), RentaRo_Group("Paramètres de batterie chaude")]
        public double Theta_souf_nom_chaud
        {
            // The attribute's default of 25 °C is also its minimum, and the maximum is 60 °C. The
            // constructor does not apply that default, so a new instance holds 0 until set.
            get
            {
                return this.m_Theta_souf_nom_chaud;
            }
            set
            {
                this.m_Theta_souf_nom_chaud = value;
            }
        }

        /// <summary>
        /// getter / setter pour la température de dimensionnement de la batterie froide
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de dimensionnement de la batterie froide",
            Unit = "°C",
            Value = "0"), RentaRo_Group("Paramètres de batterie froide")]
        public double Theta_dim_fr
        {
            // Design temperature of the cooling coil, in °C.
            get
            {
                return this.m_Theta_dim_fr;
            }
            set
            {
                this.m_Theta_dim_fr = value;
            }
        }

        /// <summary>
        /// getter / setter pour la température de consigne de prérefroidissement
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de consigne de prérefroidissement",
            Unit = "°C",
            Value = "0")]
        public double T_cons_prefroid
        {
            get
            {
                return this.m_T_cons_prefroid;
            }
            set
            {
                this.m_T_cons_prefroid = value;
            }
        }

        /// <summary>
        /// getter / setter pour la température de l'air extérieur au dessus de laquelle il y a prérefroidissement
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de l’air extérieur en dessus de laquelle il y a prérefroidissement",
            Unit = "°C",
            Value = "0")]
        public double T_ex_prefroid
        {
            get
            {
                return this.m_T_ex_prefroid;
            }
            set
            {
                this.m_T_ex_prefroid = value;
            }
        }

        /// <summary>
        /// getter / setter pour la Température de sortie du flux d'air soufflé de la CTA quand elle est en fonctionnement froid
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température nominale d'air soufflé en refroidissement",
            Unit = "°C",
            Value = "5",
            Min = "5",
            Max = "20")]
        public double Theta_souf_nom_froid
        {
            // Declared range 5 to 20 °C, with a default of 5. As with the heating supply
            // temperature, a new instance holds 0 until set.
            get
            {
                return this.m_Theta_souf_nom_froid;
            }
            set
            {
                this.m_Theta_souf_nom_froid = value;
            }
        }

        /// <summary>
        /// getter / setter pour Type d'humidification des CTA double-flux
        /// </summary>
        [RentaRo_Group("Humidificateur d'été"), DataMember, RentaRo.RentaRo_Property(Title = "Type d'humidification pour le confort d'été", Value = "0")]
        public E_Type_Humidification_Ete Type_Humidification_Ete
        {
            get
            {
                return this.m_Type_Humidification_Ete;
            }
            set
            {
                this.m_Type_Humidification_Ete = value;
            }
        }

        /// <summary>
        /// getter / setter pour Température de déclenchement de l'humidification d'été
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Température de déclenchement de l'humidificateur d'été",
            Unit = "°C",
            Value = "0")]
        public double Theta_i_base
        {
            // Temperature in °C at which the summer humidifier is triggered.
            get
            {
                return this.m_Theta_i_base;
            }
            set
            {
                this.m_Theta_i_base = value;
            }
        }

        /// <summary>
        /// getter / setter pour Paramètre de régulation pour La gestion du profil à hystérésis du débit des humidificateurs d'été (DAV)
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Paramètre de régulation du profil à hystérésis pour la gestion des débits en cas d'humidificateur d'été (DAV)",
            Unit = "°C",
            Value = "0")]
        public double Delta_Theta_i_1
        {
            // A hysteresis setting in °C that works together with Delta_Theta_i_2 around
            // Theta_i_base for the summer humidifier flow.
            get
            {
                return this.m_Delta_Theta_i_1;
            }
            set
            {
                this.m_Delta_Theta_i_1 = value;
            }
        }

        /// <summary>
        /// getter / setter pour Paramètre de régulation pour La gestion du profil à hystérésis du débit des humidificateurs d'été (DAV)
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Paramètre de régulation du profil à hystérésis pour la gestion des débits en cas d'humidificateur d'été (DAV)",
            Unit = "°C",
            Value = "0")]
        public double Delta_Theta_i_2
        {
            get
            {
                return this.m_Delta_Theta_i_2;
            }
            set
            {
                this.m_Delta_Theta_i_2 = value;
            }
        }

        /// <summary>
        /// getter / setter pour Rendement de l'humidificateur d'été
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Rendement de l'humidificateur d'été",
            Unit = "-",
            Value = "0",
            Min = "0",
            Max = "1")]
        public double Rendement_Humidificateur_Ete
        {
            // Efficiency as a fraction from 0 to 1: 90 % is entered as 0.9.
            get
            {
                return this.m_Rendement_Humidificateur_Ete;
            }
            set
            {
                this.m_Rendement_Humidificateur_Ete = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_base_souf
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en base",
            Unit = "W",
            Value = "0",
            Min = "0"), RentaRo_Group("Puissance des ventilateurs de soufflage en résidentiel")]
        public double Pvent_base_souf
        {
            // The base and peak powers belong to the residential fan set. The occupation,
            // inoccupation, ZN and CH powers further down belong to the non-residential set. Both
            // sets are in W.
            get
            {
                return this.m_Pvent_base_souf;
            }
            set
            {
                this.m_Pvent_base_souf = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_pointe_souf
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en pointe",
            Unit = "W",
            Value = "0",
            Min = "0")]
        public double Pvent_pointe_souf
        {
            get
            {
                return this.m_Pvent_pointe_souf;
            }
            set
            {
                this.m_Pvent_pointe_souf = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_base_rep
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en base",
            Unit = "W",
            Value = "0",
            Min = "0"), RentaRo_Group("Puissance des ventilateurs de reprise en résientiel")]
        public double Pvent_base_rep
        {
            get
            {
                return this.m_Pvent_base_rep;
            }
            set
            {
                this.m_Pvent_base_rep = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_pointe_rep
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en pointe",
            Unit = "W",
            Value = "0",
            Min = "0")]
        public double Pvent_pointe_rep
        {
            get
            {
                return this.m_Pvent_pointe_rep;
            }
            set
            {
                this.m_Pvent_pointe_rep = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_souf_occ
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en occupation",
            Unit = "W",
            Value = "0",
            Min = "0"), RentaRo_Group("Puissance des ventilateurs de soufflage hors résidentiel")]
        public double Pvent_souf_occ
        {
            // Nominal power in W for the non-residential fan set in occupation. The ZN and CH
            // variants are stored separately, not derived from this value.
            get
            {
                return this.m_Pvent_souf_occ;
            }
            set
            {
                this.m_Pvent_souf_occ = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_souf_inocc
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en inoccupation",
            Unit = "W",
            Value = "0",
            Min = "0")]
        public double Pvent_souf_inocc
        {
            get
            {
                return this.m_Pvent_souf_inocc;
            }
            set
            {
                this.m_Pvent_souf_inocc = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_souf_ZN_occ
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en ZN en occupation",
            Unit = "W",
            Value = "0",
            Min = "0"), RentaRo_Group("Puissance des ventilateurs de soufflage hors résidentiel")]
        public double Pvent_souf_ZN_occ
        {
            get
            {
                return this.m_Pvent_souf_ZN_occ;
            }
            set
            {
                this.m_Pvent_souf_ZN_occ = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_souf_ZN_inocc
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en ZN en inoccupation",
            Unit = "W",
            Value = "0",
            Min = "0")]
        public double Pvent_souf_ZN_inocc
        {
            get
            {
                return this.m_Pvent_souf_ZN_inocc;
            }
            set
            {
                this.m_Pvent_souf_ZN_inocc = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_souf_CH
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en CH",
            Unit = "W",
            Value = "0",
            Min = "0")]
        public double Pvent_souf_CH
        {
            get
            {
                return this.m_Pvent_souf_CH;
            }
            set
            {
                this.m_Pvent_souf_CH = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_rep_occ
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en occupation",
            Unit = "W",
            Value = "0",
            Min = "0"), RentaRo_Group("Puissance des ventilateurs de reprise hors résidentiel")]
        public double Pvent_rep_occ
        {
            get
            {
                return this.m_Pvent_rep_occ;
            }
            set
            {
                this.m_Pvent_rep_occ = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_rep_inocc
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en inoccupation",
            Unit = "W",
            Value = "0",
            Min = "0")]
        public double Pvent_rep_inocc
        {
            get
            {
                return this.m_Pvent_rep_inocc;
            }
            set
            {
                this.m_Pvent_rep_inocc = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_rep_ZN_occ
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en ZN en occupation",
            Unit = "W",
            Value = "0",
            Min = "0"), RentaRo_Group("Puissance des ventilateurs de reprise hors résidentiel")]
        public double Pvent_rep_ZN_occ
        {
            get
            {
                return this.m_Pvent_rep_ZN_occ;
            }
            set
            {
                this.m_Pvent_rep_ZN_occ = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_rep_ZN_inocc
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en ZN en inoccupation",
            Unit = "W",
            Value = "0",
            Min = "0")]
        public double Pvent_rep_ZN_inocc
        {
            get
            {
                return this.m_Pvent_rep_ZN_inocc;
            }
            set
            {
                this.m_Pvent_rep_ZN_inocc = value;
            }
        }

        /// <summary>
        /// getter / setter pour Pvent_rep_CH
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en CH",
            Unit = "W",
            Value = "0",
            Min = "0")]
        public double Pvent_rep_CH
        {
            get
            {
                return this.m_Pvent_rep_CH;
            }
            set
            {
                this.m_Pvent_rep_CH = value;
            }
        }

        /// <summary>
        /// getter / setter pour la matrice des puissances de ventilateur de l'assistance mécanique de la VMR
        /// </summary>
        [XmlIgnore, RentaRo.RentaRo_Property(
            Title = "Matrice des puissances de ventilateur de l’assistance mécanique pour le couple [Theta_ext ; V_vent] considéré (10*10 valeurs maximum)",
            Unit = "W",
            Value = "0",
            Min = "0"), DataMember, RentaRo_Group("Puissance des ventilateurs")]
        public double[,] Pvent
        {
            // Up to 10 by 10 fan powers in W. The title ties each value to a [Theta_ext ; V_vent]
            // couple, whose values are listed in Theta_ext_reg and V_vent_reg.
            get
            {
                return m_Pvent;
            }
            set
            {
                m_Pvent = value;
            }
        }

        /// <summary>
        /// XmlSerializer cannot write a two-dimensional array, so Pvent is marked XmlIgnore and its
        /// values travel through this string under the element name "Pvent". The property must stay
        /// public with both accessors, because XmlSerializer only writes public read/write members.
        /// Browsable(false) and EditorBrowsable(Never) keep it out of property grids and
        /// IntelliSense. It has no DataMember, so DataContract serialization writes Pvent itself
        /// and skips this string.
        /// </summary>
        [XmlElement("Pvent")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string PventDTO
        {
            // A new Outils_Data is built on every access. The text is produced from the field as
            // it stands at that moment, so each read reflects any later change to the matrix.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.m_Pvent); }
            // Reading XML replaces the whole matrix with the array built from the text. A
            // reference a caller kept to the previous matrix no longer belongs to this object.
            set { this.m_Pvent = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// getter / setter pour la Puissance de ventilateur de l'assistance mécanique de la VMR en période de pointe
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissances de ventilateur de l’assistance mécanique en période de pointe",
            Unit = "W",
            Value = "0",
            Min = "0")]
        public double Pvent_pointe
        {
            // A single peak-period power in W for the hybrid-ventilation assistance, held apart
            // from the Pvent matrix.
            get
            {
                return this.m_Pvent_pointe;
            }
            set
            {
                this.m_Pvent_pointe = value;
            }
        }

        /// <summary>
        /// getter / setter pour l'Identifiant du puit climatique associé
        /// </summary>
        [RentaRo.RentaRo_Link(Title = "Identifiant du puit climatique associé", Link = "projet/batiment/zone/puits_climatique"), RentaRo_Group("Puits climatique (aéraulique ou hydraulique)")]
        public int Id_Puits_Climatique
        {
            // Holds the identifier of the climatic well found at the link path
            // "projet/batiment/zone/puits_climatique"; it is 0 until set. Without DataMember it is
            // left out of DataContract serialization, though XmlSerializer still writes it.
            get
            {
                return this.m_Id_Puits_Climatique;
            }
            set
            {
                this.m_Id_Puits_Climatique = value;
            }
        }

        /// <summary>
        /// getter / setter pour l'Identifiant du puit hydraulique associé
        /// </summary>
        [RentaRo.RentaRo_Link(Title = "Identifiant du puit hydraulique associé", Link = "projet/batiment/zone/puits_hydraulique")]
        public int Id_Puits_Hydraulique
        {
            // Identifier of the hydraulic well at "projet/batiment/zone/puits_hydraulique", 0
            // until set. Like Id_Puits_Climatique, only the XML format carries it.
            get
            {
                return this.m_Id_Puits_Hydraulique;
            }
            set
            {
                this.m_Id_Puits_Hydraulique = value;
            }
        }

        /// <summary>
        /// getter / setter pour le Type de description de l'efficacité de l'échangeur eau-air
        /// </summary>
        [RentaRo.RentaRo_Property(
            Title = "Type de description de l'efficacité de l'échangeur eau-air",
            Min = "0",
            Max = "1",
            Value = "0"), RentaRo_Group("Caractéristiques de la batterie eau-air du puits hydraulique"), DataMember]
        public RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; set; }

        /// <summary>
        /// getter / setter pour la Puissance d'échangeur en préchauffage de l'air neuf
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance d'échangeur en préchauffage de l'air neuf (à -10°C air, 10°C eau et débits nominaux)",
            Unit = "kW",
            Min = "0",
            Value = "0")]
        public double Pch { get; set; }

        /// <summary>
        /// getter / setter pour la Puissance d'échangeur en prérefroidissement de l'air neuf
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Puissance d'échangeur en prérefroidissement de l'air neuf (à 30°C air, 10°C eau et débits nominaux)",
            Unit = "kW",
            Min = "0",
            Value = "0")]
        public double Pfr { get; set; }

        /// <summary>
        /// getter / setter pour la Synchronisation entre passage dans le puits climatique et surventilation d'été
        /// </summary>
        [RentaRo.RentaRo_Property(
            Title = "Synchronisation entre passage dans le puits climatique et surventilation d'été",
            Min = "0",
            Max = "1",
            Value = "0"), DataMember]
        public RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; set; }

        /// <summary>
        /// getter / setter pour le Type d'horaires des passages en grand débit de l'assistance mécanique de la VMR
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Paramètrage des passages en grands débits de l'assistance mécanique",
            Value = "0"), RentaRo_Group("Paramètres de l'assistance mécanique (ventilation hybride)")]
        public E_Origine_Horaires_Ven_Hyb Origine_Horaire
        {
            get
            {
                return this.m_Origine_Horaire;
            }
            set
            {
                this.m_Origine_Horaire = value;
            }
        }

        /// <summary>
        /// getter / setter pour la Durée de fonctionnement en grand débit de l'assistance mécanique de la VMR
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(
            Title = "Durée d’Utilisation du grand débit exprimée en h/semaine",
            Unit = "h",
            Value = "0",
            Min = "0")]
        public int Dugd
        {
            // Whole hours per week, no less than 0. For example, 10 means ten hours of high-flow
            // operation each week.
            get
            {
                return this.m_Dugd;
            }
            set
            {
                this.m_Dugd = value;
            }
        }

        /// <summary>
        /// getter / setter pour le Vecteur des horaires des passages en grand débit de l'assistance mécanique de la VMR
        /// </summary>
        [XmlIgnore, DataMember, RentaRo.RentaRo_Property(
            Title = "Horaires fixe (par rapport à hleg) d’activation de l’assistance mécanique",
            Unit = "h",
            Value = "0",
            Min = "1",
            Max = "24"), RentaRo.RentaRo_Matrix(RowsNumber = 4, RowsHeader = "m_H_gd1_deb m_H_gd1_fin m_H_gd2_deb m_H_gd2_fin")]
        public int[] H_gd
        {
            // Four entries, in the order given by RowsHeader: start and end of the first high-flow
            // period, then start and end of the second. Each is an hour from 1 to 24, relative to
            // hleg. For example, {7, 9, 18, 20} gives two periods, 7 to 9 and 18 to 20.
            get
            {
                // Returns the stored array itself, so writing into it changes this object. The
                // setter likewise keeps the caller's array without copying it, and the same holds
                // for every array property here.
                return m_H_gd;
            }
            set
            {
                m_H_gd = value;
            }
        }

        /// <summary>
        /// Same scheme as PventDTO: H_gd is XmlIgnore, so this string is the only XML form of the
        /// schedule, under the "H_gd" element. Unlike PventDTO it goes through the H_gd property
        /// rather than the field. This has the same effect only while H_gd does no more than store
        /// the reference.
        /// </summary>
        [XmlElement("H_gd")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string H_gd_DTO
        {
            get { return new Outils_Data().ConvertIntArrayToString(this.H_gd); }
            // The parsed array replaces the previous one as a whole; nothing is merged with
            // entries already held.
            set { this.H_gd = new Outils_Data().ConvertStringToIntArray(value); }
        }

        /// <summary>
        /// getter / setter pour le vecteur des vitesses de vent de l'assistance mécanique de la VMR
        /// </summary>
        [XmlIgnore, RentaRo.RentaRo_Property(
            Title = "Vecteur des vitesses de vent prises en compte pour les basculements entre régimes de fonctionnement (10 valeurs maximum)",
            Unit = "m/s",
            Value = "0",
            Min = "0"), DataMember]
        public double[] V_vent_reg
        {
            // Wind speeds in m/s, at most 10 values, none below 0.
            get
            {
                return m_V_vent_reg;
            }
            set
            {
                m_V_vent_reg = value;
            }
        }

        /// <summary>
        /// V_vent_reg reaches XML only through this string, while DataContract serialization writes
        /// the array property directly. The two formats therefore hold the same values in different
        /// shapes, and a change to one path must be mirrored in the other.
        /// </summary>
        [XmlElement("V_vent_reg")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string V_vent_reg_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(this.V_vent_reg); }
            set { this.V_vent_reg = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// getter / setter pour le vecteur des températures ext de l'assistance mécanique de la VMR
        /// </summary>
        [XmlIgnore, RentaRo.RentaRo_Property(
            Title = "Vecteur des températures extérieures prises en compte pour les basculements entre régimes de fonctionnement (10 valeurs maximum)",
            Unit = "°C",
            Value = "0"), RentaRo.RentaRo_Matrix(RowsHeader = "Theta_ext_reg1 Theta_ext_reg2 Theta_ext_reg3 Theta_ext_reg4 Theta_ext_reg5 Theta_ext_reg6 Theta_ext_reg7 Theta_ext_reg8 Theta_ext_reg9 Theta_ext_reg10"), DataMember]
        public double[] Theta_ext_reg
        {
            // Outdoor temperatures in °C, at most 10 values. RowsHeader names the slots
            // Theta_ext_reg1 to Theta_ext_reg10 in that order.
            get
            {
                return m_Theta_ext_reg;
            }
            set
            {
                m_Theta_ext_reg = value;
            }
        }

        /// <summary>
        /// XML form of Theta_ext_reg, under the "Theta_ext_reg" element, built the same way as
        /// V_vent_reg_DTO.
        /// </summary>
        [XmlElement("Theta_ext_reg")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Theta_ext_reg_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(this.Theta_ext_reg); }
            set { this.Theta_ext_reg = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// getter / setter pour l'Identifiant de l'espace tampon associé
        /// </summary>
        [RentaRo.RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon"), RentaRo_Group("Lien à un espace tampon")]
        public int Id_Et
        {
            // Identifier of the buffer space at "projet/batiment/espace_tampon", 0 until set. Only
            // the XML format carries it.
            get
            {
                return this.m_Id_Et;
            }
            set
            {
                this.m_Id_Et = value;
            }
        }

        /// <summary>
        /// XmlArray writes the collection as one wrapper element, with each item written as
        /// "Distribution_CTA_Chaud" of type RT_Data_Distribution_CTA_Chaud. There is no DataMember
        /// and no RentaRo_Property, so DataContract serialization leaves the collection out.
        /// </summary>
        [XmlArray, XmlArrayItem(ElementName = "Distribution_CTA_Chaud", Type = typeof(RT_Data_Distribution_CTA_Chaud))]
        public RT_Data_Distribution_CTA_Chaud_Collection Distribution_CTA_Chaud_Collection
        {
            get
            {
                return m_Distribution_CTA_Chaud_Collection;
            }
            set
            {
                m_Distribution_CTA_Chaud_Collection = value;
            }
        }

        /// <summary>
        /// Has no attributes at all. XmlSerializer writes it under its property name, DataContract
        /// serialization skips it, and it stays null until assigned.
        /// </summary>
        public RT_Data_Distribution_CTA_Froid Distribution_CTA_Froid
        {
            get
            {
                return m_Distribution_CTA_Froid;
            }
            set
            {
                m_Distribution_CTA_Froid = value;
            }
        }

        /// <summary>
        /// getter / setter pour la ou les presence d'un rafraichissement par surventilation mécanique associé au(x) bouche(s) conduit
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Présence d'une fonction de rafraichissement par surventilation mécanique associée au bouche-conduit", Value = "0"), DataMember, RentaRo_Group("Paramètres liés au rafraichissement par surventilation mécanique")]
        public RT_Type_Rafnoc Is_Rafnoc
        {
            // Uses RT_Type_Rafnoc rather than RT_Oui_Non, unlike the other presence flags in this
            // class.
            get
            {
                return m_Is_Rafnoc;
            }
            set
            {
                m_Is_Rafnoc = value;
            }
        }

        /// <summary>
        /// getter / setter pour le vecteur des paramètres du rafraichissement par surventilation mécanique associé au(x) bouche(s) conduit
        /// </summary>
        [XmlIgnore, RentaRo.RentaRo_Property(Title = "Paramètre pour le rafraichissement par surventilation mécanique en Mi Saison", Value = "0"), RentaRo.RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc"), DataMember]
        public double[] Param_Rafnoc_MiSaison
        {
            // Entries follow RowsHeader in this order: Hleg_deb_tafnoc, Hleg_fin_rafnoc,
            // Theta_sd_dec_rafnoc, Theta_sd_arr_rafnoc, Delta_Theta_lim_rafnoc, Theta_ext_rafnoc.
            // This set applies to the mid-season period.
            get
            {
                return m_Param_Rafnoc_MiSaison;
            }
            set
            {
                m_Param_Rafnoc_MiSaison = value;
            }
        }

        /// <summary>
        /// XML form of Param_Rafnoc_MiSaison. The element name matches the array property, which is
        /// XmlIgnore, so only one element with that name is ever written.
        /// </summary>
        [XmlElement("Param_Rafnoc_MiSaison")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Param_Rafnoc_MiSaison_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(this.Param_Rafnoc_MiSaison); }
            set { this.Param_Rafnoc_MiSaison = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// getter / setter pour le vecteur des paramètres du rafraichissement par surventilation mécanique associé au(x) bouche(s) conduit
        /// </summary>
        [XmlIgnore, RentaRo.RentaRo_Property(Title = "Paramètre pour le rafraichissement par surventilation mécanique en été", Value = "0"), RentaRo.RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc"), DataMember]
        public double[] Param_Rafnoc_Ete
        {
            // Same layout as Param_Rafnoc_MiSaison, applied to the summer period.
            get
            {
                return m_Param_Rafnoc_Ete;
            }
            set
            {
                m_Param_Rafnoc_Ete = value;
            }
        }

        /// <summary>
        /// XML form of Param_Rafnoc_Ete, following the same rules as Param_Rafnoc_MiSaison_DTO.
        /// </summary>
        [XmlElement("Param_Rafnoc_Ete")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Param_Rafnoc_Ete_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(this.Param_Rafnoc_Ete); }
            set { this.Param_Rafnoc_Ete = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        /// <summary>
        /// getter / setter pour la Puissance électrique du ventilateur de reprise en rafraichissement par surventilation mécanique
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Puissance électrique du ventilateur de reprise en rafraichissement par surventilation mécanique", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_rafnoc_rep
        {
            // Extract fan power in W during night-cooling over-ventilation, no less than 0.
            get
            {
                return m_Pvent_rafnoc_rep;
            }
            set
            {
                m_Pvent_rafnoc_rep = value;
            }
        }

        /// <summary>
        /// getter / setter pour la Puissance électrique du ventilateur de soufflage en rafraichissement par surventilation mécanique
        /// </summary>
        [DataMember, RentaRo.RentaRo_Property(Title = "Puissance électrique du ventilateur de soufflage en rafraichissement par surventilation mécanique", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_rafnoc_souf
        {
            // Supply fan power in W during night-cooling over-ventilation, no less than 0.
            get
            {
                return m_Pvent_rafnoc_souf;
            }
            set
            {
                m_Pvent_rafnoc_souf = value;
            }
        }

        #endregion

        /// <summary>
        /// Constructeur de la classe RT_Data_Ventilation_Mecanique
        /// </summary>
        public RT_Data_Ventilation_Mecanique()
        {
            // Only the two night-cooling parameter arrays and the hot-distribution collection are
            // created here. H_gd, V_vent_reg, Theta_ext_reg, Pvent and Distribution_CTA_Froid
            // start null, so any code reading them must allow for null. DataContractSerializer
            // does not run constructors, so an instance it creates gets none of these allocations.
            // Members absent from the stream stay null or zero.
            m_Param_Rafnoc_MiSaison = new double[6];
            m_Param_Rafnoc_Ete = new double[6];
            // Created up front so distributions can be added to a new instance without a null
            // check. After DataContract deserialization it is null instead, because the collection
            // has no DataMember.
            m_Distribution_CTA_Chaud_Collection = new RT_Data_Distribution_CTA_Chaud_Collection();
        }

        /// <summary>
        /// Destructeur de la classe RT_Data_Ventilation_Mecanique
        /// </summary>
        ~RT_Data_Ventilation_Mecanique()
        {
            this.m_Distribution_CTA_Chaud_Collection = null;
            this.m_Distribution_CTA_Froid = null;
            this.m_H_gd = null;
            this.m_V_vent_reg = null;
            this.m_Theta_ext_reg = null;
            this.m_Pvent = null;
            this.m_Param_Rafnoc_MiSaison = null;
            this.m_Param_Rafnoc_Ete = null;
        }
    }
}
