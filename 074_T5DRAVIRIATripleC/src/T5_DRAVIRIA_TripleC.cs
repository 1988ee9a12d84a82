/*
 * Combines three single-service electric generators, one each for domestic hot water, heating and
 * cooling, behind one generator interface. Initialise gives each generator the same data, sets up
 * cooling only in Avec_refroidissement mode, and copies the nominal powers. Each Run_Ecs, Run_Ch
 * or Run_Fr call clears all three consumption tables and resets per-run state. It then passes the
 * upstream conditions to the chosen generator, runs it and copies its outputs through
 * m_Poste_Utilise_En_Dernier. Taux_Charge and Waux_Pro add up over the runs of one hour until
 * Init_OnNewHour clears them.
 */
using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// MEF export picked up by the engine for data of type T5_DRAVIRIA_TripleC_Data. It routes each
    /// service call to its own single-service generator and copies that generator's results.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_DRAVIRIA_Triple_C.T5_DRAVIRIA_TripleC_Data")]
    internal class T5_DRAVIRIA_TripleC : RT2012.Extensions.Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_ECS, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement, IMoteur_Generateur_Thermodynamique, IMoteur_Generateur_Thermodynamique_Triple_service
    {
        /// <summary>
        /// Created once in the constructor and reused for every call; each generator keeps its own
        /// matrices and per-run state.
        /// </summary>
        private Generateur_Thermo_Elec_ECS m_Generateur_Thermo_ECS;
        private Generateur_Thermo_Elec_Chauffage m_Generateur_Thermo_Chauffage;
        private Generateur_Thermo_Elec_Refroidissement m_Generateur_Thermo_Refroidissement;

        private T5_DRAVIRIA_TripleC_Data pData
        {
            get
            {
                return Data as T5_DRAVIRIA_TripleC_Data;
            }
        }

        public double Phi_Vc_Gen { get { return this.Phi_vc; } }
        public double Q_fou { get; private set; }
        public double Eta_eff { get; private set; }
        /// <summary>
        /// ECS load ratio from the last Run_Ecs; R_fonctecs exposes it and Init_OnNewHour zeroes
        /// it.
        /// </summary>
        public double Rat_Fonct_ECS { get; private set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Hleg { get; set; }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS
        {
            get
            {
                return this.m_Generateur_Thermo_ECS;
            }
        }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage
        {
            get
            {
                return this.m_Generateur_Thermo_Chauffage;
            }
        }

        public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement
        {
            get
            {
                return this.m_Generateur_Thermo_Refroidissement;
            }
        }

        /// <summary>
        /// Fixed value returned as Rat_TempsdeBasculement_Fr, whatever the data.
        /// </summary>
        const double TauxdeBasculement = 0.25;
        public double Rat_TempsdeBasculement_Fr
        {
            get
            {
                return TauxdeBasculement;
            }
        }

        public NORBEMEX_Data_Generateur Data
        {
            get;
            set;
        }

        public double Theta_amb
        {
            get;
            set;
        }

        public IMoteur_Source_Amont Source_Amont
        {
            get;
            set;
        }

        public double Theta_amont
        {
            get;
            set;
        }

        public double Waux_Am
        {
            get;
            set;
        }

        public int IdEcs_Seul { get; set; }


        public RT_Types_Energies Id_En_Gen
        {
            get
            {
                return RT_Types_Energies.Electricite;
            }
        }

        public double Phi_Rejet { get; set; }

        /// <summary>
        /// Any mode other than Sans_refroidissement reports the triple service.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                if ((this.Data as T5_DRAVIRIA_TripleC_Data).ModeTripleC == E_Mode_TripleC.Sans_refroidissement)
                {
                    return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
                }
                else
                {
                    // Nouvelle fonction pour fonctionnement TripleC.
                    return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS;
                }
            }
        }

        public double Qrest { get; private set; }

        public double Phi_vc { get; private set; }

        public double Qprelec { get; private set; }

        public double Waux_Pro { get; private set; }

        public double Pmax { get; private set; }

        public double Q_cons { get; private set; }

        public double Taux_Charge { get; private set; }

        public double R_fonctecs
        {
            get
            {
                return Rat_Fonct_ECS;
            }
        }

        public double Pn_Gen_Ecs
        {
            get;
            private set;
        }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public double Pn_Gen_Ch
        {
            get;
            private set;
        }

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public int Id_Refroidi { get; set; }

        public double Pn_Gen_Fr
        {
            get;
            private set;
        }

        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }

        /// <summary>
        /// All three generators are built even without cooling, so Initialise can read Pn_Gen_Fr
        /// and Run_Fr has an object to call.
        /// </summary>
        public T5_DRAVIRIA_TripleC()
            : base()
        {
            this.Q_Cef_Ecs = new RT2012.Extensions.RT_Consommations_Energies();
            this.Q_Cef_Ch = new RT2012.Extensions.RT_Consommations_Energies();
            this.Q_Cef_Fr = new RT2012.Extensions.RT_Consommations_Energies();

            m_Generateur_Thermo_Chauffage = new Generateur_Thermo_Elec_Chauffage();
            m_Generateur_Thermo_ECS = new Generateur_Thermo_Elec_ECS();
            m_Generateur_Thermo_Refroidissement = new Generateur_Thermo_Elec_Refroidissement();
        }

        ~T5_DRAVIRIA_TripleC()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_ECS = null;
            m_Generateur_Thermo_Refroidissement = null;
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
            Q_Cef_Fr = null;
        }

        /// <summary>
        /// The ECS generator is initialised before its Paux_Ecs is assigned, because its own
        /// Initialise computes Paux_Ecs from its Taux and Pabs_Nom. Assigning afterwards makes the
        /// heating generator's Paux the value used in ECS runs.
        /// </summary>
        public void Initialise()
        {
            m_Id = this.pData.Index;
            m_Name = this.pData.Name;

            m_Generateur_Thermo_Chauffage.Data = this.Data;
            m_Generateur_Thermo_Chauffage.Initialise();

            m_Generateur_Thermo_ECS.Data = this.Data;
            m_Generateur_Thermo_ECS.Initialise();

            m_Generateur_Thermo_ECS.Paux_Ecs = m_Generateur_Thermo_Chauffage.Paux;

            // The cooling generator receives data and builds its matrices only in
            // Avec_refroidissement mode.
            if ((this.Data as T5_DRAVIRIA_TripleC_Data).ModeTripleC == E_Mode_TripleC.Avec_refroidissement)
            {
                m_Generateur_Thermo_Refroidissement.Data = this.Data;
                m_Generateur_Thermo_Refroidissement.Initialise();
            }
            Pn_Gen_Ch =  m_Generateur_Thermo_Chauffage.Pn_Gen_Ch;
            Pn_Gen_Ecs = m_Generateur_Thermo_ECS.Pn_Gen_Ecs;
            Pn_Gen_Fr = m_Generateur_Thermo_Refroidissement.Pn_Gen_Fr;
        }

        public void Termine(object sender, EventArgs e)
        {            
        }

        /// <summary>
        /// Generator that ran in the current call; Init_Variables nulls it, and each Run method
        /// sets it before Calcul_Final_Donnees_Sortie reads it.
        /// </summary>
        private Generateur_Thermo_Elec_MonoPoste m_Poste_Utilise_En_Dernier;

        /// <summary>
        /// Resets only per-call values; hourly sums such as Taux_Charge and Waux_Pro persist until
        /// Init_OnNewHour.
        /// </summary>
        public void Init_Variables()
        {
            //Appel de la procédure d'initialisation du moteur
            this.Q_cons = 0;
            this.Phi_vc = 0;

            this.m_Poste_Utilise_En_Dernier = null;
        }

        /// <summary>
        /// New-hour handler: zeroes the sums that the Run methods add to, and clears the hourly
        /// outputs of the heating and ECS generators.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            this.Q_fou = 0;
            this.Qrest = 0;
            this.Rat_Fonct_ECS = 0;
            this.Waux_Pro = 0;
            this.Eta_eff = 0;
            this.Qprelec = 0;
            this.Taux_Charge = 0;
            this.Waux_Am = 0;

            this.m_Generateur_Thermo_Chauffage.Init_OnNewHour();
            this.m_Generateur_Thermo_ECS.Init_OnNewHour();
        }


        /// <summary>
        /// All three consumption tables are cleared, so only the service run in this call carries a
        /// consumption. The ECS load ratio is added to Taux_Charge unweighted, while heating and
        /// cooling weight theirs by aRat_puiDispo. Example: ECS at load 0.5, then heating at load
        /// 0.8 with aRat_puiDispo 0.5 in the same hour, gives 0.5 + 0.4 = 0.9.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            this.Q_Cef_Ecs.Clear();
            this.Q_Cef_Ch.Clear();
            this.Q_Cef_Fr.Clear();

            this.Init_Variables();

            //International + CHP
            Transfert_Data(m_Generateur_Thermo_ECS);

            // Forwarded on every call, so the generator's standby and auxiliary rules follow the
            // current setting.
            m_Generateur_Thermo_ECS.IdEcs_Seul = this.IdEcs_Seul;

            // Calcul_Final_Donnees_Sortie overwrites this value with the same generator's Q_fou.
            this.Q_fou = this.m_Generateur_Thermo_ECS.Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            this.Q_Cef_Ecs[this.Id_En_Gen] = this.m_Generateur_Thermo_ECS.Q_Cef_Ecs[this.Id_En_Gen];

            this.Rat_Fonct_ECS = this.m_Generateur_Thermo_ECS.R_fonctecs;

            this.Taux_Charge += this.m_Generateur_Thermo_ECS.Taux_Charge;

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_ECS;

            Calcul_Final_Donnees_Sortie();

            return this.Q_fou;
        }

        /// <summary>
        /// Heating counterpart of Run_Ecs; the returned Q_fou is the value copied from the heating
        /// generator in Calcul_Final_Donnees_Sortie.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            this.Q_Cef_Ch.Clear();
            this.Q_Cef_Ecs.Clear();
            this.Q_Cef_Fr.Clear();

            this.Init_Variables();

            //International + CHP
            Transfert_Data(m_Generateur_Thermo_Chauffage);

            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
            this.Q_Cef_Ch[this.Id_En_Gen] = this.m_Generateur_Thermo_Chauffage.Q_Cef_Ch[this.Id_En_Gen];
            // Weighted by aRat_puiDispo; for example, load 0.8 at aRat_puiDispo 0.5 adds 0.4.
            this.Taux_Charge += aRat_puiDispo * this.m_Generateur_Thermo_Chauffage.Taux_Charge;

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;

            Calcul_Final_Donnees_Sortie();

            return this.Q_fou;
        }

        /// <summary>
        /// Cooling counterpart of Run_Ch, with the same weighting of Taux_Charge and the same copy
        /// of outputs.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            this.Q_Cef_Fr.Clear();
            this.Q_Cef_Ch.Clear();
            this.Q_Cef_Ecs.Clear();

            this.Init_Variables();

            //International + CHP
            Transfert_Data(m_Generateur_Thermo_Refroidissement);

            m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);

            this.Q_Cef_Fr[this.Id_En_Gen] = this.m_Generateur_Thermo_Refroidissement.Q_Cef_Fr[this.Id_En_Gen];

            this.Taux_Charge += aRat_puiDispo * this.m_Generateur_Thermo_Refroidissement.Taux_Charge;

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;

            Calcul_Final_Donnees_Sortie();

            return this.Q_fou;
        }

        /// <summary>
        /// The ambient temperature, the source and the upstream temperature it gave this hour are
        /// passed across to the generator about to run.
        /// </summary>
        private void Transfert_Data(Generateur_Thermo_Elec_MonoPoste lGenerateur)
        {
            lGenerateur.Theta_amb = this.Theta_amb;
            lGenerateur.Source_Amont = this.Source_Amont;
            lGenerateur.Theta_amont = this.Theta_amont;
        }

        /// <summary>
        /// Every output except Waux_Pro is overwritten with the last generator's value; Waux_Pro
        /// adds to the total so far this hour.
        /// </summary>
        private void Calcul_Final_Donnees_Sortie()
        {
            this.Q_cons = m_Poste_Utilise_En_Dernier.Q_cons;
            this.Q_fou = m_Poste_Utilise_En_Dernier.Q_fou;
            this.Eta_eff = m_Poste_Utilise_En_Dernier.Eta_eff;
            this.Qrest = m_Poste_Utilise_En_Dernier.Qrest;
            this.Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
            this.Pmax = m_Poste_Utilise_En_Dernier.Pmax;
            this.Waux_Pro = this.Waux_Pro + m_Poste_Utilise_En_Dernier.Waux_Pro;

        }
    }
}
