namespace T5_ELTEDOR_MYRIADE
{
    #region Using Directives

    using System;
    using System.ComponentModel.Composition;
    using System.Xml.Serialization;
    using RT2012.Extensions;

    #endregion

    /// <summary>
    /// Chaudière gaz solaire Ok
    /// </summary>    
    /// <CONTROL_VERSION>1.1</CONTROL_VERSION>

    /// <summary>
    /// Générateur Chaudière gaz à condensation pour ecs
    /// </summary>
    /// <CONTROL_VERSION>2.8</CONTROL_VERSION>

    /// <CONTROL_VERSION>1.3</CONTROL_VERSION>

    /// <history>
    /// 27/11/2015	-	1.17.00.001		-	APPRO-T4F - Converti en 2 classes
    ///                                                  - T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data
    ///                                                  - T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS
    /// </history>

    /// <summary>
    /// Moteur de la source d'appoint des ballons thermodynamique en double service
    /// Peut être utilisé pour les chaudières gaz bois
    /// </summary>
    /// <CONTROL_VERSION>1.2</CONTROL_VERSION>
    /// <history>
    /// 24/11/17 - 1.19.0.0 - FA 306780 on créait qu'un seul script python, mais il faut les deux scripts python:
    ///                                 un pour les calculs, et un pour la génération de l'IHM.
    /// </history>
    /// <history>
    /// 02/05/18 - 1.20.00	- utilise RT2012.Extensions
    /// 03/05/18 - 1.20.00	- IModeRuntime sans RT2012.Extensions
    /// </history>
    /// <history>
    /// 08/05/18 - 1.20.03	- FA : 316932 : on utilisé bien alimChautBoisGranules en MWh, mais on l'additionné aux pCombustibleRenouvLivreGwh en  GWh
    /// </history>
    /// <history>
    /// 08/01/19 - 1.23.00 FA 330234 - En chauffage divise par PMO pour connaître le temps de fonctionnement
    /// </history>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS_Data")]
    internal class T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_ECS, IMoteur_Generateur_Thermodynamique_Double_service, IMoteur_Service_Chauffage
    {
        #region constructeurs

