/*
 * Base behaviour shared by the generator engines: it copies the configuration record, registers
 * with the hourly clock and, at the end of each hour, writes the hour's results into the output
 * record it was given. Cadenceur.OnNewHour clears the hourly accumulators. Derived classes then
 * run one or more services during the hour and call Calcul_Final_Donnees_Sortie to add each run
 * into those accumulators. Cadenceur.OnEndHour then triggers Injecte_Data_Sortie, which turns the
 * accumulators into per-hour entries indexed by the simulated hour and sums the output fields that
 * derived runs filled directly, such as supplied heat per service and consumption per energy.
 */
using System;

namespace RE2020.Core.Engine
{
    internal abstract class COMETH_Generateur : COMETH_Objet, IMoteur_Generateur, IMoteurProductionElectricite
    {
        // Variables
        protected RT_Types_Fonctionnements_Generateur m_Id_Fou_Gen_Bas_App;
        protected E_Id_Fluide m_Id_Fl_Aval;
        protected int m_Idraccord_Gnr;
        protected string m_Name_Generateur;
        protected int m_Id_relance;
        protected int m_IdEcs_Seul;
        protected int m_IdGnr_ecs_saisonnier;
        protected int m_Id_Refroidi;
        // Extra inputs handed to a cooling generator before it runs (IMoteur_Service_Refroidissement).
        public System.Collections.Generic.List<double> parameters { get; set; }
        /// <summary>
        /// Energy supplied by the latest run; m_Q_rest below holds the part of that run's demand
        /// left unmet.
        /// </summary>
        protected double m_Q_fou;
        protected double m_Q_rest;
        protected double m_Phi_vc;
        protected double m_Rat_Fonct_ECS;
        public double m_Eta_eff = 0;
        /// <summary>
        /// Hourly total of m_Qprelec, summed over each run by Calcul_Final_Donnees_Sortie; the
        /// Qprelec property exposes this total, not the per-run value.
        /// </summary>
        private double m_Qprelec_Gen;
        protected double m_Qprelec;
        /// <summary>
        /// Exposed as Waux_Pro and written to O_Waux_Pro at the end of the hour; reset each new
        /// hour.
        /// </summary>
        protected double gk;
        protected double m_Pmax;
        protected double m_Q_cons;
        protected double m_Waux;
        protected double m_Taux_Charge;
        protected double m_Phi_Rejet;
        /// <summary>
        /// Hourly sum of m_Phi_vc across runs, written to O_Phi_Vc_Gen.
        /// </summary>
        protected double m_Phi_Vc_Gen;
        protected double m_Qconsact;
        protected double m_Pthrecact;
        /// <summary>
        /// Hourly sum of the demands passed to the runs, written to O_Qreq.
        /// </summary>
        protected double m_Preqsyst;
        protected double m_Paux;
        /// <summary>
        /// Output record whose arrays are indexed by the simulated hour.
        /// </summary>
        internal COMETH_Data_Sortie_Generateur m_Data_Sortie_Generateur;
        internal int Pos_Gen { get; set; }
        public int Id_Parent_Production_Stockage { get; set; }
        public double theta_max { get; set; }
        /// <summary>
        /// Ambient temperature defaults to 20 until Theta_amb is set.
        /// </summary>
        protected double m_Theta_amb = 20;

        protected COMETH_Generateur() { }

