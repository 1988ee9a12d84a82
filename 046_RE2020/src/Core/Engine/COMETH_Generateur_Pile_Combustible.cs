/*
 * Models a gas-fired unit that delivers heat for hot water (ECS) and space heating while also
 * producing electricity, one simulated hour at a time. Run_Ecs and Run_Ch each compute one
 * service's figures into the m_..._service fields, add them to the hourly totals and post
 * consumption and delivered heat to m_Data_Sortie_Generateur for the current T_Simul. Run_Ch reads
 * the hot-water demand stored by Run_Ecs, so within an hour Run_Ecs is expected to run first. The
 * on/off flag, the idle-hour count, the standby flag and the two start-up counters carry across
 * hours, so a restart after standby goes through fixed-consumption start-up phases before
 * load-dependent operation. Init_OnNewHour clears the hourly totals and lets the start-up counter
 * advance again.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Pile_Combustible : COMETH_Generateur, IMoteur_Service_ECS, IMoteur_Service_Chauffage
    {
        #region Fields
        /// <summary>
        /// Nominal heating and hot-water capacities; Copy fills both from the same P_th_nom value.
        /// </summary>
        private double m_Pn_Gen_Ch;
        private double m_Pn_Gen_Ecs;
        #endregion
        #region
        public double Rat_Fonct_ECS
        {
            get; private set;
        }
        /// <summary>
        /// Switching on clears the idle count and the standby flag, and starts a start-up sequence
        /// if the unit was off and in standby. Switching off from on resets the idle count and both
        /// start-up counters, and any switch-off cancels start-up. Example: after enough idle hours
        /// to reach standby, a new demand sets Etat to true, which sets mDemarrage, and that same
        /// call then runs phase 1.
        /// </summary>
        public bool Etat
        {
            get
            {
                return _Etat;
            }
            private set
            {
                if (value == true)
                {
                    if (_Etat == false && _MiseEnVeille == true)
                    {
                        mDemarrage = true;
                    }
                    _MiseEnVeille = false;
                    _T_arret = 0;

                }
                else
                {
                    if (_Etat == true)
                    {
                        _T_arret = 0;
                        m_t_dem_cur_1 = 0;
                        m_t_dem_cur_2 = 0;
                    }
                    mDemarrage = false;
                }
                _Etat = value;
            }
        }

        public double Pn_Gen_Ecs
        { get { return m_Pn_Gen_Ecs; } }
        public double Pn_Gen_Ch
        { get { return m_Pn_Gen_Ch; } }

        public RT_Consommations_Energies Q_Cef_Ch
        {
            get;
            private set;
        }
        public RT_Consommations_Energies Q_Cef_Ecs
        {
            get; private set;
        }

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS
        { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        #endregion

        /// <summary>
        /// Per-call values for the service being computed (hot water or heating);
        /// Remplissage_Sorties adds them into the hourly totals, and each Run_Ecs or Run_Ch
        /// overwrites them.
        /// </summary>
        internal double m_Q_th_service;
        public double m_Tnom;
        internal double R_th;
        internal double R_elec;
        internal double R_global;
        public E_Position_Gen m_Id_Pos_Gen;
        public double m_p_Qpg;
        private double m_Qfou_service;
        private double m_Taux_Charge_service;
        private double m_Qprelec_service;
        private double m_Qcons_service;
        private double m_Phi_vc_service;
        private double m_Phi_th_stab_service;
        private double m_Waux_Pro_service;
        private double m_alpha_P_th;
        private double m_alpha_R_th;
        private double m_alpha_R_elec;
        private double m_Pwaux_nom;
        private double m_Pwaux_0;
        private double m_Phi_th_stab_30;
        /// <summary>
        /// Start-up phase lengths in hours with their running counters; the *_dem_1 and *_dem_2
        /// totals are spread evenly over these lengths.
        /// </summary>
        private double m_t_dem_1;
        private double m_t_dem_cur_1;
        private double m_t_dem_2;
        private double m_t_dem_cur_2;
        private double m_Pcons_gaz_dem_1;
        private double m_Welec_dem_1;
        private double m_P_th_dem_1;
        private double m_Pcons_gaz_dem_2;
        private double m_Welec_dem_2;
        private double m_P_th_dem_2;
        private double m_Pprelec_dem_2;
        private double m_P_th_nom;
        private double m_R_th_nom;
        private double m_R_elec_nom;
        /// <summary>
        /// PCS interieur gaz
        /// </summary>
        internal double PCSI = 1.11;
        /// <summary>
        /// These per-hour dictionaries are rebuilt on every call, so each holds only the entry for
        /// the current T_Simul.
        /// </summary>
        private Dictionary<int, double> m_Qcons_gaz_prelec;
        private Dictionary<int, int> m_demarrage;
        private Dictionary<int, int> m_veille;
        private Dictionary<int, int> m_Etat;
        private Dictionary<int, double> m_Qcons_ecs;
        private Dictionary<int, double> m_Qcons_ch;
        private Dictionary<int, int> m_aut_ecs;
        private Dictionary<int, int> m_aut_ch;
        private Dictionary<int, double> O_Waux;

        /// <summary>
        /// Sets the energy carrier to gas, then copies the parameters and creates the two
        /// consumption records that the run methods fill.
        /// </summary>
        public COMETH_Generateur_Pile_Combustible(COMETH_Data_Generateur_Pile_Combustible aGenerateur_Pile_Combustible,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr) :
            base(aGenerateur_Pile_Combustible, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr)
        {
            Id_En_Gen = E_Id_En_Gen.Gaz;
            Copy(aGenerateur_Pile_Combustible);
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        public NORBEMEX_Data_Generateur Data { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Tsimul { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> IMOIS { get; set; }
        public double Theta_amb { get; set; }
        public int IdEcs_Seul { get; set; }

        /// <summary>
        /// Counts consecutive idle hours; standby is reached once it reaches _t_arret_seuil.
        /// </summary>
        private int _T_arret = 0;
        private double _t_arret_seuil = 0;
        /// <summary>
        /// Hot-water demand of the latest Run_Ecs; Init_OnNewHour does not reset it, and Run_Ch
        /// reads it.
        /// </summary>
        private double _Qreq_ECS;
        private double _Qreq_Ch;
        private bool mIsFirstHour;
        private bool _MiseEnVeille = false;
        private bool _Etat = false;
        public double Q_fou { get; private set; }
        public double Qrest { get; private set; }
        public double Phi_vc { get; private set; }
        public double Qprelec { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }
        public double Eta_eff { get; private set; }
        public double Eta_el { get; private set; }
        public double R_fonctecs => Rat_Fonct_ECS;

        public int IdGnr_ecs_saisonnier { get; set; }
        private bool mDemarrage = false;
        /// <summary>
        /// Set once ParamDemarrage has advanced the start-up counters this hour; Init_OnNewHour
        /// clears it, so both services of one hour share a single start-up step.
        /// </summary>
        private bool mIsDemarrageParam = false;
        private bool m_is_phase1;
        private bool m_is_phase2;
        /// <summary>
        /// The start-up counters begin from the data's current values rather than from zero.
        /// </summary>
        private void Copy(COMETH_Data_Generateur_Pile_Combustible aGenerateur_Pile_Combustible)
        {
            m_Pn_Gen_Ch = aGenerateur_Pile_Combustible.P_th_nom;
            m_Pn_Gen_Ecs = aGenerateur_Pile_Combustible.P_th_nom;
            _t_arret_seuil = aGenerateur_Pile_Combustible._t_arret_seuil;
            m_t_dem_1 = aGenerateur_Pile_Combustible.t_dem_1;
            m_t_dem_cur_1 = aGenerateur_Pile_Combustible.t_dem_cur_1;
            m_t_dem_2 = aGenerateur_Pile_Combustible.t_dem_2;
            m_t_dem_cur_2 = aGenerateur_Pile_Combustible.t_dem_cur_2;
            m_Pcons_gaz_dem_1 = aGenerateur_Pile_Combustible.Pcons_gaz_dem_1;
            m_Welec_dem_1 = aGenerateur_Pile_Combustible.Welec_dem_1;
            m_P_th_dem_1 = aGenerateur_Pile_Combustible.P_th_dem_1;
            m_Pcons_gaz_dem_2 = aGenerateur_Pile_Combustible.Pcons_gaz_dem_2;
            m_Welec_dem_2 = aGenerateur_Pile_Combustible.Welec_dem_2;
            m_P_th_dem_2 = aGenerateur_Pile_Combustible.P_th_dem_2;
            m_Pprelec_dem_2 = aGenerateur_Pile_Combustible.Pprelec_dem_2;
            m_Tnom = aGenerateur_Pile_Combustible.Tnom;
            m_alpha_P_th = aGenerateur_Pile_Combustible.alpha_P_th;
            m_alpha_R_th = aGenerateur_Pile_Combustible.alpha_R_th;
            m_alpha_R_elec = aGenerateur_Pile_Combustible.alpha_R_elec;
            m_P_th_nom = aGenerateur_Pile_Combustible.P_th_nom;
            m_R_th_nom = aGenerateur_Pile_Combustible.R_th_nom;
            m_R_elec_nom = aGenerateur_Pile_Combustible.R_elec_nom;
            m_Phi_th_stab_30 = aGenerateur_Pile_Combustible.Phi_th_stab_30;
            m_Pwaux_nom = aGenerateur_Pile_Combustible.Pwaux_nom;
            m_Pwaux_0 = aGenerateur_Pile_Combustible.Pwaux_0;
            m_Id_Pos_Gen = aGenerateur_Pile_Combustible.Id_Pos_Gen;
            m_p_Qpg = aGenerateur_Pile_Combustible.p_Qpg;
            Id_Saisonnier_ECS = aGenerateur_Pile_Combustible.Id_Saisonnier_ECS;       
        }

        /// <summary>
        /// Resets every hourly total and per-service value and re-arms the start-up step; the
        /// on/off, idle, standby and start-up state is kept across hours.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            mIsDemarrageParam = false;
            Q_fou = 0;
            Q_cons = 0;
            Qrest = 0;
            Waux_Pro = 0;
            Phi_vc = 0;
            Eta_eff = 0;
            Qprelec = 0;
            Taux_Charge = 0;
            Rat_Fonct_ECS = 0;
            m_Q_th_service = 0;
            m_Qfou_service = 0;
            m_Qcons_service = 0;
            m_Qprelec_service = 0;
            m_Phi_vc_service = 0;
            m_Waux_Pro_service = 0;
            m_Taux_Charge_service = 0;
            R_th = 0;
            R_elec = 0;
            R_global = 0;
        }
        /// <summary>
        /// Called at the end of the hour's last service run: when neither hot water nor heating
        /// asked for heat, it switches off and counts an idle hour. Example with _t_arret_seuil =
        /// 3: in the first idle hour after running, Etat resets the count to 0 and it is then
        /// raised to 1; the third consecutive idle hour reaches 3 and sets standby, so the next
        /// demand triggers start-up. Any demand leaves Etat unchanged here.
        /// </summary>
        private void Gestion_Demarrage_Arret(double aQecs, double aQch)
        {
            if (mIsFirstHour)
            {
                Etat = true;
                mDemarrage = true;
                mIsFirstHour = false;
            }
            else
            {
                if (aQch <= 0.0 && aQecs <= 0.0)
                {
                    Etat = false;
                    _T_arret++;
                    if (_T_arret >= _t_arret_seuil)
                    {
                        _MiseEnVeille = true;
                    }
                }
            }
            m_demarrage = new Dictionary<int, int>();
            m_veille = new Dictionary<int, int>();
            m_Etat = new Dictionary<int, int>();
            int t = Cadenceur.T_Simul.Valeur;
            m_demarrage[t] = Convert.ToInt32(mDemarrage);
            m_veille[t] = Convert.ToInt32(_MiseEnVeille);
            m_Etat[t] = Convert.ToInt32(Etat);
        }
        /// <summary>
        /// Advances start-up by at most one hour per hour. Phase 1 lasts until m_t_dem_cur_1
        /// reaches m_t_dem_1, then phase 2 runs until m_t_dem_cur_2 reaches m_t_dem_2, and the hour
        /// after that ends start-up and resets both counters. Example with t_dem_1 = 2 and t_dem_2
        /// = 1: hours 1 and 2 are phase 1, hour 3 is phase 2, and in hour 4 start-up ends, so that
        /// hour runs in normal operation.
        /// </summary>
        private void ParamDemarrage()
        {
            if (mIsDemarrageParam == false)
            {
                if (m_t_dem_cur_1 < m_t_dem_1)
                {
                    m_t_dem_cur_1 += 1;
                    m_is_phase1 = true;
                }
                else
                {
                    m_is_phase1 = false;
                    if (m_t_dem_cur_2 < m_t_dem_2)
                    {
                        m_t_dem_cur_2 += 1;
                        m_is_phase2 = true;
                    }
                    else
                    {
                        m_is_phase2 = false;
                        mDemarrage = false;
                        m_t_dem_cur_1 = 0;
                        m_t_dem_cur_2 = 0;
                    }
                }
                mIsDemarrageParam = true;
            }
        }
        /// <summary>
        /// Linear correction of a nominal value for the downstream temperature, with alpha as a
        /// percent change per degree. Example: Yref 40, alpha -0.5, Taval 55, Tref 45 gives 40 × (1
        /// − 0.05) = 38.
        /// </summary>
        private double Loi_Variation_Taval(double alpha, double Yref, double Taval, double Tref)
        {
            return Yref * (1 + (alpha / 100.0) * (Taval - Tref));
        }
        /// <summary>
        /// Inverse of Loi_Variation_Taval: the percent-per-degree slope through two points.
        /// </summary>
        private double CalculAlpha(double Y, double Yref, double T, double Tref)
        {
            return ((1.0 / Yref) * ((Y - Yref) / (T - Tref) * 100.0));
        }
        /// <summary>
        /// Computes one service's operating figures. Any demand switches the unit on, which may
        /// begin start-up. During start-up the phase totals are spread per hour; otherwise output
        /// follows the available capacity and the downstream temperature. aId_Compt_Pertes, which
        /// is 1 for heating and IdEcs_Seul for hot water, decides whether the unused standby loss
        /// is counted.
        /// </summary>
        private void Performance_En_Fonctionnement(double aQreq, double aTheta_aval, double aRat_puiDispo, int aId_Compt_Pertes = 1)
        {
            Etat = true;

            if (mDemarrage == true)
            {
                ParamDemarrage();
            }
            // Checked again because ParamDemarrage may just have ended start-up, in which case
            // this hour already uses normal operation.
            if (mDemarrage == true)
            {
                if (m_is_phase1 == true)
                {
                    // Phase 1 spreads gas, auxiliary electricity and heat evenly over its hours
                    // and produces no electricity.
                    m_Qcons_service = m_Pcons_gaz_dem_1 / m_t_dem_1;
                    m_Waux_Pro_service = m_Welec_dem_1 / m_t_dem_1;
                    m_Q_th_service = m_P_th_dem_1 / m_t_dem_1;
                    m_Qprelec_service = 0;
                    m_Qfou_service = Math.Min(m_Q_th_service, aQreq);
                }
                else
                {
                    if (m_is_phase2 == true)
                    {
                        // Phase 2 also spreads the electricity produced, and it derives thermal
                        // and electrical efficiencies from this hour's values.
                        m_Qcons_service = m_Pcons_gaz_dem_2 / m_t_dem_2;
                        m_Waux_Pro_service = m_Welec_dem_2 / m_t_dem_2;
                        m_Q_th_service = m_P_th_dem_2 / m_t_dem_2;
                        m_Qprelec_service = m_Pprelec_dem_2 / m_t_dem_2;
                        m_Qfou_service = Math.Min(m_Q_th_service, aQreq);
                        R_th = m_Qfou_service / m_Qcons_service;
                        R_elec = m_Qprelec_service / m_Qcons_service;
                    }
                }
            }
            else
            {
                // Available heat is the nominal output corrected for downstream temperature,
                // scaled by aRat_puiDispo and multiplied by 1000. Example: a corrected value of
                // 0.95 with a ratio of 1 gives 950.
                m_Q_th_service = aRat_puiDispo * 1000.0 * Loi_Variation_Taval(m_alpha_P_th, m_P_th_nom, aTheta_aval, m_Tnom);
                m_Qfou_service = Math.Min(m_Q_th_service, aQreq);
                if (m_Q_th_service > 0)
                {
                    m_Taux_Charge_service = m_Qfou_service / m_Q_th_service;
                }
                else
                {
                    m_Taux_Charge_service = 0;
                }
                // Efficiencies are given in percent and are turned into fractions here.
                R_th = Loi_Variation_Taval(m_alpha_R_th, m_R_th_nom, aTheta_aval, m_Tnom) / 100.0;
                R_elec = Loi_Variation_Taval(m_alpha_R_elec, m_R_elec_nom, aTheta_aval, m_Tnom) / 100.0;
                R_global = R_th + R_elec;
                // Standby loss grows with the downstream-to-ambient gap to the power 1.25 and
                // equals m_Phi_th_stab_30 at a 30-degree gap.
                m_Phi_th_stab_service = m_Phi_th_stab_30 * Math.Pow((aTheta_aval - Theta_amb) / 30.0, 1.25);
                // The gas needed covers the delivered heat plus the unused share of standby loss,
                // divided by the thermal efficiency, and the electricity produced follows from
                // that gas. Example: Qfou 500, load 0.5, standby loss 100, R_th 0.5 and R_elec 0.3
                // give Qcons = (500 + 50) / 0.5 = 1100 and Qprelec = 330.
                m_Qcons_service = (m_Qfou_service + aId_Compt_Pertes * (1 - m_Taux_Charge_service) * m_Phi_th_stab_service) / R_th;
                m_Qprelec_service = m_Qcons_service * R_elec;
            }
            // The gas energy left after heat and electricity (270 in the example), never negative.
            // The generator position, cast to its integer value, multiplies the recoverable part,
            // so position 0 recovers nothing.
            double Qpertes = Math.Max(0.0, m_Qcons_service - m_Qfou_service - m_Qprelec_service);
            m_Phi_vc_service = ((int)(m_Id_Pos_Gen) * (m_p_Qpg * Qpertes + aId_Compt_Pertes * (1 - m_Taux_Charge_service) * m_Phi_th_stab_service));
        }
        /// <summary>
        /// With no demand, output and consumption are cleared but auxiliary energy is left alone,
        /// because the run methods set it next.
        /// </summary>
        private void Pas_De_Fonctionnement()
        {
            m_Q_th_service = 0;
            m_Qfou_service = 0;
            m_Taux_Charge_service = 0;
            R_th = 0;
            R_elec = 0;
            R_global = 0;
            m_Qcons_service = 0;
            m_Qprelec_service = 0;
        }
        /// <summary>
        /// ===ADSI=== 10.6.3   Performance en phase de refroidissement
        /// il y a mise a jour de Qcons
        /// </summary>
        private void Performance_Phase_Refroidissement()
        {
            Etat = false;

            //La consommation energetique est nulle pendant la phase de refroidissement
            m_Qcons_service = 0.0;
        }

        /// <summary>
        /// Totals add up each service's values. Load rates combine as 1 − (1 − a)(1 − b), so 0.4
        /// for hot water followed by 0.5 for heating gives 0.7.
        /// </summary>
        private void Remplissage_Sorties()
        {
            Q_fou += m_Qfou_service;
            Q_cons += m_Qcons_service;
            Qprelec += m_Qprelec_service;
            Phi_vc += m_Phi_vc_service;
            Waux_Pro += m_Waux_Pro_service;
            Taux_Charge += (1 - Taux_Charge) * m_Taux_Charge_service;
        }
        /// <summary>
        /// Hour efficiencies come from the summed totals and are left unchanged when nothing was
        /// consumed. The gas attributed to electricity is Qprelec / (Eta_eff + Eta_el): with 1100
        /// consumed, 500 heat and 330 electricity, that is 330 / 0.7545 ≈ 437.
        /// </summary>
        private void Termine_Pas_de_Temps()
        {
            if (Q_cons > 0)
            {
                Eta_eff = Q_fou / Q_cons;
                Eta_el = Qprelec / Q_cons;
            }
            m_Qcons_gaz_prelec = new Dictionary<int, double>();
            O_Waux = new Dictionary<int, double>();
            int t = Cadenceur.T_Simul.Valeur;
            if (Eta_eff + Eta_el > 0)
            {
                m_Qcons_gaz_prelec[t] = Qprelec / (Eta_eff + Eta_el);
            }
            O_Waux[t] = Waux_Pro;
        }

        /// <summary>
        /// Hot-water run for the hour; returns the heat delivered. IdEcs_Seul weights standby loss
        /// and zero-load auxiliaries, and when it is 1 this call also does the start/stop update
        /// with zero heating demand; otherwise Run_Ch does that.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            _Qreq_ECS = aQreq;
            if (aQreq > 0.0)
            {
                Performance_En_Fonctionnement(aQreq, aTheta_aval, aRat_puiDispo, IdEcs_Seul);
            }
            else
            {
                Pas_De_Fonctionnement();
            }
            // When running past start-up, auxiliaries interpolate between nominal and zero-load
            // power by load rate; during start-up they keep the phase value. When off, the unit is
            // in the cooling phase with no gas unless it is in standby, and it draws zero-load
            // auxiliaries.
            if (Etat == true)
            {
                if (mDemarrage == false)
                {
                    m_Waux_Pro_service = aRat_puiDispo * (m_Taux_Charge_service * m_Pwaux_nom + IdEcs_Seul * (1 - m_Taux_Charge_service) * m_Pwaux_0);
                }
            }
            else
            {
                if (_MiseEnVeille == false)
                {
                    Performance_Phase_Refroidissement();
                }
                m_Waux_Pro_service = IdEcs_Seul * m_Pwaux_0;
            }
            Remplissage_Sorties();
            // Keeps this call's load rate; when it equals 1, the hour is closed here as well.
            Rat_Fonct_ECS = m_Taux_Charge_service;
            // Gas is assigned and electricity is added to the record that Init_OnNewHour clears.
            Q_Cef_Ecs[Id_En_Gen] = m_Qcons_service;
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] += m_Waux_Pro_service;
            m_Qcons_ecs = new Dictionary<int, double>();
            m_aut_ecs = new Dictionary<int, int>();
            int t = Cadenceur.T_Simul.Valeur;
            m_Qcons_ecs[t] = m_Qcons_service;
            m_aut_ecs[t] = 1;
            m_Data_Sortie_Generateur.O_Q_Cef[t].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[t] += m_Qfou_service;
            if (IdEcs_Seul == 1)
            {
                Gestion_Demarrage_Arret(_Qreq_ECS, 0);
            }
            if (IdEcs_Seul == 1 || R_fonctecs == 1)
            {
                Termine_Pas_de_Temps();
            }
            return m_Qfou_service;
        }
        /// <summary>
        /// ===ADSI=== 10.6.7   Lois des auxiliaires (cas simplifie)
        /// Il y a mise a jour de Waux_Pro
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            if (aQreq > 0.0)
            {
                //10.6.2   Performance en fonctionnement 
                Performance_En_Fonctionnement(aQreq, aTheta_aval, aRat_puiDispo);
            }
            else
            {
                Pas_De_Fonctionnement();
            }

            if (Etat == true)
            {
                if (mDemarrage == false)
                {
                    //10.6.9
                    m_Waux_Pro_service = aRat_puiDispo * (m_Taux_Charge_service * m_Pwaux_nom + (1.0 - m_Taux_Charge_service) * m_Pwaux_0);
                }
            }
            else
            {
                if (_MiseEnVeille == false)
                {
                    //10.6.3 Calcul de A Qcons pendant la phase de refroidissement Qcons=0 
                    Performance_Phase_Refroidissement();
                }
                m_Waux_Pro_service = m_Pwaux_0;
            }
            // While starting up or off, if hot water had demand, the hot-water call already booked
            // this hour's start-up or idle consumption, so heating books none and delivers
            // nothing.
            if (mDemarrage == true || Etat == false)
            {
                if (_Qreq_ECS > 0)
                {
                    m_Waux_Pro_service = 0;
                    m_Qcons_service = 0;
                    m_Q_th_service = 0;
                    m_Qprelec_service = 0;
                    m_Qfou_service = 0;
                }
            }

            Remplissage_Sorties();
            Q_Cef_Ch[Id_En_Gen] = m_Qcons_service;
            Q_Cef_Ch[E_Id_En_Gen.Electricite] += m_Waux_Pro_service;
            m_Qcons_ch = new Dictionary<int, double>();
            m_aut_ch = new Dictionary<int, int>();
            int t = Cadenceur.T_Simul.Valeur;
            m_Qcons_ch[t] = m_Qcons_service;
            m_aut_ch[t] = 1;
            m_Data_Sortie_Generateur.O_Q_Cef[t].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_fou_Ch[t] += m_Qfou_service;
            // The unit goes idle only when both the stored hot-water demand and this heating
            // demand are zero or less.
            Gestion_Demarrage_Arret(_Qreq_ECS, aQreq);
            Termine_Pas_de_Temps();
            return m_Qfou_service;
        }

    }
}