        /// <summary>
        /// Constructeur
        /// </summary> 
        public T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS()
            : base()
        {
            // Both consumption sets are created here because every Run clears them before filling
            // them, so they must never be null.
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
            this.Q_Cef_Ch = new RT_Consommations_Energies();
            // One sub-engine per service is created. This class only dispatches to them and copies
            // back their results.
            this.m_Generateur_Thermo_Chauffage = new Generateur_Thermo_Gaz_Chauffage_base();
            this.m_Generateur_Thermo_ECS = new Generateur_Thermo_Gaz_ECS_base();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_DS()
        {
            this.m_Generateur_Thermo_Chauffage = null;
            this.m_Generateur_Thermo_ECS = null;
            this.Q_Cef_Ecs = null;
            this.Q_Cef_Ch = null;
        }
        #endregion constructeur

        #region Implementation

        #region Données d'entrées du moteur

        /// <summary>
        /// Extension de la donnee lue en tete de calculs de lancement
        /// </summary>
        T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data pData
        {
            // Null when Data is not of this type, and Initialise then fails on reading Index.
            get { return this.Data as T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data; }
        }

        /// <summary>
        /// Données de sortie - IMoteur_Generateur
        /// </summary>
        public double Phi_Vc_Gen
        {
            get
            {
                return this.Phi_vc;
            }
        }

        /// <summary>
        /// Données de sortie - IMoteur_Generateur
        /// Quantité de chaleur fournie par le générateur en kWh
        /// </summary>
        public double Q_fou { get; private set; }

        /// <summary>
        /// Données de sortie - IMoteur_Generateur
        /// Rendement sur PCI effectif constaté en cumulé
        /// </summary>
        public double Eta_eff { get; private set; }


        /// <summary>
        /// Données de sortie - IMoteur_Generateur
        /// Pourcentage de patition du basculement
        /// </summary>
        public double Rat_Fonct_ECS { get; private set; }

        #endregion

        #region Calendriers

        /// <summary>
        /// Calendrier de logement 
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Hleg { get; set; }

        #endregion


        /// <summary>
        /// Propriété
        /// </summary>
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS
        {
            get
            {
                return this.m_Generateur_Thermo_ECS;
            }
        }

        /// <summary>
        /// Propriété
        /// </summary>
        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage
        {
            get
            {
                return this.m_Generateur_Thermo_Chauffage;
            }
        }

        /// <summary>
        /// Données d'entree
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get; set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Theta_amb { get; set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public IMoteur_Source_Amont Source_Amont { get; set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Theta_amont { get; set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Waux_Am { get; set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public int IdEcs_Seul { get; set; }

        #endregion


        /// <summary>
        /// Propriété
        /// </summary>
        public RT_Types_Energies Id_En_Gen
        {
            get
            {
                return RT_Types_Energies.Gaz;
            }
        }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Phi_Rejet { get; set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            }
        }
        /// <summary>
        /// Propriété
        /// </summary>
        public double Qrest { get; private set; }
        /// <summary>
        /// Propriété
        /// </summary>
        public double Phi_vc { get; private set; }
        /// <summary>
        /// Propriété
        /// </summary>
        private Generateur_Thermo_Gaz_ECS_base m_Generateur_Thermo_ECS;
        /// <summary>
        /// Propriété
        /// </summary>
        private Generateur_Thermo_Gaz_Chauffage_base m_Generateur_Thermo_Chauffage;

        /// <summary>
        /// Propriété
        /// </summary>
        private Generateur_Thermo_Gaz_MonoPoste_base m_Poste_Utilise_En_Dernier;

        /// <summary>
        /// Propriété
        /// </summary>
        public double Qprelec { get; private set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Waux_Pro { get; private set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Pmax { get; private set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Q_cons { get; private set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Taux_Charge { get; private set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public double R_fonctecs { get { return this.Rat_Fonct_ECS; } }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Pn_Gen_Ecs { get; private set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public double Pn_Gen_Ch { get; private set; }

        /// <summary>
        /// Propriété
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }


        #region Méthodes - IMoteur_Generateur
        /// <summary>
        /// Methode dans IMoteur_Generateur
        /// </summary>
        public void Initialise()
        {
            m_Id = this.pData.Index;
            m_Name = this.pData.Name;

            // Both sub-engines share the same input data and must be initialised before their
            // powers are read below.
            this.m_Generateur_Thermo_Chauffage.Data = this.Data;
            this.m_Generateur_Thermo_Chauffage.Initialise();

            this.m_Generateur_Thermo_ECS.Data = this.Data;
            this.m_Generateur_Thermo_ECS.Initialise();

            // Must follow the heating Initialise, since the hot-water auxiliary power is taken
            // from the heating engine's computed Paux.
            this.m_Generateur_Thermo_ECS.Paux_Ecs = this.m_Generateur_Thermo_Chauffage.Paux;

            this.Pn_Gen_Ch = this.m_Generateur_Thermo_Chauffage.Pn_Gen_Ch;
            this.Pn_Gen_Ecs = this.m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
        }

        /// <summary>
        /// Methode dans IMoteur_Generateur
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Methode dans IMoteur_Generateur
        /// </summary>
        public void Init_Variables()
        {
            Q_cons = 0.0;
            Phi_vc = 0.0;

            // Cleared so that output copying only ever reads the sub-engine run in the current
            // call.
            this.m_Poste_Utilise_En_Dernier = null;
        }


        /// <summary>
        /// Methode dans IMoteur_Generateur
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Hourly outputs go back to zero here, while Taux_Charge and Waux_Pro are then only
            // accumulated by the Run methods within the hour.
            Q_fou = 0.0;
            Qrest = 0.0;
            Rat_Fonct_ECS = 0.0;
            Waux_Pro = 0.0;
            Eta_eff = 0.0;
            Qprelec = 0.0;
            Taux_Charge = 0.0;
            Waux_Am = 0.0;

            this.m_Generateur_Thermo_Chauffage.Init_OnNewHour();
            this.m_Generateur_Thermo_ECS.Init_OnNewHour();
        }

        #endregion

        #region Méthodes - IMoteur_Generateur_Service

        /// <summary>
        /// Methode dans IMoteur_Service_ECS
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Both services' consumptions are cleared, so after a hot-water run the heating
            // consumption reads zero, and the reverse for a heating run.
            Q_Cef_Ecs.Clear();
            Q_Cef_Ch.Clear();
            this.Init_Variables();
            // Ambient and upstream source are pushed just before each run because the caller may
            // change them between calls.
            this.Transfert_Data(this.m_Generateur_Thermo_ECS);
            this.m_Generateur_Thermo_ECS.IdEcs_Seul = IdEcs_Seul;
            Q_fou = this.m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            // Only the gas entry is copied from the sub-engine; other energies stay at their
            // cleared value.
            this.Q_Cef_Ecs[this.Id_En_Gen] = m_Generateur_Thermo_ECS.Q_Cef_Ecs[this.Id_En_Gen];
            this.Rat_Fonct_ECS = m_Generateur_Thermo_ECS.R_fonctecs;
            // Taken unweighted here, whereas the heating run scales its load ratio by
            // aRat_puiDispo.
            this.Taux_Charge += m_Generateur_Thermo_ECS.Taux_Charge;
            // Must be set before Calcul_Final_Donnees_Sortie, which reads outputs from this
            // reference.
            this.m_Poste_Utilise_En_Dernier = this.m_Generateur_Thermo_ECS;

            this.Calcul_Final_Donnees_Sortie();

            return Q_fou;
        }

        /// <summary>
        /// Methode dans IMoteur_Service_Chauffage
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            this.Q_Cef_Ch.Clear();
            this.Q_Cef_Ecs.Clear();
            this.Init_Variables();
            Transfert_Data(m_Generateur_Thermo_Chauffage);
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
            this.Q_Cef_Ch[this.Id_En_Gen] = m_Generateur_Thermo_Chauffage.Q_Cef_Ch[this.Id_En_Gen];
            // The load ratio is weighted by the available power share, e.g. 0.5 × 0.8 adds 0.4.
            Taux_Charge += aRat_puiDispo * m_Generateur_Thermo_Chauffage.Taux_Charge;
            this.m_Poste_Utilise_En_Dernier = this.m_Generateur_Thermo_Chauffage;

            this.Calcul_Final_Donnees_Sortie();

            // The sub-engine's return value is ignored; the heat delivered comes from Q_fou as
            // copied from the heating engine in Calcul_Final_Donnees_Sortie.
            return Q_fou;
        }

        /// <summary>
        /// Transfert les donnees depuis le generateur principal vers le Générateur ECS
        /// </summary>
        private void Transfert_Data(Generateur_Thermo_Gaz_MonoPoste_base lGenerateur)
        {
            lGenerateur.Theta_amb = Theta_amb;
            lGenerateur.Source_Amont = Source_Amont;
            lGenerateur.Theta_amont = Theta_amont;
        }

        /// <summary>
        /// Renseignement de valeurs en sortie des calculs moteurs en fonction de celles d'ECS, celles de chauffage ou celles des deux
        /// </summary>
        private void Calcul_Final_Donnees_Sortie()
        {
            // Le générateur de la solution utilisé en dernier est pris pour renseigner les valeurs de sortie
            this.Q_cons = this.m_Poste_Utilise_En_Dernier.Q_cons;
            // Q_fou and the other values are overwritten by the last run, so only the last service
            // run in an hour is reported.
            this.Q_fou = this.m_Poste_Utilise_En_Dernier.Q_fou;
            this.Eta_eff = this.m_Poste_Utilise_En_Dernier.Eta_eff;
            this.Qrest = this.m_Poste_Utilise_En_Dernier.Qrest;
            this.Phi_Rejet = this.m_Poste_Utilise_En_Dernier.Phi_Rejet;
            this.Pmax = this.m_Poste_Utilise_En_Dernier.Pmax;
            // Waux_Pro is added rather than replaced, so auxiliary energy from both services run
            // within the same hour is summed until Init_OnNewHour resets it.
            this.Waux_Pro += this.m_Poste_Utilise_En_Dernier.Waux_Pro;
        }
        #endregion Methodes - IMoteur_Generateur_Service
    }
}