        protected COMETH_Generateur(COMETH_Data_Generateur aCOMETHGenerateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aIdraccord_Gnr)
        {
            // The reset handler clears the accumulators that Calcul_Final_Donnees_Sortie adds to,
            // so each hour starts from zero for this instance.
            Cadenceur.OnNewHour += new EventHandler(COMETH_Generateur_OnNewHour);

            this.Pos_Gen = aPos_Gen;
            // L'identifiant ET le raccordement du GENERATEUR permettent de connaitre la reference du fluide aval
            this.m_Idraccord_Gnr = aIdraccord_Gnr;
            // Copy sets Id_En_Gen, which is copied into the output record a few lines below, so it
            // has to run first.
            Copy(aCOMETHGenerateur);

            // The end-hour handler reads m_Data_Sortie_Generateur, which is assigned just below.
            Cadenceur.OnEndHour += new EventHandler(Injecte_Data_Sortie);

            this.m_Data_Sortie_Generateur = aData_Sortie_Generateur;
            this.m_Data_Sortie_Generateur.O_Id_En_Gen = Id_En_Gen;
            this.m_Data_Sortie_Generateur.Id_Fou_Gen = aCOMETHGenerateur.Id_Fou_Gen;
            if (this is IMoteur_Boucle_Solaire) m_Data_Sortie_Generateur.IsBoucleSolaire = true;
            else m_Data_Sortie_Generateur.IsBoucleSolaire = false;

            // Combustion engines also carry cogeneration details; the casts require the
            // configuration record to be a COMETH_Data_Generateur_Combustion whenever the engine
            // is a combustion one.
            if (this is COMETH_Generateur_Combustion)
            {
                m_Data_Sortie_Generateur.Is_Cogeneration = (aCOMETHGenerateur as COMETH_Data_Generateur_Combustion).Is_Cogeneration;
                m_Data_Sortie_Generateur.Pn_th_coge = (((aCOMETHGenerateur as COMETH_Data_Generateur_Combustion).Pn_th_coge));
                m_Data_Sortie_Generateur.Pn_Gen = ((aCOMETHGenerateur as COMETH_Data_Generateur_Combustion).Pn_Gen);
                m_Data_Sortie_Generateur.R_activ_Prelec = (aCOMETHGenerateur as COMETH_Data_Generateur_Combustion).R_activ_Prelec;
                m_Data_Sortie_Generateur.Id_app_inte = (aCOMETHGenerateur as COMETH_Data_Generateur_Combustion).Id_app_inte;
                // Only the six listed gas appliance engines are flagged as gas boilers and get
                // their gas fuel recorded; other combustion engines leave these two output fields
                // untouched.
                if (this is COMETH_Generateur_ChaudiereGaz || this is COMETH_Generateur_ChauffeEauGaz || this is COMETH_Generateur_AccumulateurGaz
                    || this is COMETH_Generateur_RadiateurGaz || this is COMETH_Generateur_TubeRadiantGaz || this is COMETH_Generateur_PanneauRadiantGaz)
                {
                    m_Data_Sortie_Generateur.IsChaudiereGaz = true;
                    m_Data_Sortie_Generateur.Combustible_Gaz = (aCOMETHGenerateur as COMETH_Data_Generateur_Combustion).Combustible_Gaz;

                }
            }
        }
        /// <summary>
        /// Must be assigned before a derived run reads it; COMETH_Generateur_Electrique reads
        /// Data.Rdim on every run.
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get; set; }
        public virtual double Theta_amb { get => m_Theta_amb; set => m_Theta_amb = value; }
        public virtual int IdEcs_Seul { get => m_IdEcs_Seul; set => m_IdEcs_Seul = value; }
        public virtual int IdGnr_ecs_saisonnier { get; set; }
        public virtual int Id_Refroidi { get => m_Id_Refroidi; set => m_Id_Refroidi = value; }
        public virtual RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
        public double Q_fou { get => m_Q_fou; set => m_Q_fou = value; }
        public virtual double Qrest { get => m_Q_rest; }
        public virtual double Phi_vc { get => m_Phi_vc; }
        public virtual double R_fonctecs { get => m_Rat_Fonct_ECS; }
        /// <summary>
        /// Returns the hourly total m_Qprelec_Gen rather than the last run's m_Qprelec.
        /// </summary>
        public virtual double Qprelec { get => m_Qprelec_Gen; }
        public virtual double Waux_Pro { get => gk; }
        public virtual double Pmax { get => m_Pmax; }
        public virtual double Q_cons { get => m_Q_cons; }
        public virtual double Taux_Charge { get => m_Taux_Charge; }
        public E_Id_En_Gen Id_En_Gen { get; set; }
        public string ProdElecName { get; set; }
        public double Paux => m_Paux;
        public double ProdElecEcs { get; set; }
        public double ProdElecCh { get; set; }
        public double ProdElecFr { get; set; }
        public double Phi_Vc_Gen => m_Phi_Vc_Gen;
        /// <summary>
        /// Pmax is taken from the nominal power Pn_Gen, so load rates computed against m_Pmax are
        /// relative to that rating.
        /// </summary>
        private void Copy(COMETH_Data_Generateur aCOMETHGenerateur)
        {
            this.gh = aCOMETHGenerateur.Index;
            this.m_Name_Generateur = aCOMETHGenerateur.Name;
            this.Id_Fou_Gen = aCOMETHGenerateur.Id_Fou_Gen;
            this.m_Pmax = aCOMETHGenerateur.Pn_Gen;
            this.Id_En_Gen = aCOMETHGenerateur.Id_En_Gen;
        }
        /// <summary>
        /// Adds one run's results into the hour's totals. A generator may run several times in an
        /// hour, for example once for heating and once for hot water, so these use += and rely on
        /// the new-hour reset. Example: runs requesting 2 and 3 leave m_Preqsyst at 5.
        /// </summary>
        protected virtual void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            this.m_Phi_Vc_Gen += this.m_Phi_vc;
            this.m_Preqsyst += aQreq;
            this.m_Qprelec_Gen += this.m_Qprelec;
        }

        /// <summary>
        /// Clears per-run values at the start of a run and leaves the hourly accumulators alone, so
        /// the m_Phi_Rejet written at the end of the hour is the last run's value.
        /// </summary>
        public virtual void Init_Variables()
        {
            m_Q_cons = 0;
            m_Phi_vc = 0;
            m_Phi_Rejet = 0;
        }

        /// <summary>
        /// Zeroes the hourly accumulators and per-run results so values from one hour never carry
        /// into the next; m_Q_cons, m_Phi_vc and m_Phi_Rejet are cleared by Init_Variables instead.
        /// </summary>
        protected virtual void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
        {
            m_Q_fou = 0;
            m_Q_rest = 0;
            m_Qprelec = 0;
            m_Rat_Fonct_ECS = 0;
            gk = 0;
            m_Eta_eff = 0;
            m_Qprelec_Gen = 0;
            m_Qconsact = 0;
            m_Waux = 0;
            m_Taux_Charge = 0;
            m_Phi_Vc_Gen = 0;
            m_Preqsyst = 0;
        }
        protected virtual void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // Current simulated hour, used as the index into the output arrays.
            int iH = Cadenceur.T_Simul.Valeur;

            // Injection des donnees des sorties d'un générateur :
            // ----------------------------------------------------------------------------------
            m_Data_Sortie_Generateur.O_Waux_Pro[iH] = Waux_Pro;
            m_Data_Sortie_Generateur.O_Qprelec[iH] = Qprelec;
            m_Data_Sortie_Generateur.O_Taux_Charge[iH] = Taux_Charge;
            // The thermodynamic flag is only ever set to true here and is never cleared.
            if (this is IMoteur_Generateur_Thermodynamique || this is COMETH_Generateur_Thermodynamique_Reversible)

                m_Data_Sortie_Generateur.O_IsGen_Thermo = true;


            // Heating load rate is the whole Taux_Charge for heating-only generators, and for
            // heating-and-cooling ones when Id_Refroidi is 0 (heating mode). Reading Id_Refroidi
            // requires such a generator to implement IMoteur_Service_Refroidissement.
            if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage ||
                (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
                && (this as IMoteur_Service_Refroidissement).Id_Refroidi == 0))
            {
                m_Data_Sortie_Generateur.O_Taux_Charge_Ch[iH] = Taux_Charge;
            }
            else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            {
                // Heating share of a shared heating and hot-water generator: the hot-water ratio
                // is removed and the rest is rescaled to the time left. Example: Taux_Charge 0.8
                // and m_Rat_Fonct_ECS 0.5 give (0.8 - 0.5) / (1 - 0.5) = 0.6; a ratio of 1 or more
                // means no heating time and avoids a division by zero.
                if (m_Rat_Fonct_ECS < 1)
                    m_Data_Sortie_Generateur.O_Taux_Charge_Ch[iH] = (Taux_Charge - m_Rat_Fonct_ECS) / (1 - m_Rat_Fonct_ECS);
                else
                    m_Data_Sortie_Generateur.O_Taux_Charge_Ch[iH] = 0; // Pas de production Chauffage
            }
            else if ((Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
                && (this as IMoteur_Service_Refroidissement).Id_Refroidi == 1))
            {
                m_Data_Sortie_Generateur.O_Taux_Charge_Ch[iH] = 0;
            }
            // Cooling load rate mirrors the heating one: Id_Refroidi 1 gives the full rate and 0
            // forces zero; any other Id_Refroidi value leaves both entries unchanged.
            if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement ||
              (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
              && (this as IMoteur_Service_Refroidissement).Id_Refroidi == 1))
            {
                m_Data_Sortie_Generateur.O_Taux_Charge_Fr[iH] = Taux_Charge;
            }
            else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
                && (this as IMoteur_Service_Refroidissement).Id_Refroidi == 0)
            {
                m_Data_Sortie_Generateur.O_Taux_Charge_Fr[iH] = 0;
            }

            // Hot-water rate is the full load rate for hot-water-only generators and the hot-water
            // operating ratio for shared heating and hot water.
            if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
            {
                m_Data_Sortie_Generateur.O_Taux_Charge_Ecs[iH] = Taux_Charge;
            }
            else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            {
                m_Data_Sortie_Generateur.O_Taux_Charge_Ecs[iH] = m_Rat_Fonct_ECS;
            }

            m_Data_Sortie_Generateur.O_Qreq[iH] = m_Preqsyst;
            m_Data_Sortie_Generateur.ProdElecName = ProdElecName;
            m_Data_Sortie_Generateur.ProdElecCh[iH] = ProdElecCh;
            m_Data_Sortie_Generateur.ProdElecEcs[iH] = ProdElecEcs;
            m_Data_Sortie_Generateur.ProdElecFr[iH] = ProdElecFr;
            // Assemblage des CS pour le chauffage de l'ECS
            if (this is COMETH_Assemblage_Ballon)
            {
                // For a storage-tank assembly, the maximum temperature is taken from the generic
                // assembly. Any positive carried-over hot-water demand adds one report to each
                // output record in its collection.
                COMETH_Assemblage_Ballon_Generique ass_cmt = (this as COMETH_Assemblage_Ballon).Assemblage_Ballon_Generique;
                theta_max = ass_cmt.m_theta_max;
                theta_max = ass_cmt.m_theta_max;

                if (ass_cmt.Qw_report > 0)
                {
                    foreach (COMETH_Data_Sortie_Generateur Data_Sortie in ass_cmt.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                        Data_Sortie.NbReports_ECS++;
                }
            }

            m_Data_Sortie_Generateur.O_Phi_Vc_Gen[iH] = m_Phi_Vc_Gen;
            // Total supplied is rebuilt from the per-service sums that the derived Run methods
            // added during the hour.
            m_Data_Sortie_Generateur.O_Qfou[iH] = m_Data_Sortie_Generateur.O_Q_fou_Ch[iH] + m_Data_Sortie_Generateur.O_Q_fou_Fr[iH] + m_Data_Sortie_Generateur.O_Q_fou_Ecs[iH];
            // Consumption is reset, then summed over just the services this engine implements,
            // each read for its own energy carrier Id_En_Gen.
            m_Data_Sortie_Generateur.O_Qcons[iH] = 0;
            if (this is IMoteur_Service_Chauffage)
            {
                m_Data_Sortie_Generateur.O_Qcons[iH] += m_Data_Sortie_Generateur.O_Q_Cef[iH][E_Fonction_Generateur.Chauffage, Id_En_Gen];
            }
            if (this is IMoteur_Service_Refroidissement)
            {
                m_Data_Sortie_Generateur.O_Qcons[iH] += m_Data_Sortie_Generateur.O_Q_Cef[iH][E_Fonction_Generateur.Refroidissement, Id_En_Gen];
            }
            if (this is IMoteur_Service_ECS)
            {
                m_Data_Sortie_Generateur.O_Qcons[iH] += m_Data_Sortie_Generateur.O_Q_Cef[iH][E_Fonction_Generateur.ECS, Id_En_Gen];
            }
            m_Data_Sortie_Generateur.O_Waux[iH] = m_Waux;
            m_Data_Sortie_Generateur.O_Phi_Rejet[iH] = m_Phi_Rejet;

            // For thermodynamic generators, the ambient-side auxiliaries come from the
            // sub-generators, and O_Waux is then overwritten with production plus ambient
            // auxiliaries, replacing the m_Waux written above. The reversible case is tested
            // first, so an engine matching several of these interfaces takes that branch.
            if (this is IMoteur_Generateur_Thermodynamique)
            {
                if (this is IMoteur_Generateur_Thermodynamique_Reversible)
                {
                    m_Data_Sortie_Generateur.O_Waux_Am[iH] = ((this as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Chauffage.Waux_Am) + ((this as IMoteur_Generateur_Thermodynamique_Reversible).Generateur_Thermo_Refroidissement.Waux_Am);
                }
                else if (this is IMoteur_Generateur_Thermodynamique_Double_service)
                {
                    m_Data_Sortie_Generateur.O_Waux_Am[iH] = ((this as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_ECS.Waux_Am) + ((this as IMoteur_Generateur_Thermodynamique_Double_service).Generateur_Thermo_Chauffage.Waux_Am);
                }
                else if (this is IMoteur_Generateur_Thermodynamique_Triple_service)
                {
                    m_Data_Sortie_Generateur.O_Waux_Am[iH] = ((this as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_ECS.Waux_Am) + ((this as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Chauffage.Waux_Am) + ((this as IMoteur_Generateur_Thermodynamique_Triple_service).Generateur_Thermo_Refroidissement.Waux_Am);
                }

                m_Data_Sortie_Generateur.O_Waux[iH] = m_Data_Sortie_Generateur.O_Waux_Pro[iH] + m_Data_Sortie_Generateur.O_Waux_Am[iH];
            }

        }
    }
}
