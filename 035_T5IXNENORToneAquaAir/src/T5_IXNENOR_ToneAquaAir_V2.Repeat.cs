/*
 * Defines the option enums stored in this generator's XML data, and a heat pump engine exported
 * through MEF that hands each request to one of three single-service thermodynamic sub-generators:
 * heating, cooling or domestic hot water. Data must be set before Initialise, which passes it to
 * each sub-generator and copies their nominal powers. Init_OnNewHour must then run at the start of
 * every hour: it resets the hourly outputs, the two production flags and the sub-generators, and
 * sets the switching-time ratios. Each Run_Ecs, Run_Ch or Run_Fr call clears all three consumption
 * holders, runs one sub-generator and copies that sub-generator's outputs back. The flags make
 * heating after cooling, or cooling after heating, throw within the same hour.
 */
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RT2012.Extensions;
using RentaRo;

namespace T5_IXNENOR_ToneAquaAir
{
    #region Enums divers modèles

    /// <summary>
    /// Each XmlEnum string repeats the member's numeric value, so the XML holds digits rather than
    /// member names. Sans_objet carries no RentaRo_Enum label, unlike the other two members.
    /// </summary>
    public enum E_Valeur_Declaree_Defaut
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2,
    }

    /// <summary>
    /// From 1 upward, the numeric value equals the number of temperature points in the label; for
    /// example 3 lists 15, 25 and 35 °C. Aucune (0) has no label.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Air_Fr
    {
        [XmlEnum("0")]
        Aucune = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("35°C")]
        Trente_cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("25°C,35°C")]
        Vingt_cinq_celsius_Trente_cinq_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("15°C, 25°C, 35°C")]
        Quinze_celsius_Vingt_cinq_celsius_Trente_cinq_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("5°C, 15°C, 25°C, 35°C")]
        Cinq_celsius_Quinze_celsius_Vingt_cinq_celsius_Trente_cinq_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C")]
        Cinq_celsius_Quinze_celsius_Vingt_cinq_celsius_Trente_cinq_celsius_Quarante_cinq_celsius = 5,
    }

    /// <summary>
    /// As in the other temperature enums, the value gives the number of points listed; for example
    /// 2 gives -7 °C and 7 °C.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Air_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("7°C")]
        Sept_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("-7°C, 7°C")]
        Moins_Sept_celsius_Sept_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("-7°C, 2°C, 7°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
        Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 5,
    }

    /// <summary>
    /// The value gives the number of points in the label; for example 5 lists five temperatures
    /// from -7 °C to 35 °C.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Eau_ECS
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("7°C")]
        Sept_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("2°C, 7°C")]
        Deux_celsius_Sept_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("2°C, 7°C, 20°C")]
        Deux_celsius_Sept_celsius_Vingt_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("-7°C, 2°C, 7°C, 20°C, 35°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius_Trente_cinq_celsius = 5,
    }

    /// <summary>
    /// The value gives the number of points listed, here at most four, so 4 is the largest member.
    /// </summary>
    public enum E_Temperatures_Aval_Air_Air_Fr
    {
        [XmlEnum("0")]
        Aucune = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("27°C")]
        Vingt_sept_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("22°C, 27°C")]
        Vingt_deux_celsius_Vingt_sept_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("22°C, 27°C, 32 °C")]
        Vingt_deux_celsius_Vingt_sept_celsius_Trente_deux_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("22°C, 27°C, 32 °C, 37 °C")]
        Vingt_deux_celsius_Vingt_sept_celsius_Trente_deux_celsius_Trente_sept_celsius = 4,
    }

    /// <summary>
    /// The value gives the number of points; each larger set adds one lower temperature to the
    /// previous set.
    /// </summary>
    public enum E_Temperatures_Aval_Air_Air_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("20°C")]
        Vingt_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("15°C, 20°C")]
        Quinze_celsius_Vingt_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("15°C, 20°C, 25°C")]
        Quinze_celsius_Vingt_celsius_Vingt_cinq_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("10°C, 15°C, 20°C, 25°C")]
        Dix_celsius_Quinze_celsius_Vingt_celsius_Vingt_cinq_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("5°C, 10°C, 15°C, 20°C, 25°C")]
        Cinq_celsius_Dix_celsius_Quinze_celsius_Vingt_celsius_Vingt_cinq_celsius = 5,
    }

    /// <summary>
    /// This is the only temperature enum that goes up to 7; its seven points run from 5 °C to 65
    /// °C.
    /// </summary>
    public enum E_Temperatures_Aval_Air_Eau_ECS
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("35°C, 45°C")]
        Trente_cinq_celsius_Quarante_cinq_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("25°C, 35°C, 45°C")]
        Vingt_cinq_celsius_Trente_cinq_celsius_Quarante_cinq_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("25°C, 35°C, 45°C, 55°C")]
        Vingt_cinq_celsius_Trente_cinq_celsius_Quarante_cinq_celsius_Cinquante_cinq_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("15°C, 25°C, 35°C, 45°C, 55°C")]
        Quinze_celsius_Vingt_cinq_celsius_Trente_cinq_celsius_Quarante_cinq_celsius_Cinquante_cinq_celsius = 5,
        [XmlEnum("6")]
        [RentaRo_Enum("15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
        Quinze_celsius_Vingt_cinq_celsius_Trente_cinq_celsius_Quarante_cinq_celsius_Cinquante_cinq_celsius_Soixante_cinq_celsius = 6,
        [XmlEnum("7")]
        [RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
        Cinq_celsius_Quinze_celsius_Vingt_cinq_celsius_Trente_cinq_celsius_Quarante_cinq_celsius_Cinquante_cinq_celsius_Soixante_cinq_celsius = 7,
    }

    #endregion

    #region enums générique moteur T3/T5

    /// <summary>
    /// Value 1's label allows continuous running or on/off cycling; value 2's label allows on/off
    /// cycling only.
    /// </summary>
    public enum E_Fonctionnement_Compresseur
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
        Fonctionnement_mode_continu_compresseur = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")]
        Fonctionnement_cycle_marche_arret_compresseur = 2,
    }

    /// <summary>
    /// Unlike the Sans_objet enums, 0 here is a labelled choice meaning no source temperature
    /// limit. 1 stops on both limits at once, 2 on either one.
    /// </summary>
    public enum E_Lim_T
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de limite des températures de sources")]
        Pas_de_limite = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Arrêt sur les limites des deux température de source simultanément")]
        Limite_sur_Tmax_et_Tmin = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        Limite_sur_Tmax_ou_Tmin = 2,
    }

    /// <summary>
    /// Its zero member is Valeur_Certifiee, so an unset field of this type reads as a certified
    /// value, not as not applicable.
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Defaut
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2,
    }

    /// <summary>
    /// Unlike E_Valeur_Declaree_Defaut, Sans_objet here has its own label.
    /// </summary>
    public enum E_Existe_Valeur_Certifiee
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")]
        Val_Perf_Certifiee_ou_Mesuree = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")]
        Aucune_Val_Per_Certifiee_ou_Mesuree = 2,
    }

    /// <summary>
    /// Emitter types are ordered by falling inertia from 1 to 3; 4 is air systems, and 0 has no
    /// label.
    /// </summary>
    public enum E_Emetteur
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
        Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissant d'inertie moyenne")]
        Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissant d'inertie faible")]
        VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Systèmes à air")]
        systemes_a_air = 4,
    }
    #endregion

    /// <summary>
    /// Initialise, Init_OnNewHour and Run_Fr read this mode. SansRefroidissement, which is also the
    /// default, skips setting up and resetting the cooling sub-generator and makes Run_Fr return 0.
    /// </summary>
    public enum E_ModeToneAquaAir
    {
        [XmlEnum("0")]
        SansRefroidissement = 0,
        [XmlEnum("1")]
        AvecRefroidissement = 1,
    }

    /// <summary>
    /// T5_IXNENOR_ToneAquaAir moteur
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_IXNENOR_ToneAquaAir.T5_IXNENOR_ToneAquaAir_Data")]
    class T5_IXNENOR_ToneAquaAir : Moteur_Object_Base, IMoteur_Generateur_Extension
    {
        #region Variables internes

        /// <summary>
        /// These fixed ratios are returned unchanged by Rat_TempsdeBasculement_Fr and
        /// Rat_TempsdeBasculement_Ecs_Ch; no method in this class assigns them.
        /// </summary>
        internal double _Rat_TempsdeBasculement_Ecs_Fr = 0.06666666666666667;
        internal double _Rat_TempsdeBasculement_Ecs_Ch = 0.05;

        /// <summary>
        /// Calcul_Temps_Basculement_Prev copies these into the _temp fields at each new hour, when
        /// the matching sub-generator reports Is_Runned.
        /// </summary>
        internal double _Rat_TempsdeBasculement_Fr_Ecs_prev = 0.06666666666666667;
        internal double _Rat_TempsdeBasculement_Ch_Ecs_prev = 0.05;

        /// <summary>
        /// This hourly ratio is exposed as Rat_TempsdeBasculement_Ch_Ecs and subtracted by Run_Ecs.
        /// It is 0 unless the heating sub-generator reported Is_Runned when the hour began.
        /// </summary>
        private double _temp_Rat_TempsdeBasculement_Ch_Ecs_prev = 0;

        /// <summary>
        /// This is the cooling counterpart, exposed as Rat_TempsdeBasculement_Fr_Ecs and also
        /// subtracted by Run_Ecs.
        /// </summary>
        private double _temp_Rat_TempsdeBasculement_Fr_Ecs_prev = 0;


        /// <summary>
        /// Transfert_Data hands this upstream source to whichever sub-generator is about to run.
        /// </summary>
        private RT2012.Extensions.IMoteur_Source_Amont m_Source_Amont;
        /// <summary>
        /// Set by the first cooling call with demand in an hour;
        /// cleared only in Init_OnNewHour.
        /// </summary>
        private bool FlagSecuriteProductionChFr;

        /// <summary>
        /// Set by the first heating call with demand in an hour; cleared only in Init_OnNewHour.
        /// </summary>
        private bool FlagSecuriteProductionCh;

        #endregion

        #region Private Stuff

        /// <summary>
        /// The constructor creates all three sub-generators. Only Initialise gives them Data, and
        /// the cooling one gets it only in AvecRefroidissement mode.
        /// </summary>
        private Generateur_Thermo_Elec_Chauffage m_Generateur_Thermo_Chauffage;

        private Generateur_Thermo_Elec_Refroidissement m_Generateur_Thermo_Refroidissement;

        private Generateur_Thermo_Elec_ECS m_Generateur_Thermo_ECS;

        /// <summary>
        /// This holds the sub-generator of the current Run_* call, from which
        /// Calcul_Final_Donnees_Sortie reads. Init_Variables nulls it, so each run must assign it
        /// before copying outputs.
        /// </summary>
        private Generateur_Thermo_Elec_MonoPoste m_Poste_Utilise_En_Dernier;

        // constructeur
        public T5_IXNENOR_ToneAquaAir()
            : base()
        {
            // The holders are created once and only cleared per run, so a caller's reference stays
            // the same instance across hours.
            Q_Cef_Ecs = new RT2012.Extensions.RT_Consommations_Energies();
            Q_Cef_Ch = new RT2012.Extensions.RT_Consommations_Energies();
            Q_Cef_Fr = new RT2012.Extensions.RT_Consommations_Energies();
            m_Generateur_Thermo_Chauffage = new Generateur_Thermo_Elec_Chauffage();
            m_Generateur_Thermo_Refroidissement = new Generateur_Thermo_Elec_Refroidissement();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Elec_ECS();
        }

        // destructeur
        ~T5_IXNENOR_ToneAquaAir()
        {
            // The finalizer only drops references; nothing is disposed here.
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_ECS = null;
            m_Generateur_Thermo_Refroidissement = null;
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
            Q_Cef_Fr = null;
        }

        /// <summary>
        /// Null when Data is not a T5_IXNENOR_ToneAquaAir_Data, so Initialise and the mode checks
        /// would then throw NullReferenceException.
        /// </summary>
        private T5_IXNENOR_ToneAquaAir_Data pData
        {
            get
            {
                return this.Data as T5_IXNENOR_ToneAquaAir_Data;
            }
        }
        #endregion
        #region Interface IMoteur_Generateur_Extension v 1.1.16


        #endregion
        #region Interface IMoteur_Generateur_Extension Mappée sur IMoteur_Generateur_Extension

        /// <summary>
        /// This returns Phi_vc, which Init_Variables resets to 0 at the start of each run.
        /// </summary>
        public double Phi_Vc_Gen
        {
            get { return Phi_vc; }
        }

        /// <summary>
        /// Calcul_Final_Donnees_Sortie overwrites it after each run with the last sub-generator's
        /// Q_fou; Init_OnNewHour zeroes it.
        /// </summary>
        public double Q_fou { get; private set; }

        public double Eta_eff { get; private set; }

        /// <summary>
        /// Only Run_Ecs sets it, so after a later heating or cooling run in the same hour it still
        /// holds the hot water value until Init_OnNewHour.
        /// </summary>
        public double Rat_Fonct_ECS { get; private set; }

        #endregion
        #region Interface IMoteur_Generateur_Thermodynamique

        /// <summary>
        /// This returns the fixed field, not an hourly value, so it does not depend on whether
        /// cooling ran.
        /// </summary>
        public double Rat_TempsdeBasculement_Fr { get { return _Rat_TempsdeBasculement_Ecs_Fr; } }

        /// <summary>
        /// These are the hourly values from Calcul_Temps_Basculement_Prev; each is 0 when its
        /// sub-generator did not report Is_Runned.
        /// </summary>
        public double Rat_TempsdeBasculement_Fr_Ecs { get { return _temp_Rat_TempsdeBasculement_Fr_Ecs_prev; } }
        public double Rat_TempsdeBasculement_Ch_Ecs { get { return _temp_Rat_TempsdeBasculement_Ch_Ecs_prev; } }
        public double Rat_TempsdeBasculement_Ecs_Ch { get { return _Rat_TempsdeBasculement_Ecs_Ch; } }


        /// <summary>
        /// These expose the internal sub-generators through the interface; the cooling one exists
        /// even in SansRefroidissement mode but has no Data then.
        /// </summary>
        public RT2012.Extensions.IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage
        {
            get { return m_Generateur_Thermo_Chauffage; }
        }

        public RT2012.Extensions.IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement
        {
            get { return m_Generateur_Thermo_Refroidissement; }
        }

        public RT2012.Extensions.IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS
        {
            get { return m_Generateur_Thermo_ECS; }
        }
        #endregion
        #region Interface IMoteur_Generateur_Thermodynamique_Triple_service

        /// <summary>
        /// Setting Data does not reach the sub-generators; only Initialise passes it on.
        /// </summary>
        public RT2012.Extensions.NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }

        public RT2012.Extensions.IMoteur_Source_Amont Source_Amont
        {
            get { return m_Source_Amont; }
            set { m_Source_Amont = value; }
        }

        public double Theta_amont { get; set; }

        public double Waux_Am { get; set; }

        #endregion
        #region IMoteur_Service_ECS implementation

        public int IdEcs_Seul { get; set; }

        /// <summary>
        /// Every run copies the sub-generator's consumption under this single key, so only the
        /// electricity entry of a Q_Cef holder is filled.
        /// </summary>
        public RT2012.Extensions.RT_Types_Energies Id_En_Gen
        {
            get { return RT_Types_Energies.ENR_ELECTRICITE; }
        }

        public double Phi_Rejet { get; set; }
        #endregion
        #region Interface IMoteur_Service_Chauffage implementation

        /// <summary>
        /// This is a constant; it does not depend on ModeToneAquaAir.
        /// </summary>
        public RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.GEN_HYBRIDE;
            }
        }

        #endregion

        #region propriétés de la sortie iCom
        /// <summary>
        /// Calcul_Final_Donnees_Sortie copies it from the last sub-generator, and Init_OnNewHour
        /// zeroes it.
        /// </summary>
        public double Qrest { get; private set; }
        #endregion

        // longue suite de private set
        public double Phi_vc { get; private set; }

        public double Qprelec { get; private set; }

        public double Waux_Pro { get; private set; }

        public double Pmax { get; private set; }

        public double Q_cons { get; private set; }

        /// <summary>
        /// This accumulates over all runs in an hour and is reset only by Init_OnNewHour. For
        /// example, Run_Ch with aRat_puiDispo 0.5 and a sub-generator load of 0.8 adds 0.4; a
        /// following Run_Ecs whose sub-generator reports 0.3 brings it to 0.7.
        /// </summary>
        public double Taux_Charge { get; private set; }

        public double R_fonctecs
        {
            get { return this.Rat_Fonct_ECS; }
        }

        /// <summary>
        /// Initialise copies the nominal powers once from the sub-generators.
        /// </summary>
        public double Pn_Gen_Ecs { get; private set; }

        public double Pn_Gen_Ch { get; private set; }

        public double Pn_Gen_Fr { get; private set; }

        /// <summary>
        /// Each run clears all three holders, then fills only the one for its own service.
        /// </summary>
        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Fr { get; private set; }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public int Id_Refroidi { get; set; }

        #region méthodes

        // initialisation appelée à l'ouverture d'un fichier
        public void Initialise()
        {
            // pData casts Data, so Data must be a T5_IXNENOR_ToneAquaAir_Data before this call.
            this.m_Id = pData.Index;
            this.m_Name = pData.Name;

            // The hot water sub-generator is initialised first. It receives the heating
            // sub-generator's Paux only after heating has been initialised, so its own Initialise
            // runs before Paux_Ecs is set.
            m_Generateur_Thermo_ECS.Data = this.Data;
            m_Generateur_Thermo_ECS.Initialise();

            m_Generateur_Thermo_Chauffage.Data = this.Data;
            m_Generateur_Thermo_Chauffage.Initialise();
            m_Generateur_Thermo_ECS.Paux_Ecs = m_Generateur_Thermo_Chauffage.Paux;

            // The cooling sub-generator gets Data and Initialise only when cooling is enabled.
            if (pData.ModeToneAquaAir == E_ModeToneAquaAir.AvecRefroidissement)
            {
                m_Generateur_Thermo_Refroidissement.Data = this.Data;
                m_Generateur_Thermo_Refroidissement.Initialise();
            }

            Pn_Gen_Ch = m_Generateur_Thermo_Chauffage.Pn_Gen_Ch;
            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
            // Without cooling, Pn_Gen_Fr is left unchanged, which is 0 on a new instance.
            if (pData.ModeToneAquaAir == E_ModeToneAquaAir.AvecRefroidissement)
            {
                Pn_Gen_Fr = m_Generateur_Thermo_Refroidissement.Pn_Gen_Fr;
            }
        }

        /// <summary>
        /// It is an event handler with no body; nothing is released at the end.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// This resets only per-run values; Taux_Charge and the hourly flags survive until
        /// Init_OnNewHour.
        /// </summary>
        public void Init_Variables()
        {
            Q_cons = 0;
            Phi_vc = 0;
            m_Poste_Utilise_En_Dernier = null;
        }


        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Clearing both flags lets the new hour start with either heating or cooling.
            this.FlagSecuriteProductionChFr = false;
            this.FlagSecuriteProductionCh = false;

            Q_fou = 0;
            Qrest = 0;

            Rat_Fonct_ECS = 0;
            Waux_Pro = 0;
            Eta_eff = 0;

            Qprelec = 0;
            Taux_Charge = 0;
            Waux_Am = 0;

            // The cooling sub-generator is reset only in cooling mode, matching Initialise.
            m_Generateur_Thermo_Chauffage.Init_OnNewHour();
            m_Generateur_Thermo_ECS.Init_OnNewHour();
            
            if (pData.ModeToneAquaAir == E_ModeToneAquaAir.AvecRefroidissement)
            {
                m_Generateur_Thermo_Refroidissement.Init_OnNewHour();
            }

            // This runs after the sub-generators' own hourly resets, so it reads their Is_Runned
            // state at that point.
            Calcul_Temps_Basculement_Prev();
        }

        /// <summary>
        /// Example: if heating reports Is_Runned and cooling does not, Ch_Ecs becomes 0.05 and
        /// Fr_Ecs becomes 0.
        /// </summary>
        private void Calcul_Temps_Basculement_Prev()
        {
            this._temp_Rat_TempsdeBasculement_Ch_Ecs_prev = 0;
            this._temp_Rat_TempsdeBasculement_Fr_Ecs_prev = 0;

            if (m_Generateur_Thermo_Chauffage.Is_Runned)
            {
                this._temp_Rat_TempsdeBasculement_Ch_Ecs_prev = this._Rat_TempsdeBasculement_Ch_Ecs_prev;
            }

            if (m_Generateur_Thermo_Refroidissement.Is_Runned)
            {
                this._temp_Rat_TempsdeBasculement_Fr_Ecs_prev = this._Rat_TempsdeBasculement_Fr_Ecs_prev;
            }
        }

        /// <summary>
        /// The power ratio passed to the hot water sub-generator is reduced by both hourly
        /// switching ratios. For example, 1.0 with both set gives 1 − 0.05 − 0.0667 ≈ 0.8833. No
        /// lower bound is applied, so 0.1 would give about −0.0167.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {

            double LaPuissanceAccordee = aRat_puiDispo;
            LaPuissanceAccordee -= this.Rat_TempsdeBasculement_Ch_Ecs;
            LaPuissanceAccordee -= this.Rat_TempsdeBasculement_Fr_Ecs;

            // Clearing all three holders means that after this call only Q_Cef_Ecs carries a
            // value.
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            Q_Cef_Fr.Clear();

            Init_Variables();

            Transfert_Data(m_Generateur_Thermo_ECS);

            // This forwards the hot water id before the run so the sub-generator can use it.
            m_Generateur_Thermo_ECS.IdEcs_Seul = this.IdEcs_Seul;

            // The returned value is set here, but Calcul_Final_Donnees_Sortie then replaces Q_fou
            // with the sub-generator's own Q_fou property.
            Q_fou = m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, LaPuissanceAccordee);
            Q_Cef_Ecs[this.Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[this.Id_En_Gen];
            Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;
            // The hot water load rate is added as is, whereas Run_Ch and Run_Fr weight theirs by
            // aRat_puiDispo.
            Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;
           
            // The sub-generator must be recorded before Calcul_Final_Donnees_Sortie, which
            // dereferences it.
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;
            Calcul_Final_Donnees_Sortie();

            return Q_fou;
        }

        /// <summary>
        /// Hot water requests never set or check the flags; only heating and cooling exclude each
        /// other within an hour.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {

            // An earlier cooling call with demand in the hour makes this throw.
            if (this.FlagSecuriteProductionChFr)
            {
                throw new Exception("T5_IXNENOR_ToneAquaAir: Interdiction de produire du chaud, car du froid à déjà été produit dans la même heure");
            }

            // Only a positive demand blocks cooling for the rest of the hour.
            if (aQreq > 0)
            {
                this.FlagSecuriteProductionCh = true;
            }

            // After this call only Q_Cef_Ch holds a value; hot water or cooling consumption from
            // an earlier call this hour is discarded.
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            Q_Cef_Fr.Clear();

            Init_Variables();

            Transfert_Data(m_Generateur_Thermo_Chauffage);

            // The sub-generator's return value is ignored; Q_fou comes from
            // Calcul_Final_Donnees_Sortie.
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
            Q_Cef_Ch[this.Id_En_Gen] = m_Generateur_Thermo_Chauffage.Q_Cef_Ch[this.Id_En_Gen];
            // For example, aRat_puiDispo 0.6 and a sub-generator load of 0.5 add 0.3.
            Taux_Charge += aRat_puiDispo * m_Generateur_Thermo_Chauffage.Taux_Charge;

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;
            Calcul_Final_Donnees_Sortie();
        
            return Q_fou;
        }

        /// <summary>
        /// In SansRefroidissement mode it returns 0 before any state changes, so flags, holders and
        /// earlier outputs keep their values.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {

            if (pData.ModeToneAquaAir == E_ModeToneAquaAir.SansRefroidissement)
            {
                return 0;
            }

            // Because its own flag is also checked, a second cooling call in the same hour, after
            // one with positive demand, throws as well.
            if (this.FlagSecuriteProductionChFr || this.FlagSecuriteProductionCh)
            {
                throw new Exception("T5_IXNENOR_TondeDual: Interdiction de produire du froid, car du chaud à déjà été produit dans la même heure");
            }
            // A zero or negative demand leaves the flag unset, so heating stays allowed.
            if (aQreq > 0)
            {
                this.FlagSecuriteProductionChFr = true;
            }

            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            Q_Cef_Fr.Clear();

            Init_Variables();

            // Only ambient temperature and the upstream source are forwarded before the cooling
            // run.
            Transfert_Data(m_Generateur_Thermo_Refroidissement);
            m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);
            Q_Cef_Fr[this.Id_En_Gen] = m_Generateur_Thermo_Refroidissement.Q_Cef_Fr[this.Id_En_Gen];
            Taux_Charge += aRat_puiDispo * m_Generateur_Thermo_Refroidissement.Taux_Charge;

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;
            Calcul_Final_Donnees_Sortie();

            return Q_fou;
        }

        /// <summary>
        /// This copies values set on this object just before each run, so the sub-generator sees
        /// the current hour's ambient temperature and source.
        /// </summary>
        private void Transfert_Data(Generateur_Thermo_Elec_MonoPoste lGenerateur)
        {
            lGenerateur.Theta_amb = this.Theta_amb;
            lGenerateur.Source_Amont = this.Source_Amont;
        }

        /// <summary>
        /// Every listed output is overwritten from the one sub-generator that just ran.
        /// m_Poste_Utilise_En_Dernier must be non-null here, so it is assigned right before each
        /// call.
        /// </summary>
        private void Calcul_Final_Donnees_Sortie()
        {
            Q_cons = m_Poste_Utilise_En_Dernier.Q_cons; 
            Q_fou = m_Poste_Utilise_En_Dernier.Q_fou; 
            Eta_eff = m_Poste_Utilise_En_Dernier.Eta_eff;

            Qrest = m_Poste_Utilise_En_Dernier.Qrest; 
            Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet; 
            Pmax = m_Poste_Utilise_En_Dernier.Pmax;
        }

        #endregion
    }
}
