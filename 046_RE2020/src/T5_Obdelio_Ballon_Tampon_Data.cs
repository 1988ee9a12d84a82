#region StyleCop
#pragma warning disable SA0001
#endregion

using System;
using System.Collections.Generic;
using System.Xml.Serialization;


namespace RE2020
{
    #region StyleCop
#pragma warning restore SA0001
    #endregion

    /// <summary>
    /// Ballon tampon intégrant un appoint et associé à un ballon/échangeur destiné à l'ECS
    /// </summary>
    [XmlRoot("T5_Obdelio_Ballon_Tampon")]
    public class T5_Obdelio_Ballon_Tampon_Data : Data_Object_Base, IData_Production_Stockage_Extension, IRT_Data_Production_Stockage, IRT_Data_Ballon_Base,
        NORBEMEX_Data_Assemblage_Ballon, NORBEMEX_Data_Generateur, IData_Extension, IData_Service_Chauffage
    {
        #region Enums

        /// <summary>
        /// Type d'assemblage selon la position du générateur
        /// </summary>
        public enum E_Type_Assemblage
        {
            /// <summary>
            /// Appoint connecté au ballon tampon
            /// </summary>
            [XmlEnum("0")]
            [GARTARADecoration.RentaRo_Enum("Appoint connecté au ballon tampon")]
            Appoint_Integre = 0,

            /// <summary>
            /// Appoint séparé du ballon tampon
            /// </summary>
            [XmlEnum("1")]
            [GARTARADecoration.RentaRo_Enum("Appoint séparé du ballon tampon")]
            Appoint_Separe = 1
        }

        /// <summary>
        /// Position du générateur vis-à-vis du volume chauffé
        /// </summary>
        public enum E_Position
        {
            /// <summary>
            /// Générateur hors volume chauffé
            /// </summary>
            [XmlEnum("0")]
            [GARTARADecoration.RentaRo_Enum("Hors volume chauffé")]
            Hors_Volume_Chauffe = 0,

            /// <summary>
            /// Générateur en volume chauffé
            /// </summary>
            [XmlEnum("1")]
            [GARTARADecoration.RentaRo_Enum("En volume chauffé")]
            En_Volume_Chauffe= 1
        }

        /// <summary>
        /// Période de fonctionnement de la base
        /// </summary>
        public enum E_Periode_Base
        {
            /// <summary>
            /// Toute l'année
            /// </summary>
            [XmlEnum("0")]
            [GARTARADecoration.RentaRo_Enum("Toute l'année")]
            Toute_Annee = 0,

            /// <summary>
            /// Saison de chauffage seulement
            /// </summary>
            [XmlEnum("1")]
            [GARTARADecoration.RentaRo_Enum("Saison de chauffage seulement")]
            Saison_Chauffage_Seulement = 1
        }

        #endregion


        #region Propriétés non GARTARA

        /// <summary>
        /// Services assurés par le stockage
        /// </summary>
        [XmlIgnore]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto
        {
            // Storage always serves both heating and ECS. It is not written to XML.
            get
            {
                return RT_Id_FouGen_Mode1.Chauffage_et_ECS;
            }
        }
        /// <summary>
        /// Services assurés par le générateur
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // This converts by numeric value, not by name. It relies on
                // RT_Id_FouGen_Mode1.Chauffage_et_ECS having the same underlying value as the
                // matching RT_Types_Fonctionnements_Generateur member.
                return (RT_Types_Fonctionnements_Generateur)Id_Fou_Sto;
            }
        }
        /// <summary>
        /// Identifiant du fluide aval, pris en compte par certains modules
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            // The downstream fluid is always water.
            get { return E_Id_Fluide.Eau; }
        }
        /// <summary>
        /// Priorité pour l'ECS
        /// </summary>
        [XmlIgnore]
        public int Idpriorite_Ecs
        {
            get
            {
                // ECS and heating both get priority 1, so neither service comes before the other
                // at this level.
                return 1;
            }
        }
        /// <summary>
        /// Priorité pour le chauffage
        /// </summary>
        [XmlIgnore]
        public int Idpriorite_Ch
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// Nombre de générateurs identiques en parallèle
        /// </summary>
        [XmlIgnore]
        public int Rdim { get; set; }

        /// <summary>
        /// Température maximale aval du générateur.
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            get
            {
                // The limit defaults to 90 °C when the backup heater is separate from the tank.
                double Theta_maxim = 90;
                if (id_type == E_Type_Assemblage.Appoint_Integre)
                {
                    // With an integrated backup heater the limit becomes the fixed backup set
                    // point Tc_ap, which is 55 °C, for example. A saved file cannot change this.
                    Theta_maxim = Tc_ap;

                }
                return Theta_maxim;
            }
        }

        /// <summary>
        /// This is excluded from XML, so after loading it stays 0 until it is assigned.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }
        #endregion


        #region Data GARTARA

        /// <summary>
        /// Type d'assemblage selon la position du générateur
        /// </summary>
        private E_Type_Assemblage m_id_type;
        /// <summary>
        /// Type d'assemblage selon la position du générateur
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Paramètres généraux")]
        [GARTARADecoration.RentaRo_Property(
            Title = "Type d'assemblage selon le positionnement de l'appoint",
            Value = "1", Max = "2", Min = "1"
            )]
        public E_Type_Assemblage id_type
        {
            get
            {
                // The stored values are 0 (integrated backup heater) and 1 (separate backup
                // heater), written as the digits given by XmlEnum.
                return m_id_type;
            }
            set
            {
                m_id_type = value;
            }
        }

        /// <summary>
        /// Volume total d'eau à l'intérieur du ballon (échangeur ECS exclu) 
        /// </summary>
        private double m_V_tot;
        /// <summary>
        /// Volume total d'eau à l'intérieur du ballon (échangeur ECS exclu) 
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Volume total d'eau à l'intérieur du ballon (échangeur ECS exclu) ",
            Unit = "l",
            Value = "200", Max = "1000", Min = "0"
            )]
        public double V_tot
        {
            // The setter stores the value as given. The 0–1000 l range in the attribute is not
            // applied here.
            get
            {
                return m_V_tot;
            }
            set
            {
                m_V_tot = value;
            }
        }

        /// <summary>
        /// Nombre d'unités d'échangeur à faire transiter en ECS.
        /// </summary>
        private const double m_NUT_ecs = 3;
        /// <summary>
        /// Nombre d'unités d'échangeur à faire transiter en ECS.
        /// </summary>
        [XmlIgnore]
        public double NUT_ecs
        {
            get
            {
                // This is a constant 3 and is not serialized, so every tank uses the same value.
                return m_NUT_ecs;
            }
        }

        /// <summary>
        /// Choix du statut de saisie pour le coefficient de pertes thermiques du ballon
        /// </summary>
        private RT_Valeur_Certifiee_Justifiee_Defaut_Ballon m_Statut_UA;
        /// <summary>
        /// Choix du statut de saisie pour le coefficient de pertes thermiques du ballon
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Choix du statut de saisie pour le coefficient de pertes thermiques du ballon UA",
            Value = "0"
            )]
        public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Statut_UA
        {
            get
            {
                return m_Statut_UA;
            }
            set
            {
                m_Statut_UA = value;
            }
        }

        /// <summary>
        /// Coefficient de pertes thermique du ballon
        /// </summary>
        private double m_UA;
        /// <summary>
        /// Coefficient de pertes thermique du ballon
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Coefficient de pertes thermique du ballon",
            Unit = "W/K",
            Value = "5.0", Min = "0"
            )]
        public double UA
        {
            get
            {
                return m_UA;
            }
            set
            {
                // Negative values are not rejected here; only the attribute declares a minimum of
                // 0.
                m_UA = value;
            }
        }

        /// <summary>
        /// Position du générateur vis-à-vis du volume chauffé
        /// </summary>
        private E_Position m_Pos_Sto;
        /// <summary>
        /// Position du générateur vis-à-vis du volume chauffé
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Position du générateur (1: en volume chauffé, 0: hors volume chauffé)",
            Value = "1", Max = "0", Min = "1"
            )]
        public E_Position Pos_Sto
        {
            get
            {
                // Written to XML as "0" (outside the heated volume) or "1" (inside the heated
                // volume).
                return m_Pos_Sto;
            }
            set
            {
                m_Pos_Sto = value;
            }
        }

        /// <summary>
        /// Période de fonctionnement de la base
        /// </summary>
        private E_Periode_Base m_is_base_hiver_seul;
        /// <summary>
        /// Période de fonctionnement de la base
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Gestion-régulation du ballon tampon et position des piquages")]
        [GARTARADecoration.RentaRo_Property(
            Title = "Période de fonctionnement de la base  (0: toute l'année , 1: saison de chauffage seulement)",
            Value = "1", Max = "0", Min = "1"
            )]
        public E_Periode_Base is_base_hiver_seul
        {
            get
            {
                // Written to XML as "0" (all year) or "1" (heating season only).
                return m_is_base_hiver_seul;
            }
            set
            {
                m_is_base_hiver_seul = value;
            }
        }

        /// <summary>
        /// Température de consigne de stockage pour le pilotage de la base
        /// </summary>
        private double m_Tc_base;
        /// <summary>
        /// Température de consigne de stockage pour le pilotage de la base
        /// </summary>        
        [GARTARADecoration.RentaRo_Property(
            Title = "Température de consigne de stockage pour le pilotage de la base",
            Unit = "°C",
            Value = "70", Max = "90", Min = "20"
            )]
        public double Tc_base
        {
            get
            {
                return m_Tc_base;
            }
            set
            {
                // The attribute declares 20–90 °C. The setter does not clamp, so out-of-range
                // values pass through unchanged.
                m_Tc_base = value;
            }
        }

        /// <summary>
        /// Hystérésis pour le pilotage de la base
        /// </summary>
        private double m_dT_base;
        /// <summary>
        /// Hystérésis pour le pilotage de la base
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Hystérésis pour le pilotage de la base",
            Unit = "°C",
            Value = "15", Max = "20", Min = "0"
            )]
        public double dT_base
        {
            get
            {
                return m_dT_base;
            }
            set
            {
                m_dT_base = value;
            }
        }
        /// <summary>
        /// Température de consigne de stockage pour le pilotage de l'appoint
        /// </summary>
        private const int m_Tc_ap = 55;
        /// <summary>
        /// Température de consigne de stockage pour le pilotage de l'appoint
        /// </summary>
        [XmlIgnore]
        public double Tc_ap
        {
            get
            {
                // This is a constant 55 °C. It is not serialized and also caps Theta_max_av_IGen
                // when the backup heater is integrated.
                return m_Tc_ap;
            }
        }

        /// <summary>
        /// Hystérésis pour le pilotage de l'appoint
        /// </summary>
        private double m_dT_ap;
        /// <summary>
        /// Hystérésis pour le pilotage de l'appoint
        /// </summary>
        [GARTARADecoration.RentaRo_Property(
            Title = "Hystérésis pour le pilotage de l'appoint",
            Unit = "°C",
            Value = "2", Max = "20", Min = "0"
            )]
        public double dT_ap
        {
            get
            {
                return m_dT_ap;
            }
            set
            {
                m_dT_ap = value;
            }
        }

        /// <summary>
        /// Zone de régulation associée à la température du ballon pour le pilotage de la base
        /// </summary>
        private const int m_Zreg_base = 1;

        /// <summary>
        /// Zone de régulation associée à la température du ballon pour le pilotage de la base
        /// </summary>
        [XmlIgnore]
        public int Zreg_base
        {
            get
            {
                // The base heater uses zone 1 for both control and temperature, the backup heater
                // uses zone 2, and heating uses zone 3. All four zone numbers are fixed.
                return m_Zreg_base;
            }
        }

        /// <summary>
        /// Zone associée à la température du ballon pour le pilotage de la base
        /// </summary>
        private const int m_Zbase = 1;

        /// <summary>
        /// Zone associée à la température du ballon pour le pilotage de la base
        /// </summary>
        [XmlIgnore]
        public int Zbase
        {
            get
            {
                return m_Zbase;
            }
        }

        /// <summary>
        /// Zone de régulation associée à la température du ballon pour le pilotage de l'appoint
        /// </summary>
        private const int m_Zreg_ap = 2;
        /// <summary>
        /// Zone de régulation associée à la température du ballon pour le pilotage de l'appoint
        /// </summary>
        [XmlIgnore]
        public int Zreg_ap
        {
            get
            {
                return m_Zreg_ap;
            }
        }

        /// <summary>
        /// Zone associée à la température du ballon pour le pilotage de l'appoint
        /// </summary>
        private const int m_Zap = 2;
        /// <summary>
        /// Zone associée à la température du ballon pour le pilotage de l'appoint
        /// </summary>
        public int Zap
        {
            get
            {
                // This has no XmlIgnore, but it is get-only, so XmlSerializer does not write it.
                return m_Zap;
            }
        }

        /// <summary>
        /// Zone associée à la température du ballon pour le pilotage de la fonction chauffage
        /// </summary>
        private const int m_Zch = 3;
        /// <summary>
        /// Zone associée à la température du ballon pour le pilotage de la fonction chauffage
        /// </summary>
        public int Zch
        {
            get
            {
                return m_Zch;
            }
        }
        /// <summary>
        /// Nombre de zones pour la température du balloon pour le pilotage des générateurs utilisés pour la base et l'appoint
        /// </summary>
        private int m_N_zone = 4;
        /// <summary>
        /// Nombre de zones pour la température du balloon pour le pilotage des générateurs utilisés pour la base et l'appoint
        /// </summary>
        [XmlIgnore]
        public int N_zone
        {
            get
            {
                // Fixed at 4 zones. The field has no setter and is never assigned elsewhere in
                // this class.
                return m_N_zone;
            }
        }

        /// <summary>
        /// Température initiale du ballon
        /// </summary>
        private double m_T_init = 50;
        /// <summary>
        /// Température initiale du ballon
        /// </summary>
        [XmlIgnore]
        public double T_init
        {
            get
            {
                // The tank starts at 50 °C. This value is not read from XML.
                return m_T_init;
            }
        }

        /// <summary>
        /// Liste de collection des sources possibles pour la base 
        /// </summary>
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
        { get; set; }


        /// <summary>
        /// Liste de collection de sources possible pour l'appoint
        /// </summary>
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
        { get; set; }

        /// <summary>
        /// Liste de collection des échangeurs et assemblage générateur-ballon- associés (Chauffage ou ECS)
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }

        #endregion
        
        #region Constructor & Destructor(s)
        /// <summary>
        /// Constructeur
        /// </summary>
        public T5_Obdelio_Ballon_Tampon_Data()
        {
            // Both collections are created here, so a new object, or XML that lacks these
            // elements, leaves them empty rather than null.
            // Assemblage_Echangeur_Generateur_Ballon_Collection is not created here and stays null
            // until assigned.
            Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
            Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
        }
        #endregion

    }
}
