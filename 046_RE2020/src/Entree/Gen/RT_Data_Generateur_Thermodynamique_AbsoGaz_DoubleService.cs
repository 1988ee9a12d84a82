using System;
using System.ComponentModel;
using System.Xml.Serialization;
using RentaRo;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// COM-visible input record for a double-service gas absorption machine, built on one heating
    /// generator and one ECS generator. Properties with a _Ch suffix reach only the heating
    /// generator, and _Ecs or _ECS ones reach only the ECS generator. Shared properties write both
    /// generators and read back from the heating one: Rdim, source, gas type, burner, exchanger and
    /// standby data. The XML root element name differs from the class name, and files use the root
    /// name.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService")]

    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService")]

    public class RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService : RT_Data_Generateur_Thermodynamique
    {
        #region Déclaration
        /// <summary>
        /// Génération thermodynamique à absorption gaz en mode chauffage (AbsoGaz_Ch)
        /// </summary>        
        private RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible m_Generateur_Thermo_Chauffage;

        /// <summary>
        /// Génération thermodynamique à absorption gaz en mode ECS (AbsoGaz_Ecs)
        /// </summary>        
        private RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible m_Generateur_Thermo_ECS;

        /// <summary>
        /// Liste des systèmes themodynamiques en fonctionnement double service
        /// </summary>        
        private E_Systeme_Thermodynamique_AbsoGaz_Double_Service m_Sys_Thermo;

        #endregion

        #region Constructeur & Destructeur
        /// <summary>
        /// Constructeur de la classe RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService()
        {
            // Every property dereferences these two fields without a null check, so both
            // generators are created here and tagged with their mode. XmlSerializer runs this
            // constructor before applying any element, so the generators exist when setters run
            // during reading.
            m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
            m_Generateur_Thermo_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.Chauffage;
            m_Generateur_Thermo_ECS = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
            m_Generateur_Thermo_ECS.Id_FouGen_Mod = E_Id_FouGen_Mode7.ECS;
        }

        /// <summary>
        /// Destructeur de la classe RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_ECS = null;
        }
        #endregion

        #region Propriétés
        /// <summary>
        /// Générateur_Thermo_Chauffage
        /// </summary>
        internal RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible Generateur_Thermo_Chauffage
        {
            get
            {
                return m_Generateur_Thermo_Chauffage;
            }
        }

        /// <summary>
        /// Generateur_Thermo_Ecs
        /// </summary>
        internal RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible Generateur_Thermo_Ecs
        {
            get
            {
                return m_Generateur_Thermo_ECS;
            }
        }

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get
            {
                // This reads the heating generator only. The setter keeps both generators equal,
                // but code that writes an inner generator directly through
                // Generateur_Thermo_Chauffage or Generateur_Thermo_Ecs bypasses that, and this
                // getter never shows the ECS value.
                return m_Generateur_Thermo_Chauffage.Rdim;
            }
            set
            {
                // Shared input, written to both generators so the heating and ECS sides count the
                // same number of identical machines.
                m_Generateur_Thermo_Chauffage.Rdim = value;
                m_Generateur_Thermo_ECS.Rdim = value;
            }
        }

        /// <summary>
        /// Indice de priorité en Chauffage
        /// </summary>        
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get
            {
                // Priorities are per mode. The heating index goes only to the heating generator
                // and the ECS index only to the ECS generator.
                return m_Generateur_Thermo_Chauffage.Idpriorite_Ch;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Idpriorite_Ch = value;
            }
        }

        /// <summary>
        /// Indice de priorité en Ecs
        /// </summary>       
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get
            {
                return m_Generateur_Thermo_ECS.Idpriorite_Ecs;
            }
            set
            {
                m_Generateur_Thermo_ECS.Idpriorite_Ecs = value;
            }
        }

        #region Source amont
        /// <summary>
        /// Identifiant de la source amont
        /// </summary>        
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Id_Source_Amont;
            }

            set
            {
                // The upstream source link is shared, so both generators point at the same source.
                m_Generateur_Thermo_Chauffage.Id_Source_Amont = value;
                m_Generateur_Thermo_ECS.Id_Source_Amont = value;
            }
        }           
        
        /// <summary>
        /// Id_Fl_Amont
        /// 1: Air Extérieur
        /// 2: Eau de nappe
        /// 3: Eau glycolée
        /// </summary>
        [XmlIgnore]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            get
            {
                // This is derived only from m_Sys_Thermo. It has no setter and is XmlIgnore, so it
                // is never read from a file. Before Sys_Thermo_ds is set, the field holds the
                // enum's default value, and the result is NONE unless that default is one of the
                // three cases. The outdoor-air system gives Air; the groundwater and glycol-water
                // systems give Eau, as their heating and hot-water parts do.
                switch (m_Sys_Thermo)
                {
                    case E_Systeme_Thermodynamique_AbsoGaz_Double_Service.GAHP_eau_eau: return RT_Id_Fl_Amont.Eau;
                    case E_Systeme_Thermodynamique_AbsoGaz_Double_Service.GAHP_air_eau_haute_temperature: return RT_Id_Fl_Amont.Air;
                    case E_Systeme_Thermodynamique_AbsoGaz_Double_Service.GAHP_eau_glycolee_eau_haute_temperature: return RT_Id_Fl_Amont.Eau;
                    default: return RT_Id_Fl_Amont.Sans_objet;
                }
            }
        }
        #endregion
        #region Liste des systèmes themodynamiques en fonctionnement double service
        /// <summary>
        /// Liste des systèmes thermodynamiques en double service
        /// </summary>        
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement double service", Value = "1")]
        public E_Systeme_Thermodynamique_AbsoGaz_Double_Service Sys_Thermo_ds
        {
            // Sys_Thermo_ds carries no DataMember, so only XML holds the system choice.
            // XmlSerializer writes it as an element because it is public read/write and not
            // XmlIgnore. On reading, it calls this setter, which sets the systems of both
            // generators.
            get
            {
                return m_Sys_Thermo;
            }
            set
            {
                // The value is stored before it is checked. After the exception below,
                // Sys_Thermo_ds and Id_Fl_Amont report the rejected value, while both generators
                // keep the systems set by the last accepted value.
                m_Sys_Thermo = value;
                // Only three systems are accepted. Each one sets a fixed pair: a heating
                // absorption system on the heating generator, and on the ECS generator the ECS
                // system with the same name as the double-service value. A new double-service
                // value needs a branch here and a case in Id_Fl_Amont. Without both, this setter
                // throws and Id_Fl_Amont returns NONE.
                if (m_Sys_Thermo == E_Systeme_Thermodynamique_AbsoGaz_Double_Service.GAHP_eau_eau)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Abso_Ch = E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau;
                    m_Generateur_Thermo_ECS.Sys_Thermo_Abso_Ecs = E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_AbsoGaz_Double_Service.GAHP_eau_glycolee_eau_haute_temperature)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Abso_Ch = E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature;
                    m_Generateur_Thermo_ECS.Sys_Thermo_Abso_Ecs = E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_AbsoGaz_Double_Service.GAHP_air_eau_haute_temperature)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Abso_Ch = E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature;
                    m_Generateur_Thermo_ECS.Sys_Thermo_Abso_Ecs = E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature;
                }
                else
                {
                    // Any other value raises InputDataException naming Sys_Thermo_ds. That
                    // includes the enum's default if it is not one of the three. Neither generator
                    // is modified on this path.
                    throw new InputDataException("Le type de générateur thermodynamique à absorption gaz double service" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo_ds");
                }
            }
        }
        #endregion
        #region Type de combustible -- gaz
        [DataMember]
        /// <summary>
        /// Type de combustible gaz
        /// 0: Gaz naturel
        /// 1: Gaz propane
        /// 2: BUTANE
        /// </summary>        
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Combustible_Gaz;
            }
            set
            {
                // One gas type for the machine, given to both generators. The getter reads the
                // heating one.
                m_Generateur_Thermo_Chauffage.Combustible_Gaz = value;
                m_Generateur_Thermo_ECS.Combustible_Gaz = value;
            }
        }
        #endregion
        #region Performances à pleine charge
        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// En Chauffage
        /// 1: Oui
        /// 2: Non
        /// </summary>        
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            // The per-mode status and temperature-class properties without DataMember are skipped
            // by DataContract serialization. XmlSerializer still writes them because they are
            // public read/write and not XmlIgnore.
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Donnee;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Donnee = value;
            }
        }

        /// <summary>
        /// Pour Air extérieur température de l'air de l'eau produite
        /// En Chauffage
        /// 1: Inférieure ou égale à 45 °C
        /// 2: Supérieure à 45 °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_haute_temperature Theta_Aval_Air_Eau_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_haute_temperature;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_haute_temperature = value;
            }
        }

        /// <summary>
        /// Pour Air extérieur température de l'air d'entrée source chaude en fonctionnement chauffage
        /// En Chauffage
        /// 1: Inférieure ou égale à 7°C
        /// 2: Supérieure à 7°C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau = value;
            }
        }

        /// <summary>
        /// Pour Eau de nappe température de l'eau produite
        /// En Chauffage
        /// 1: Inférieure ou égale à 30 °C
        /// 2: Supérieure à 30 °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Eau;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Température d'entrée source chaude en fonctionnement chauffage
        /// En Chauffage
        /// 1: Inférieure ou égale à 10°C
        /// 2: Supérieure à 10°C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Eau;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Eau glycolée température de l'eau produite
        /// En Chauffage
        /// 1: Inférieure ou égale à 45 °C
        /// 2: Supérieure à 45 °C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature Theta_Aval_Eau_Glycolee_Eau_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_glycolee_Eau_haute_temperature;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_glycolee_Eau_haute_temperature = value;
            }
        }

        /// <summary>
        /// Température d'entrée source chaude en fonctionnement chauffage
        /// En Chauffage
        /// 1: Inférieure à 10°C
        /// 2: Supérieure à 10°C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau = value;
            }
        }

        /// <summary>
        /// Matrice des performances en chauffage
        /// En Chauffage
        /// </summary>        
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances en chauffage", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE_Ch
        {
            // XmlIgnore is needed because XmlSerializer cannot handle a double[,]. The matrix
            // reaches XML as text through GUE_Ch_DTO, and DataMember keeps the array form for
            // DataContract serialization.
            get
            {
                return m_Generateur_Thermo_Chauffage.GUE;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.GUE = value;
            }
        }
        /// <summary>
        /// Matrice des performances en chauffage
        /// En Chauffage
        /// </summary>        
        [XmlElement("Performance_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GUE_Ch_DTO
        {
            // The heating performance matrix is written as text under element Performance_Ch, and
            // Outils_Data converts it both ways. Files contain the element name, not the property
            // name, so changing the element name stops existing files from loading this matrix.
            // Browsable(false) and EditorBrowsable(Never) keep this text form out of property
            // grids and editor completion; code should use GUE_Ch.
            get
            {
                Outils_Data OD = new Outils_Data();
                return OD.ConvertDouble2DArrayToString(m_Generateur_Thermo_Chauffage.GUE);
            }
            set
            {
                Outils_Data OD = new Outils_Data();
                m_Generateur_Thermo_Chauffage.GUE = OD.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Matrice des puissances absorbées à pleine charge en chauffage
        /// En Chauffage
        /// </summary>        
        /// <summary>
        /// Matrice des PAbs
        /// </summary>        
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Pabs;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Pabs = value;
            }
        }
        /// <summary>
        /// Text form of Pabs_Ch under element Pabs_Ch. The element name matches the array
        /// property's name without a clash, because XmlIgnore keeps the array out of the XML.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_Ch_DTO
        {
            get
            {
                Outils_Data OD = new Outils_Data();
                return OD.ConvertDouble2DArrayToString(Pabs_Ch);
            }
            set
            {
                Outils_Data OD = new Outils_Data();
                Pabs_Ch = OD.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2) en chauffage
        /// En Chauffage
        /// </summary>        
        /// <summary>
        /// Matrice des COR
        /// </summary>        
        /// <summary>
        /// Matrice des COR
        /// </summary>        
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.COR;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.COR = value;
            }
        }
        /// <summary>
        /// Text form of COR_Ch under element COR_Ch. Cells are doubles, although the attribute
        /// limits them to 0 to 2, with 1 for certified and 2 for justified.
        /// </summary>
        [XmlElement("COR_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_Ch_DTO
        {
            get
            {
                Outils_Data OD = new Outils_Data();
                return OD.ConvertDouble2DArrayToString(COR_Ch);
            }
            set
            {
                Outils_Data OD = new Outils_Data();
                COR_Ch = OD.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Matrice des puissances d’auxiliaires à pleine charge en chauffage
        /// En Chauffage
        /// </summary>        
        /// <summary>
        /// Matrice des PAux_pc
        /// </summary>        
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Paux_pc;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Paux_pc = value;
            }
        }
        /// <summary>
        /// Text form of Paux_pc_Ch under element Paux_pc_Ch.
        /// </summary>
        [XmlElement("Paux_pc_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_pc_Ch_DTO
        {
            get
            {
                Outils_Data OD = new Outils_Data();
                return OD.ConvertDouble2DArrayToString(Paux_pc_Ch);
            }
            set
            {
                Outils_Data OD = new Outils_Data();
                Paux_pc_Ch = OD.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Statut de la valeur pivot
        /// En Chauffage
        /// 1: Valeur déclarée
        /// 2: Valeur par défaut
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get
            {
                // The pivot statuses and values are per mode. The heating GUE status and the
                // heating Paux status are separate fields on the heating generator.
                return m_Generateur_Thermo_Chauffage.Statut_GUE_Pivot;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_GUE_Pivot = value;
            }
        }

        /// <summary>
        /// Val_GUE
        /// En Chauffage
        /// Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>       
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Ch
        {
            get
            {
                // Declared pivot performance for heating, used per its description when no
                // certified or justified performance exists. The ECS pivot is set separately
                // through Val_GUE_ECS.
                return m_Generateur_Thermo_Chauffage.Val_GUE;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Val_GUE = value;
            }
        }

        /// <summary>
        /// Statut de la valeur pivot
        /// En Chauffage
        /// 1: GUE Valeur déclarée
        /// 2: GUE Valeur par défaut
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Paux_Pivot;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Paux_Pivot = value;
            }
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// Val_Paux_pc
        /// En Chauffage
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_pc_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Val_Paux_pc;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Val_Paux_pc = value;
            }
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// Val_Pabs
        /// En Chauffage
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Val_Pabs;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Val_Pabs = value;
            }
        }
        #endregion
        #region Températures limites de fonctionnement
        #region Températures limites de fonctionnement -- Autres données  
        /// <summary>
        /// Lim_Theta
        /// En Chauffage
        /// 1: Arrêt de la machine dû aux limites des températures des sources atteinte
        /// 2: Arrêt de la machine dû aux limites des températures des sources non atteinte
        /// </summary>        
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0")]
        public E_Lim_T Lim_Theta_Ch
        {
            get
            {
                // Source-limit stop flag for heating only. The ECS flag is Lim_Theta_ECS and is
                // independent.
                return m_Generateur_Thermo_Chauffage.Lim_Theta;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Lim_Theta = value;
            }
        }
        #endregion    
        #region Températures limites de fonctionnement -- Limites machine - Thermo - Haute_Basse
        /// <summary>
        /// Theta_Max_Av
        /// En Chauffage
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch
        {
            get
            {
                // Value in °C, with 0 as the attribute's lower bound.
                return m_Generateur_Thermo_Chauffage.Theta_Max_Av;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Max_Av = value;
            }
        }
        /// <summary>
        /// Theta_Min_Am
        /// En Chauffage
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch
        {
            get
            {
                // This attribute has no lower bound, so negative upstream temperatures such as -20
                // °C are accepted.
                return m_Generateur_Thermo_Chauffage.Theta_Min_Am;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Min_Am = value;
            }
        }
        #endregion
        /// <summary>
        /// Id_Fl_Amont
        /// 1: Air Extérieur
        /// 2: Eau de nappe
        /// 3: Eau glycolée
        /// </summary>        
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont_Ch
        {
            get
            {
                // Unlike Id_Fl_Amont, this reads the heating generator's own value. It is not
                // derived from Sys_Thermo_ds in this class.
                return m_Generateur_Thermo_Chauffage.Id_Fl_Amont;
            }
        }
        #endregion
        #region Fonctionnement à charge réelle
        #region Fonctionnement à charge réelle -- Données brûlureur
        /// <summary>
        /// Valeurs déclarés et par défault des données brûleur en fonctionnement chauffage.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Bruleur;
            }
            set
            {
                // Despite the _Ch suffix, the burner status is shared, and the setter also writes
                // the ECS generator. The same holds for Fonctionnement_Bruleur_Ch, LRcontmin_Ch,
                // CCP_LRcontmin_Ch, Statut_Autres_Donnees_Ch, Paux0 and the exchanger data. Their
                // getters read the heating generator.
                m_Generateur_Thermo_Chauffage.Statut_Bruleur = value;
                m_Generateur_Thermo_ECS.Statut_Bruleur = value;
            }
        }

        /// <summary>
        /// Fonctionnement_Bruleur
        /// En Chauffage
        /// 1: Fonctionnement continu
        /// 2: Fonctionnement intermittent
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur en chauffage", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Fonctionnement_Bruleur;
            }
            set
            {
                // One burner mode for both services; the ECS generator receives the same value.
                m_Generateur_Thermo_Chauffage.Fonctionnement_Bruleur = value;
                m_Generateur_Thermo_ECS.Fonctionnement_Bruleur = value;
            }
        }

        /// <summary>
        /// TauxMin_Modulé
        /// En Chauffage
        /// Taux de charge minimal en fonctionnement continu
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            // This is a load ratio limited to 0 to 1 by the attribute. For example, 0.3 is 30 % of
            // full load, not 30.
            get
            {
                return m_Generateur_Thermo_Chauffage.LRcontmin;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.LRcontmin = value;
                m_Generateur_Thermo_ECS.LRcontmin = value;
            }
        }

        /// <summary>
        /// CCP_LRcontmin
        /// En Chauffage
        /// Correction performance en fonction de la charge à LRcontmin
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.CCP_LRcontmin;
            }

            set
            {
                // Range 0 to 2 per the attribute. The correction applies at LRcontmin and is
                // shared with the ECS generator.
                m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value;
                m_Generateur_Thermo_ECS.CCP_LRcontmin = value;
            }
        }

        /// <summary>
        /// Statut_Carac_Bruleur
        /// En Chauffage
        /// Statut des autres données
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Statut autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Autres_Donnees;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Autres_Donnees = value;
                m_Generateur_Thermo_ECS.Statut_Autres_Donnees = value;
            }
        }

        /// <summary>
        /// Puissances d’auxiliaires à charge nulle en chauffage, Paux0
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Paux0
        {
            // Paux0 is in W, while the auxiliary matrices and pivot values are in kW. For example,
            // 150 W here matches 0.15 in Paux_pc_Ch.
            get
            {
                return m_Generateur_Thermo_Chauffage.Paux0;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Paux0 = value;
                m_Generateur_Thermo_ECS.Paux0 = value;
            }
        }
        #endregion
        #region Fonctionnement à charge réelle -- Autres données    
        /// <summary>
        /// Typologies du système d'émission en chauffage
        /// En Chauffage
        /// 1: Radiateur basse température
        /// 2: Radiateur moyen ou haute température
        /// 3: Plancher chauffant basse température
        /// 4: Ventilo convecteur moyenne ou haute température
        /// 5: Aérotherme
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission en chauffage", Value = "0")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get
            {
                // Emitter type is heating-only, and the ECS generator is not given one.
                return m_Generateur_Thermo_Chauffage.Typo_Emetteur;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Typo_Emetteur = value;
            }
        }
        #endregion
        #endregion
        #region Performance de combustion en chaud
        #region Performance de combustion en chaud -- Données brûlureur
        /// <summary>
        /// Statut Données brûlureur 
        /// En Chauffage
        /// 1: Valeur déclarée
        /// 2: Valeur par défaut
        /// </summary>
        [RentaRo_Group("Performance de combustion en chaud")]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Echangeur;
            }
            set
            {
                // Exchanger status is shared; both generators get it.
                m_Generateur_Thermo_Chauffage.Statut_Echangeur = value;
                m_Generateur_Thermo_ECS.Statut_Echangeur = value;
            }
        }

        /// <summary>
        /// Donnees_Echangeur 
        /// En Chauffage
        /// Si Données brûlureur = Valeurs déclarées
        /// Echangeur eau chauffage ou fumeés
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Echangeur_Eau_Ch_Fumee;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Echangeur_Eau_Ch_Fumee = value;
                m_Generateur_Thermo_ECS.Echangeur_Eau_Ch_Fumee = value;
            }
        }

        /// <summary>
        /// RdtComp
        /// En Chauffage
        /// Rendement de combustion (sur PCI)
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz en chauffage (en %)", Value = "0", Min = "0", Max = "150")]
        public double Rdt_Comp
        {
            // Combustion efficiency on lower heating value, in percent, range 0 to 150 per the
            // attribute. Enter 92 for 92 %, not 0.92.
            get
            {
                return m_Generateur_Thermo_Chauffage.Rdt_Comp;
            }

            set
            {
                m_Generateur_Thermo_Chauffage.Rdt_Comp = value;
                m_Generateur_Thermo_ECS.Rdt_Comp = value;
            }
        }

        /// <summary>
        /// Pertes_40deg
        /// En Chauffage
        /// Pertes_40deg de la machine durant les phases arrêt
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Pertes_40deg
        {
            // Standby loss in W, shared by both modes.
            get
            {
                return m_Generateur_Thermo_Chauffage.Pertes_40deg;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Pertes_40deg = value;
                m_Generateur_Thermo_ECS.Pertes_40deg = value;
            }
        }
        #endregion
        #endregion
        #region Ecs
        #region Performances à pleine charge
        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// En Ecs
        /// 1: Oui
        /// 2: Non
        /// </summary>        
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            get
            {
                // ECS counterpart of Statut_Donnee_Ch, written only to the ECS generator.
                return m_Generateur_Thermo_ECS.Statut_Donnee;
            }
            set
            {
                m_Generateur_Thermo_ECS.Statut_Donnee = value;
            }
        }

        /// <summary>
        /// Valeurs des températures aval en mode ECS
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval en mode ECS", Value = "1")]
        public E_Temperatures_Aval_ECS Theta_Aval_ECS
        {
            get
            {
                // Theta_Aval_ECS is the only ECS temperature class marked DataMember. The others
                // are carried by XML only.
                return m_Generateur_Thermo_ECS.Theta_Aval_ECS;
            }
            set
            {
                m_Generateur_Thermo_ECS.Theta_Aval_ECS = value;
            }
        }

        /// <summary>
        /// Pour Air extérieur température de l'air d'entrée source chaude en fonctionnement ECS
        /// En Ecs
        /// 1: Inférieure ou égale à 7°C
        /// 2: Supérieure à 7°C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont en fonctionnement ECS (cas air extérieur-eau)", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau_Ecs
        {
            get
            {
                return m_Generateur_Thermo_ECS.Theta_Amont_Air_Eau;
            }
            set
            {
                m_Generateur_Thermo_ECS.Theta_Amont_Air_Eau = value;
            }
        }

        /// <summary>
        /// Eau de nappe température d'entrée source chaude en fonctionnement ECS
        /// En Ecs
        /// 1: Inférieure ou égale à 10°C
        /// 2: Supérieure à 10°C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval en fonctionnement ECS (cas eau de nappe-eau)", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ecs
        {
            get
            {
                return m_Generateur_Thermo_ECS.Theta_Amont_Eau_Eau;
            }
            set
            {
                m_Generateur_Thermo_ECS.Theta_Amont_Eau_Eau = value;
            }
        }

        /// <summary>
        /// EauGlycolée température d'entrée source chaude en fonctionnement ECS
        /// En Ecs
        /// 1: Inférieure à 10°C
        /// 2: Supérieure à 10°C
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval en fonctionnement ECS (cas eau glycolée-eau)", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            get
            {
                return m_Generateur_Thermo_ECS.Theta_Amont_Eau_Glycolee_Eau;
            }
            set
            {
                m_Generateur_Thermo_ECS.Theta_Amont_Eau_Glycolee_Eau = value;
            }
        }

        #region Comportement à pleine charge ECS -- Matrice des entrées
        /// <summary>
        /// Matrice des performances en ECS
        /// En Ecs
        /// </summary>        
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE_ECS
        {
            get
            {
                // Same serialization split as GUE_Ch: the array form for DataContract, text
                // through GUE_ECS_DTO for XML.
                return m_Generateur_Thermo_ECS.GUE;
            }
            set
            {
                m_Generateur_Thermo_ECS.GUE = value;
            }
        }
        /// <summary>
        /// Matrice des GUE_ECSs
        /// </summary>        
        [XmlElement("Performance_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GUE_ECS_DTO
        {
            // Text form of the ECS performance matrix under element Performance_Ecs. The ECS
            // element names mix case: Performance_Ecs, Pabs_ECS, COR_ECS, Paux_pc_Ecs. XML element
            // names are case-sensitive, so they must stay exactly as written to read existing
            // files.
            get
            {
                Outils_Data OD = new Outils_Data();
                return OD.ConvertDouble2DArrayToString(GUE_ECS);
            }
            set
            {
                Outils_Data OD = new Outils_Data();
                GUE_ECS = OD.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Matrice des puissances absorbées à pleine charge en ECS
        /// En Ecs
        /// </summary>        
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en ECS", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_ECS
        {
            get
            {
                return m_Generateur_Thermo_ECS.Pabs;
            }
            set
            {
                m_Generateur_Thermo_ECS.Pabs = value;
            }
        }
        /// <summary>
        /// Text form of Pabs_ECS under element Pabs_ECS.
        /// </summary>
        [XmlElement("Pabs_ECS")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_ECS_DTO
        {
            get
            {
                Outils_Data OD = new Outils_Data();
                return OD.ConvertDouble2DArrayToString(Pabs_ECS);
            }
            set
            {
                Outils_Data OD = new Outils_Data();
                Pabs_ECS = OD.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Matrice des indiateurs de certification (1) ou de justification (2) en ECS
        /// En Ecs
        /// </summary>        
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ECS", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs
        {
            get
            {
                return m_Generateur_Thermo_ECS.COR;
            }
            set
            {
                m_Generateur_Thermo_ECS.COR = value;
            }
        }
        /// <summary>
        /// Text form of COR_Ecs under element COR_ECS, which does not share the property's case.
        /// The same 0 to 2 indicator range applies as in heating.
        /// </summary>
        [XmlElement("COR_ECS")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_ECS_DTO
        {
            get
            {
                Outils_Data OD = new Outils_Data();
                return OD.ConvertDouble2DArrayToString(COR_Ecs);
            }
            set
            {
                Outils_Data OD = new Outils_Data();
                COR_Ecs = OD.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Matrice des puissances d’auxiliaires à pleine charge en ECS
        /// En Ecs
        /// </summary>        
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en ECS", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc_Ecs
        {
            get
            {
                return m_Generateur_Thermo_ECS.Paux_pc;
            }
            set
            {
                m_Generateur_Thermo_ECS.Paux_pc = value;
            }
        }
        /// <summary>
        /// Text form of Paux_pc_Ecs under element Paux_pc_Ecs, which differs in case from the
        /// property Paux_pc_ECS_DTO.
        /// </summary>
        [XmlElement("Paux_pc_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_pc_ECS_DTO
        {
            get
            {
                Outils_Data OD = new Outils_Data();
                return OD.ConvertDouble2DArrayToString(Paux_pc_Ecs);
            }
            set
            {
                Outils_Data OD = new Outils_Data();
                Paux_pc_Ecs = OD.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Statut_GUE_Pivot
        /// En Ecs
        /// 1: GUE Valeur déclarée
        /// 2: GUE Valeur par défaut
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot en mode ECS, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_ECS
        {
            get
            {
                // ECS pivot statuses and values live only on the ECS generator and do not follow
                // the heating ones.
                return m_Generateur_Thermo_ECS.Statut_GUE_Pivot;
            }
            set
            {
                m_Generateur_Thermo_ECS.Statut_GUE_Pivot = value;
            }
        }

        /// <summary>
        /// Val_GUE pour Ecs
        /// En Ecs
        /// Valeur pivot déclarée de la performance en mode ECS
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance en mode ECS", Value = "0", Min = "0")]
        public double Val_GUE_ECS
        {
            get
            {
                return m_Generateur_Thermo_ECS.Val_GUE;
            }
            set
            {
                m_Generateur_Thermo_ECS.Val_GUE = value;
            }
        }

        /// <summary>
        /// Statut_Paux_Pivot pour Ecs
        /// En Ecs
        /// 1: Valeur déclarée
        /// 2: Valeur par défaut
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot en mode ECS, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot_ECS
        {
            get
            {
                return m_Generateur_Thermo_ECS.Statut_Paux_Pivot;
            }
            set
            {
                m_Generateur_Thermo_ECS.Statut_Paux_Pivot = value;
            }
        }

        /// <summary>
        /// Val_Paux_pc pour Ecs
        /// En Ecs
        /// </summary>                
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en mode ECS", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_pc_ECS
        {
            get
            {
                return m_Generateur_Thermo_ECS.Val_Paux_pc;
            }
            set
            {
                m_Generateur_Thermo_ECS.Val_Paux_pc = value;
            }
        }    
        
        /// <summary>
        /// Valeur pivot déclarée de la puissance absorbée en mode ECS
        /// Val_Pabs pour Ecs
        /// En Ecs
        /// </summary>                
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en mode ECS", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_ECS
        {
            get
            {
                return m_Generateur_Thermo_ECS.Val_Pabs;
            }
            set
            {
                m_Generateur_Thermo_ECS.Val_Pabs = value;
            }
        }
        #endregion

        #endregion
        #region Températures limites de fonctionnement
        #region Températures limites de fonctionnement -- Autres données
        /// <summary>
        /// Lim_Theta
        /// En Ecs
        /// 1: Arrêt de la machine dû aux limites des températures des sources atteinte
        /// 2: Arrêt de la machine dû aux limites des températures des sources non atteinte
        /// </summary>        
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ECS", Value = "0")]
        public E_Lim_T Lim_Theta_ECS
        {
            get
            {
                // ECS limits are stored only on the ECS generator and are independent of the
                // heating limits.
                return m_Generateur_Thermo_ECS.Lim_Theta;
            }
            set
            {
                m_Generateur_Thermo_ECS.Lim_Theta = value;
            }
        }
        #endregion
        #region Températures limites de fonctionnement -- Limites machine - Thermo - Haute_Basse
        /// <summary>
        /// Theta_Max_Av
        /// En Ecs
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en ECS", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_ECS
        {
            get
            {
                return m_Generateur_Thermo_ECS.Theta_Max_Av;
            }
            set
            {
                m_Generateur_Thermo_ECS.Theta_Max_Av = value;
            }
        }
        /// <summary>
        /// Theta_Min_Am
        /// En Ecs
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en ECS", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_ECS
        {
            get
            {
                // No lower bound in the attribute, as for the heating counterpart, so negative
                // values are accepted.
                return m_Generateur_Thermo_ECS.Theta_Min_Am;
            }
            set
            {
                m_Generateur_Thermo_ECS.Theta_Min_Am = value;
            }
        }
        #endregion
        #endregion
        #endregion
        #endregion
    }
}
