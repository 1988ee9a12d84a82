// Brought from 046_RE2020 (Core/Engine/COMETH_Rc.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Linq;
using System.Timers;
using COMETH.Moteur.Bat.Baie;
using COMETH.Moteur.Ecl.Eclairage;

namespace COMETH
{
    /// <summary>
    /// Computes a zone's thermal node temperatures for each step. Conductances and source fluxes
    /// feed a six-row response matrix, and temperatures for any convective and radiative system
    /// power are interpolated from it. The calls must run in this order: constructor,
    /// Load_COMETH_Data, Initialize, then for each step Calcul_Matrice_Thermique followed by
    /// Calcul_Temperatures_Moyennes or Calcul_Temperatures_Finales. Calcul_Temperatures_Finales
    /// also advances the slower mass layers and carries the end states into the next step.
    /// </summary>
    public class COMETH_Rc : COMETH_Objet
    {
        #region Declarations des variables
        private double m_Fs3;
        private double m_Fs2;
        private double m_Fs1;
        private double m_Einat;
        private double m_Flux_m;
        private double m_Flux_s;
        private double m_Flux_i;
        private double m_Temp_em;
        private double m_Temp_es;
        private double m_Temp_eieq;
        private double m_U1;
        private double m_U2;
        private double m_U3;
        private double m_Temp_mq_moy_h;
        private double m_Temp_ms_moy_h;
        private double m_Temp_ma_moy_h;
        /// <summary>
        /// Sliding window of the last 24 end-of-step mass temperatures. During the first 24 steps
        /// it is indexed directly by the step counter, and after that it is shifted left; its mean
        /// drives the seasonal mass layer.
        /// </summary>
        private double[] m_Temp_mq_24h;
        /// <summary>
        /// Same kind of window over Nbj_seq*24 steps, and its mean drives the annual mass layer.
        /// Initialize allocates it with the Nbj_seq known at that time, and only Load_COMETH_Data
        /// sets Nbj_seq, so Load_COMETH_Data must run first.
        /// </summary>
        private double[] m_Temp_mq_Nbj_seq;
        /// <summary>
        /// Running means of the two windows. Each keeps the starting value from Initialize until
        /// its window is first full.
        /// </summary>
        private double m_Temp_mq_moy_24h;
        private double m_Temp_mq_moy_Nbj_seq;
        private double m_Flux_mtot;
        private double m_Flux_Nat;
        public double m_Hg_ei;
        public double m_Hg_is;
        public double m_Hg_es;
        public double m_Hg_ms;
        public double m_Hg_ms_sq;
        public double m_Hg_ms_aq;
        public double m_Rms_q;
        public double m_Rms_s;
        public double m_Rms_a;
        public double m_Rms_sq;
        public double m_Hg_as;
        public double m_Rms_aq;
        public double m_Hg_sq;
        public double m_Hg_em;
        public double m_Ptop;
        /// <summary>
        /// Weight of the surface temperature against the air temperature for Temp_rm. Initialize
        /// sets it and sets Ptop to half of it.
        /// </summary>
        public double m_Ptrm;
        public double m_Agr;
        /// <summary>
        /// Reference system power used to build the response matrix. Load_COMETH_Data sets it to 10
        /// times Agr, so Agr 120 gives 1200; both Calcul_Temperatures_* methods divide by it, so it
        /// must be non-zero.
        /// </summary>
        public double m_Pref;
        /// <summary>
        /// Fast-mass capacity term, Cmq divided by 3.6. In Calcul_Temp_moy_masse it weighs the
        /// previous mass temperature against the node fluxes.
        /// </summary>
        private double m_Delta_Cmq;
        /// <summary>
        /// Share of radiative system power that goes to the fast mass node: Amq over the total loss
        /// area, e.g. 150 over 300 gives 0.5.
        /// </summary>
        private double m_Frm;
        /// <summary>
        /// Share of radiative system power that goes to the surfaces. Calcul_Matrice_Thermique
        /// recomputes it on every call and pushes it into the surface-flux calculator before that
        /// calculator runs.
        /// </summary>
        private double m_Frs;
        private double m_Frsd;
        private double m_Frmd;
        /// <summary>
        /// Capacity of the seasonal layer beyond the fast one (Cms minus Cmq); m_Cmas is likewise
        /// Cma minus Cms.
        /// </summary>
        private double m_Cmsq;
        private double m_Cmas;
        private double m_Ams;
        private double m_Ama;
        /// <summary>
        /// Response matrix of six rows by five columns. Rows 0–1 have no system power, rows 2–3
        /// have Pref as convective power and rows 4–5 have Pref as radiative power. Even rows use
        /// the step-mean mass temperature and odd rows the end-of-step one. The columns hold the
        /// mass temperature used, then surface, air, Temp_rm and operative temperatures.
        /// </summary>
        private double[][] m_Mat_Rc;
        private double m_Psys;
        private double m_Temp_s;
        private double m_Temp_air;
        private double m_Temp_mq;
        private double m_Temp_ms;
        private double m_Temp_ma;
        private double m_Temp_op_fin;
        private double m_Temp_rm;
        private double m_Temp_mq_moy;
        private double m_Temp_s_moy;
        private double m_Temp_air_moy;
        private double m_Temp_rm_moy;
        private double m_Temp_op_moy;
        private double m_Flux_ms;
        private double m_Flux_ma;
        /// <summary>
        /// Starting mass temperatures for the three matrix scenarios. Calcul_Temperatures_Finales
        /// resets all three to the step's final mass temperature.
        /// </summary>
        private double m_Temp_mq_Ini0_0;
        private double m_Temp_mq_Ini10_0;
        private double m_Temp_mq_Ini0_10;
        private double m_Temp_ms_Ini;
        private double m_Temp_ma_Ini;
        /// <summary>
        /// Seasonal and annual layer fluxes from the previous step, added to the fast-mass balance
        /// in Calcul_Temp_moy_masse. They stay zero until the first step that updates the slow
        /// layers.
        /// </summary>
        private double m_Flux_ms_Ini;
        private double m_Flux_ma_Ini;
        /// <summary>
        /// Number of days in the longer mass window, copied from the inertia data in
        /// Load_COMETH_Data.
        /// </summary>
        private int m_Nbj_seq;
        #region COMETH Objetc

        private COMETH_Enveloppe m_COMETH_Enveloppe;
        private COMETH_Inertie m_COMETH_Inertie;
        /// <summary>
        /// Resistance, flux and temperature calculators. Load_COMETH_Data wires each one to the
        /// group, and each is evaluated against the shared envelope.
        /// </summary>
        private COMETH_IResistance m_COMETH_Res;
        private COMETH_IResistance m_COMETH_Rem;
        private COMETH_IResistance m_COMETH_Rei;
        private COMETH_IResistance m_COMETH_Rms_q;
        private COMETH_IResistance m_COMETH_Rms_s;
        private COMETH_IResistance m_COMETH_Rms_a;
        private COMETH_IResistance m_COMETH_Ris;
        private COMETH_IFlux m_COMETH_Flux_m;
        private COMETH_IFlux m_COMETH_Flux_s;
        private COMETH_IFlux m_COMETH_Flux_i;
        private COMETH_ITemperature m_COMETH_Temp_eieq;
        private COMETH_ITemperature m_COMETH_Temp_em;
        private COMETH_ITemperature m_COMETH_Temp_es;
        #endregion

        #endregion

        #region Events

      /*! The event that is raised just after the Ti is calculated */
      /** This event is raised inside the Calcul_Temperatures_Finales() method */
        internal event Broadcast_Ti Broadcast_Ti_Event;
        // Method to Call the raised event
        public void Call_Broadcast_Ti_Event()
        {
            // The null-conditional call means nothing happens when there are no subscribers. It
            // raises the same event that Calcul_Temperatures_Finales raises.
            Broadcast_Ti_Event?.Invoke(this);
        }

        // Event handler
        public delegate void Broadcast_Ti(COMETH_Rc Asender);
        #endregion

        #region Public properties
        /// <summary>
        /// Load_COMETH_Data overwrites this with the group's inertia.
        /// </summary>
        public COMETH_Inertie Inertie { get => m_COMETH_Inertie; set => m_COMETH_Inertie = value; }
        /// <summary>
        /// These casts hold because the constructor and Load_COMETH_Data only ever store these
        /// concrete types in the private fields.
        /// </summary>
        public COMETH_Rei Rei => (COMETH_Rei)m_COMETH_Rei;
        public COMETH_Temp_eieq Temp_eieq => (COMETH_Temp_eieq)m_COMETH_Temp_eieq;
        public COMETH_Rms_q COMETH_Rms_q => (COMETH_Rms_q)m_COMETH_Rms_q;
        /// <summary>
        /// Frm is a double, so setting it after Load_COMETH_Data changes Calcul_Psys_Radm but not
        /// the value already copied into the mass-flux calculator.
        /// </summary>
        public double Frm { get { return m_Frm; } set { m_Frm = value; } }
        public double Frmd { get { return m_Frmd; } set { m_Frmd = value; } }
        public double[] Temp_mq_24h { get => m_Temp_mq_24h; }
        public double[] Temp_mq_Nbj_seq { get => m_Temp_mq_Nbj_seq; }
        public int Nbj_seq { get => m_Nbj_seq; }
        #endregion

        /// <summary>
        /// Creates only the resistances and temperature calculators; the flux calculators and the
        /// envelope come from Load_COMETH_Data.
        /// </summary>
        public COMETH_Rc()
        {
            #region COMETH Objetc
            m_COMETH_Rms_q = new COMETH_Rms_q();
            m_COMETH_Rms_s = new COMETH_Rms_s();
            m_COMETH_Rms_a = new COMETH_Rms_a();

            m_COMETH_Rem = new COMETH_Rem();
            m_COMETH_Ris = new COMETH_Ris();
            m_COMETH_Rei = new COMETH_Rei();
            m_COMETH_Res = new COMETH_Res();
          
            m_COMETH_Temp_eieq = new COMETH_Temp_eieq();
            m_COMETH_Temp_em = new COMETH_Temp_em();
            m_COMETH_Temp_es = new COMETH_Temp_es();
            #endregion

            // Only the 24-step window is allocated here; the longer window depends on Nbj_seq and
            // is allocated in Initialize.
            m_Temp_mq_24h = new double[24];
        }

        ~COMETH_Rc()
        {
            m_COMETH_Rms_q = null;
            m_COMETH_Rms_s = null;
            m_COMETH_Rms_a = null;

            m_COMETH_Rem = null;
            m_COMETH_Ris = null;
            m_COMETH_Rei = null;
            m_COMETH_Res = null;
        
            m_COMETH_Temp_eieq = null;
            m_COMETH_Temp_em = null;
            m_COMETH_Temp_es = null;

            m_Temp_mq_24h = null;

            Clear();
        }

        #region Public properties
        public double Temp_air { get { return m_Temp_air; } set { m_Temp_air = value; } }
        public double Temp_mq => m_Temp_mq;
        public double Temp_ms => m_Temp_ms;
        public double Temp_ma => m_Temp_ma;
        public double Temp_op => m_Temp_op_fin;
        public double Temp_s => m_Temp_s;
        public double Temp_rm => m_Temp_rm;
        public double Temp_air_moy => m_Temp_air_moy;
        public double Temp_mq_moy => m_Temp_mq_moy;
        public double Temp_op_moy => m_Temp_op_moy;
        public double Temp_s_moy => m_Temp_s_moy;
        public double Temp_rm_moy => m_Temp_rm_moy;
        public double[][] Mat_Rc => m_Mat_Rc;
        public double Temp_em => m_Temp_em; // Temperature équivalent mur extérieur en °C
        public double Temp_es => m_Temp_es; // Temperature équivalent sol en °C
        public double TempD_eieq => m_Temp_eieq; // Temperature équivalente de l’eau intérieure en °C
        public double Hg_ei => m_Hg_ei;
        public double Hg_es => m_Hg_es; // coefficient de couplage masse intérieur et sol en W/K
        public double Hg_em => m_Hg_em; // coefficient de couplage masse intérieur et masse extérieur en W/K
        public double Hg_is => m_Hg_is;
        public double Hg_ms => m_Hg_ms; // coefficient de couplage masse intérieur et l’ambiance en W/K
        public double U1 => m_U1; // Somme 1/Rei + 1/Ris
        public double U2 => m_U2; // Somme 1/Rei + 1/Ris + 1/Res
        public double U3 => m_U3; // Somme 1/Rei + 1/Ris + 1/Res + 1/Rms
        /// <summary>
        /// Read from the external-wall temperature calculator, so it reflects the last
        /// Calcul_Matrice_Thermique.
        /// </summary>
        public double Flux_sh => ((COMETH_Temp_em)m_COMETH_Temp_em).Phi_sh;
        public double Fs3 { get { return m_Fs3; } set { m_Fs3 = value; } }
        public double Fs2 { get { return m_Fs2; } set { m_Fs2 = value; } }
        public double Fs1 { get { return m_Fs1; } set { m_Fs1 = value; } }
        public double Flux_m { get { return m_Flux_m; } set { m_Flux_m = value; } }
        public double Flux_s { get { return m_Flux_s; } set { m_Flux_s = value; } }
        public double Flux_i { get { return m_Flux_i; } set { m_Flux_i = value; } }
        public double Einat { get { return m_Einat; } set { m_Einat = value; } }
        internal double Flux_mtot => m_Flux_mtot;
        internal double Flux_Nat => m_Flux_Nat;
        /// <summary>
        /// Bounds for the surface temperature, checked in Calcul_Temperature. Both default to 0, so
        /// they must be set before any matrix calculation, or every non-zero result throws.
        /// </summary>
        internal double TempAirMax { get; set; }
        internal double TempAirMin { get; set; }
        public double Flux_ms => m_Flux_ms;
        public double Flux_ma => m_Flux_ma;

        #endregion

        /// <summary>
        /// C2.2.6.1	Mise en route à l’état initial
        /// </summary>
        /// <param name="aTempInit"></param>
        public void Initialize(double aTempInit)
        {
            // All three scenario start values and the current mass state begin at the same
            // temperature.
            m_Temp_mq_Ini0_0 = aTempInit;
            m_Temp_mq_Ini0_10 = aTempInit;
            m_Temp_mq_Ini10_0 = aTempInit;

            m_Temp_mq = aTempInit;
            m_Temp_mq_moy = aTempInit;

            // Tmq24h --> Tmq_moy_24h
            m_Temp_mq_moy_24h = 19;

            // Tmqs(1.j) : Température de masse à la fin de chacun des jours de la période de Tseq[j-1], pour j de 1 à Ni (fin de la période de chauffage, nombre de jours = durée période de chauffage)

            m_Temp_mq_Nbj_seq = new double[m_Nbj_seq * 24];
            // Tmq_moy_saison --> m_TmqNseq_moy
            m_Temp_mq_moy_Nbj_seq = 19;

            /// Température de masse à la fi de la saison de chauffe
            m_Temp_ms_Ini = aTempInit;

            // The slow layers start at the same temperature with no exchange flux, so the first
            // step's fast-mass balance carries no layer fluxes.
            m_Temp_ma_Ini = aTempInit;
            m_Flux_ms_Ini = 0;
            m_Flux_ma_Ini = 0;

            m_Temp_s = aTempInit;
            m_Temp_air = aTempInit;
            m_Temp_op_fin = aTempInit;
            m_Temp_rm = aTempInit;

            m_Temp_s_moy = aTempInit;
            m_Temp_air_moy = aTempInit;
            m_Temp_rm_moy = aTempInit;
            m_Temp_op_moy = aTempInit;

            // The operative weighting is half the mean-radiant one; both are applied in
            // Calcul_Temperature.
            m_Ptrm = 1.378787878787879;
            m_Ptop = 0.5 * m_Ptrm;

            // Six scenario rows by five result columns, filled by Save_Result_Rc. The matrix must
            // exist before the first Calcul_Matrice_Thermique.
            m_Mat_Rc = new double[6][];
            for(int i = 0; i < m_Mat_Rc.Length; i++)
            {
                m_Mat_Rc[i] = new double[5];
            }

            // These calls pass the envelope, which only Load_COMETH_Data creates, so Initialize
            // must follow it.
            m_Hg_is = m_COMETH_Ris.Calculer_H(m_COMETH_Enveloppe);          

            m_Hg_ms = m_COMETH_Rms_q.Calculer_H(m_COMETH_Enveloppe);
            m_Rms_q = m_COMETH_Rms_q.Calculer_R(m_COMETH_Enveloppe);
            m_Rms_s = m_COMETH_Rms_s.Calculer_R(m_COMETH_Enveloppe);
            // Conductance between the fast and seasonal layers comes from the resistance
            // difference: Rms_q 0.01 and Rms_s 0.03 give 0.02, hence 50. A zero difference gives
            // zero conductance instead of dividing by zero, so that layer then exchanges no flux.
            m_Rms_sq = m_Rms_s - m_Rms_q;
            if(m_Rms_sq != 0)
            {
                m_Hg_ms_sq = 1 / m_Rms_sq;
            }
            else 
            {
                m_Hg_ms_sq = 0;
            }
            m_Rms_a = m_COMETH_Rms_a.Calculer_R(m_COMETH_Enveloppe);
            // Same rule for the annual layer against the fast one.
            m_Rms_aq = m_Rms_a - m_Rms_q;
            if(m_Rms_aq != 0)
            {
                m_Hg_ms_aq = 1 / m_Rms_aq;
            }
            else 
            {
                m_Hg_ms_aq = 0;
            }
        }

        /// <summary>
        /// Releases the longer window. Initialize must run again before the next
        /// Calcul_Temperatures_Finales in a mode that writes into that window.
        /// </summary>
        public void Clear()
        {
            if(m_Temp_mq_Nbj_seq != null)
            {
                m_Temp_mq_Nbj_seq = null;
            }
        }

        /// <summary>
        /// Stores one scenario row: the mass temperature passed in, plus the node temperatures left
        /// by the last Calcul_Temperature. ligne must be 0 to 5.
        /// </summary>
        public void Save_Result_Rc(double aTemp, int ligne)
        {
            m_Mat_Rc[ligne][0] = aTemp;
            m_Mat_Rc[ligne][1] = m_Temp_s;
            m_Mat_Rc[ligne][2] = m_Temp_air;
            m_Mat_Rc[ligne][3] = m_Temp_rm;
            m_Mat_Rc[ligne][4] = m_Temp_op_fin;
        }

        /// <summary>
        /// C2.2.6.2	Calcul des coefficients de la matrice thermique 
        /// </summary>
        public void Calcul_Matrice_Thermique()
        {
            // The conductances come first because Frs and the U values below depend on them.
            m_Hg_ei = m_COMETH_Rei.Calculer_H(m_COMETH_Enveloppe);
            m_Hg_es = m_COMETH_Res.Calculer_H(m_COMETH_Enveloppe);
            m_Hg_em = m_COMETH_Rem.Calculer_H(m_COMETH_Enveloppe);

            // Loss area minus fast-mass area minus Hg_es/9.1, divided by loss area. With 300, 150
            // and Hg_es 91 this gives (300 − 150 − 10)/300 ≈ 0.467. It must reach the surface-flux
            // calculator before that calculator's Calculer_Flux runs.
            m_Frs = (m_COMETH_Enveloppe.A_totale_parois_deperditives - m_COMETH_Inertie.Amq - (m_Hg_es / 9.1))/ (m_COMETH_Enveloppe.A_totale_parois_deperditives);
            ((COMETH_Flux_s)m_COMETH_Flux_s).Frs = m_Frs;
            // Source fluxes and equivalent temperatures for the mass, surface and indoor nodes for
            // this step.
            m_Flux_m = m_COMETH_Flux_m.Calculer_Flux(m_COMETH_Enveloppe);
            m_Flux_s = m_COMETH_Flux_s.Calculer_Flux(m_COMETH_Enveloppe);
            m_Flux_i = m_COMETH_Flux_i.Calculer_Flux(m_COMETH_Enveloppe);
            m_Temp_em = m_COMETH_Temp_em.Calculer_T(m_COMETH_Enveloppe);
            m_Temp_es = m_COMETH_Temp_es.Calculer_T(m_COMETH_Enveloppe);
            m_Temp_eieq = m_COMETH_Temp_eieq.Calculer_T(m_COMETH_Enveloppe);
            // The U values must come before Calcul_Flux_Nat, which divides by U2 and weights by U1
            // and U3.
            Calcul_Des_U();
            Calcul_Flux_Nat();
            // The first scenario has no system power, so the mass-node flux is the natural flux
            // alone.
            m_Flux_mtot = m_Flux_Nat;

            /// Calcul de la réponse au signal de Tmq, Ti, Ts
            Calcul_Temp_moy_masse(m_Temp_mq_Ini0_0);
            // Each scenario solves the mass step from its stored start temperature. It then solves
            // the nodes twice: with the step-mean mass temperature for the even row and with the
            // end-of-step one for the odd row.
            Calcul_Temperature(0, 0, m_Temp_mq_moy_h);
            Save_Result_Rc(m_Temp_mq_moy_h, 0);
            Calcul_Temperature(0, 0, m_Temp_mq);
            Save_Result_Rc(m_Temp_mq, 1);

            // Adds Pref as convective power to the mass flux before the mass step, so rows 2 and 3
            // differ from rows 0 and 1 only by that power.
            Calcul_Flux_chaleur_Psys(m_Pref, 0);
            Calcul_Temp_moy_masse(m_Temp_mq_Ini10_0);
            Calcul_Temperature(m_Pref, 0, m_Temp_mq_moy_h);
            Save_Result_Rc(m_Temp_mq_moy_h, 2);
            Calcul_Temperature(m_Pref, 0, m_Temp_mq);
            Save_Result_Rc(m_Temp_mq, 3);

            // Same with Pref as radiative power, giving rows 4 and 5. Flux_mtot and Temp_mq keep
            // this scenario's values until Calcul_Temperatures_Finales overwrites Temp_mq.
            Calcul_Flux_chaleur_Psys(0, m_Pref);
            Calcul_Temp_moy_masse(m_Temp_mq_Ini0_10);
            Calcul_Temperature(0, m_Pref, m_Temp_mq_moy_h);
            Save_Result_Rc(m_Temp_mq_moy_h, 4);
            Calcul_Temperature(0, m_Pref, m_Temp_mq);
            Save_Result_Rc(m_Temp_mq, 5);
            
        }

        /// <summary>
        /// C2.2.6.3	Calcul des températures finales en mode actif 
        /// </summary>
        public void Calcul_Temperatures_Finales(double aPsys_Conv, double aPsys_Rad, double aDeltaT)
        {
            // The step counter doubles as the index into both mass windows.
            int hour = Cadenceur.T_Simul.Valeur;
            // System powers expressed as fractions of Pref.
            double Psys_Convpref = aPsys_Conv/m_Pref;
            double Psys_Radpref = aPsys_Rad/m_Pref;
            // Every node result is linear in system power, so it is interpolated from the no-power
            // row 1 and the two Pref rows as base + (Pconv/Pref)(row3 − row1) + (Prad/Pref)(row5 −
            // row1). For example, Pref 1000, Pconv 500, Prad 0, row-1 air 18 and row-3 air 22 give
            // 18 + 0.5·4 = 20.
            m_Temp_mq = m_Mat_Rc[1][0] + (Psys_Convpref * (m_Mat_Rc[3][0] - m_Mat_Rc[1][0]) + Psys_Radpref * (m_Mat_Rc[5][0] - m_Mat_Rc[1][0]));
            m_Temp_s = m_Mat_Rc[1][1] + (Psys_Convpref * (m_Mat_Rc[3][1] - m_Mat_Rc[1][1]) + Psys_Radpref * (m_Mat_Rc[5][1] - m_Mat_Rc[1][1]));
            m_Temp_air = m_Mat_Rc[1][2] + (Psys_Convpref * (m_Mat_Rc[3][2] - m_Mat_Rc[1][2]) + Psys_Radpref * (m_Mat_Rc[5][2] - m_Mat_Rc[1][2]));
            m_Temp_rm = m_Mat_Rc[1][3] + (Psys_Convpref * (m_Mat_Rc[3][3] - m_Mat_Rc[1][3]) + Psys_Radpref * (m_Mat_Rc[5][3] - m_Mat_Rc[1][3]));
            // The operative temperature is also lowered by aDeltaT.
            m_Temp_op_fin = m_Mat_Rc[1][4] + (Psys_Convpref * (m_Mat_Rc[3][4] - m_Mat_Rc[1][4]) + Psys_Radpref * (m_Mat_Rc[5][4] - m_Mat_Rc[1][4])) - aDeltaT;
            // The three listed modes skip the slow mass layers entirely; every other mode updates
            // both running means and both slow layers.
            switch(Climat.Mode.Valeur)
            {
                case E_Mode_de_calcul.CalculE_CE1:
                case E_Mode_de_calcul.CalculE_Hiver:
                case E_Mode_de_calcul.CalculE_Ete:
                    break;
                default:
                    #region Temperature d'air moyen sur une journee
                    // calcul température moyenne de la masse mq sur les 24 dernierès heures
                    if(hour <= 23)// premiere journee
                    {
                        m_Temp_mq_24h[hour] = m_Temp_mq;
                        if(hour == 23)
                        {
                            m_Temp_mq_moy_24h = m_Temp_mq_24h.Average();
                        }
                    }
                    else
                    {
                        // After the first day the oldest value is dropped and the mean is updated
                        // incrementally: mean 20, dropped 18 and new 21 give 20 + 3/24 = 20.125.
                        double a = m_Temp_mq_24h[0];
                        for(int i = 0; i < 23; i++)
                        {
                            m_Temp_mq_24h[i] = m_Temp_mq_24h[i + 1];
                        }

                        m_Temp_mq_24h[23] = m_Temp_mq;
                        m_Temp_mq_moy_24h = m_Temp_mq_moy_24h + (m_Temp_mq - a) / 24;
                    }

                    // The seasonal layer starts from the previous step's state and relaxes toward
                    // the 24-step mean just updated; its flux then comes from its step mean.
                    Calcul_Temp_moy_masse_seq(m_Temp_ms_Ini);
                    Calcul_Flux_chaleur_Seq();
                    // The longer window has Nbj_seq*24 steps (7 days give 168) and uses the same
                    // fill-then-slide scheme.
                    int A = m_Nbj_seq * 24;
                    if(hour <= A - 1)
                    {
                        m_Temp_mq_Nbj_seq[hour] = m_Temp_mq;
                        if(hour == A - 1)
                        {
                            m_Temp_mq_moy_Nbj_seq = m_Temp_mq_Nbj_seq.Average();
                        }
                    }
                    else
                    {
                        double a = m_Temp_mq_Nbj_seq[0];
                        for(int i = 0; i < A - 1; i++)
                        {
                            m_Temp_mq_Nbj_seq[i] = m_Temp_mq_Nbj_seq[i + 1];
                        }

                        m_Temp_mq_Nbj_seq[A - 1] = m_Temp_mq;
                        m_Temp_mq_moy_Nbj_seq = m_Temp_mq_moy_Nbj_seq + (m_Temp_mq - a) / (A);
                    }

                    // The annual layer relaxes toward the longer window's mean.
                    Calcul_Temp_moy_masse_Ann(m_Temp_ma_Ini);
                    Calcul_Flux_chaleur_Ann();
                    #endregion
                    break;
            }

            // Broadcast the event
            Broadcast_Ti_Event?.Invoke(this);

            // Handlers of the event have already seen the new temperatures. The end states now
            // become the start states for the next Calcul_Matrice_Thermique and the next
            // slow-layer updates.
            m_Temp_mq_Ini0_10 = m_Temp_mq;
            m_Temp_mq_Ini10_0 = m_Temp_mq;
            m_Temp_mq_Ini0_0 = m_Temp_mq;
            m_Temp_ms_Ini = m_Temp_ms;
            m_Temp_ma_Ini = m_Temp_ma;
            m_Flux_ms_Ini = m_Flux_ms;
            m_Flux_ma_Ini = m_Flux_ma;
        }

        /// <summary>
        /// Same interpolation as Calcul_Temperatures_Finales, but from the step-mean rows 0, 2 and
        /// 4. It leaves the mass windows and start states untouched, so calling it more than once
        /// in a step changes nothing else.
        /// </summary>
        public void Calcul_Temperatures_Moyennes(double aPsys_Conv, double aPsys_Rad, double aDeltaT)
        {
            double Psys_Convpref = aPsys_Conv / m_Pref;
            double Psys_Radpref = aPsys_Rad/ m_Pref;
            m_Temp_mq_moy = m_Mat_Rc[0][0] + (Psys_Convpref * (m_Mat_Rc[2][0] - m_Mat_Rc[0][0]) + Psys_Radpref * (m_Mat_Rc[4][0] - m_Mat_Rc[0][0]));
            m_Temp_s_moy = m_Mat_Rc[0][1] + (Psys_Convpref * (m_Mat_Rc[2][1] - m_Mat_Rc[0][1]) + Psys_Radpref * (m_Mat_Rc[4][1] - m_Mat_Rc[0][1]));
            m_Temp_air_moy = m_Mat_Rc[0][2] + (Psys_Convpref * (m_Mat_Rc[2][2] - m_Mat_Rc[0][2]) + Psys_Radpref * (m_Mat_Rc[4][2] - m_Mat_Rc[0][2]));
            m_Temp_rm_moy = m_Mat_Rc[0][3] + (Psys_Convpref * (m_Mat_Rc[2][3] - m_Mat_Rc[0][3]) + Psys_Radpref * (m_Mat_Rc[4][3] - m_Mat_Rc[0][3]));
            m_Temp_op_moy = m_Mat_Rc[0][4] + (Psys_Convpref * (m_Mat_Rc[2][4] - m_Mat_Rc[0][4]) + Psys_Radpref * (m_Mat_Rc[4][4] - m_Mat_Rc[0][4])) - aDeltaT;
        }

        /// <summary>
        /// C.2.2.6.4 Température de masse de la période précédente
        /// </summary>
        /// <param name="aTemp"></param>
        public void Calcul_Temp_moy_masse(double aTemp)
        {
            // Fm is the fast-mass flux plus the slow layers' fluxes from the previous step. The
            // end temperature is (T·(ΔC − (U3+Hg_em)/2) + Fm)/(ΔC + (U3+Hg_em)/2). With ΔC 100,
            // U3+Hg_em 20 and T 20, Fm 400 keeps it at 20 and Fm 510 raises it to 21. The step
            // mean is the average of start and end.
            double Fm = m_Flux_mtot;
            Fm = Fm + m_Flux_ms_Ini + m_Flux_ma_Ini;

            // calcul température de masse en fin de pas (Tq0)
            m_Temp_mq = (aTemp * (m_Delta_Cmq - (0.5) * (m_U3 + m_Hg_em)) + Fm) / (m_Delta_Cmq + (0.5) * (m_U3 + m_Hg_em));

            // calcul température de masse moyenne sur le pas (Tqh)
            m_Temp_mq_moy_h = (m_Temp_mq + aTemp) / 2;
        }

        /// <summary>
        /// Seasonal layer step with C = Cmsq/3.6 and H = Hg_ms_sq: end = ((C − H/2)·T +
        /// H·mean24)/(C + H/2). For example, C 10, H 4, T 18 and mean 20 give 224/12 ≈ 18.67. A
        /// zero denominator yields 0.
        /// </summary>
        public void Calcul_Temp_moy_masse_seq(double aTemp)
        {
            // calcul température de masse en fin de pas (Tsq0)
            double A = m_Cmsq / 3.6 + (0.5) * m_Hg_ms_sq;
            if(A != 0)
            {
                m_Temp_ms = ((((m_Cmsq / 3.6) - (0.5) * m_Hg_ms_sq) * aTemp) + (m_Hg_ms_sq * m_Temp_mq_moy_24h)) / A;
            }
            else
            {
                m_Temp_ms = 0;
            }

            // calcul température de masse moyenne sur le pas (Tsqh)
            m_Temp_ms_moy_h = (m_Temp_ms + aTemp) / 2;
        }

        /// <summary>
        /// Annual layer step of the same form, using Cmas and Hg_ms_aq and relaxing toward the
        /// longer window's mean.
        /// </summary>
        public void Calcul_Temp_moy_masse_Ann(double aTemp)
        {
            // calcul température de masse en fin de pas (Taq0)
            double A = m_Cmas / 3.6 + (0.5) * m_Hg_ms_aq;
            if(A != 0)
            {
                m_Temp_ma = ((((m_Cmas / 3.6) - (0.5) * m_Hg_ms_aq) * aTemp) + (m_Hg_ms_aq * m_Temp_mq_moy_Nbj_seq)) / A;
            }
            else
            {
                m_Temp_ma = 0;
            }

            // calcul température de masse moyenne sur le pas (Tsqh)
            m_Temp_ma_moy_h = (m_Temp_ma + aTemp) / 2;
        }

        /// <summary>
        /// The surface node balances the given mass temperature, the surface and radiative system
        /// gains, the ground coupling and the indoor node reached through U1. The air node then
        /// follows from the surface temperature and the equivalent indoor temperature.
        /// </summary>
        public void Calcul_Temperature(double aPsys_Conv, double aPsys_Rad, double aTemp)
        {
            // When U1 is zero the indoor term is dropped, which also avoids dividing by a zero
            // Hg_ei.
            if(m_U1 != 0)
            {
                m_Temp_s = (m_Hg_ms * aTemp + m_Flux_s + Calcul_Psys_Rads(aPsys_Rad) + m_Hg_es * m_Temp_es + m_U1 * (m_Temp_eieq + (m_Flux_i + Calcul_Psys_Conv(aPsys_Conv)) / m_Hg_ei))
                    / (m_Hg_ms + m_Hg_es + m_U1);
            }
            else
            {
                m_Temp_s = (m_Hg_ms * aTemp + m_Flux_s + Calcul_Psys_Rads(aPsys_Rad) + m_Hg_es * m_Temp_es) / (m_Hg_ms + m_Hg_es + m_U1);
            }

            m_Temp_air = (m_Hg_is * m_Temp_s + m_Hg_ei * m_Temp_eieq + m_Flux_i + Calcul_Psys_Conv(aPsys_Conv)) / (m_Hg_is + m_Hg_ei);
            // A surface temperature out of range, or NaN, aborts the simulation with
            // SimulationException. The air temperature has already been overwritten by then.
            if(m_Temp_s > TempAirMax || m_Temp_s < TempAirMin || double.IsNaN(m_Temp_s))
            {
                throw new SimulationException("Theta_star aberrant");
            }
            // With Ptrm above 1 the weighting extrapolates past the surface temperature: Ts 20 and
            // Tair 22 give Temp_rm ≈ 19.24 and operative ≈ 20.62.
            m_Temp_rm = (m_Ptrm * m_Temp_s) + ((1 - m_Ptrm) * m_Temp_air);
            m_Temp_op_fin = (m_Ptop * m_Temp_s) + ((1 - m_Ptop) * m_Temp_air);
        }

        /// <summary>
        /// C.2.2.6.5
        /// </summary>
        private void Calcul_Flux_Nat()
        {
            // Natural flux reaching the mass node: its own source, the external coupling, and the
            // surface and indoor sources carried through U3/U2. The branches drop the indoor
            // source when Hg_ei is zero, and all carried terms when U2 is zero.
            if(m_Hg_ei != 0)
            {
                m_Flux_Nat = m_Flux_m + m_Hg_em * m_Temp_em + m_U3 * (m_Flux_s + m_Hg_es * m_Temp_es + m_U1 *((m_Flux_i/m_Hg_ei) + m_Temp_eieq)) / m_U2;
            }
            else
            {
                if(m_U2 != 0)
                {
                    m_Flux_Nat = m_Flux_m + m_Hg_em * m_Temp_em + m_U3 * (m_Flux_s + m_Hg_es * m_Temp_es + m_U1 * m_Temp_eieq) / m_U2;
                }
                else
                {
                    m_Flux_Nat = m_Flux_m + m_Hg_em * m_Temp_em;
                }
            }
        }
        internal void Calcul_Flux_chaleur_Psys(double aPsys_Conv, double aPsys_Rad)
        {
            // Adds system power: the radiative mass share directly, and the surface radiative and
            // convective parts carried as in Calcul_Flux_Nat. If U2 or Hg_ei is zero, only the
            // direct mass share remains.
            if(m_U2 != 0 && m_Hg_ei != 0)
            {
                m_Flux_mtot = m_Flux_Nat + Calcul_Psys_Radm(aPsys_Rad) + m_U3 * (Calcul_Psys_Rads(aPsys_Rad) + m_U1 * (Calcul_Psys_Conv(aPsys_Conv)/m_Hg_ei)) / m_U2;
            }
            else
            {
                m_Flux_mtot = m_Flux_Nat + Calcul_Psys_Radm(aPsys_Rad);
            }
            
        }

        internal void Calcul_Flux_chaleur_Seq()
        {
            // The seasonal layer's flux is its conductance times its step mean minus the 24-step
            // mean of the fast mass. It is reused as the next step's start flux.
            m_Flux_ms = m_Hg_ms_sq * (m_Temp_ms_moy_h - m_Temp_mq_moy_24h);
        }
        internal void Calcul_Flux_chaleur_Ann()
        {
            // Annual counterpart, measured against the longer window's mean.
            m_Flux_ma = m_Hg_ms_aq * (m_Temp_ma_moy_h - m_Temp_mq_moy_Nbj_seq);
        }

        /// <summary>
        /// C.2.2.6.4 Calcul des flux répartis dans l’enveloppe - Conductif
        /// </summary>
        /// <param name="aPsys"></param>
        /// <returns></returns>
        public double Calcul_Psys_Conv(double aPsys)
        {
            // Convective power reaches the air node unchanged.
            return aPsys;
        }

        public double Calcul_Psys_Radm(double aPsys_Rad)
        {
            // With Frm 0.5 and Frs ≈ 0.467, a radiative power of 1000 puts 500 on the mass and
            // about 467 on the surfaces.
            return m_Frm * aPsys_Rad;
        }
        public double Calcul_Psys_Rads(double aPsys_Rad)
        {
            return m_Frs * aPsys_Rad;
        } 

        /// <summary>
        /// C.2.2.6.4
        /// </summary>
        public void Calcul_Des_U()
        {
            // Series and parallel combinations: Hg_ei 100 and Hg_is 400 give U1 80; adding Hg_es
            // 20 gives U2 100; U2 in series with Hg_ms 100 gives U3 50. Double division turns a
            // zero conductance into infinity, so a zero Hg_ei gives U1 = 0 instead of an
            // exception.
            m_U1 = 1 / (1 / m_Hg_ei + 1 / m_Hg_is);
            m_U2 = m_U1 + m_Hg_es;
            m_U3 = 1 / (1 / m_U2 + 1 / m_Hg_ms);
        }

        /// <summary>
        /// Methode exposent l'interface COMETH a un COMETH_Groupe (conteneur)
        /// </summary>
        /// <param name="aGroupe"></param>
        public void Load_COMETH_Data(COMETH_Groupe aGroupe)
        {
            // The group area scales the flux calculators and Pref.
            m_Agr = aGroupe.Agr;

            #region COMETH_Object

            m_COMETH_Flux_m = new COMETH_Flux_m(m_Agr);
            m_COMETH_Flux_s = new COMETH_Flux_s(m_Agr);
            m_COMETH_Flux_i = new COMETH_Flux_i(m_Agr);

            // A fresh envelope is built on each call. Window and opaque-wall areas are summed into
            // it, so a duplicate in a collection is counted twice.
            m_COMETH_Enveloppe = new COMETH_Enveloppe(m_Agr);
            foreach (COMETH_Baie baie in aGroupe.Baie_Collection)
            {
                m_COMETH_Enveloppe.A_totale_baie += baie.Ab;
                // Each window receives the operative temperature held at call time as its
                // previous-step value.
                baie.Temp_op_h_1 = m_Temp_op_fin;
            }
            foreach(IMoteur_Paroi_Opaque paroi_opaque in aGroupe.Paroi_Opaque_Collection)
            {
                m_COMETH_Enveloppe.A_totale_paroi_opaque += paroi_opaque.Data.Ak;
            }

            // Pref must be non-zero for the interpolation, so Agr must be non-zero.
            m_Pref = 10 * m_Agr;

            m_COMETH_Inertie = aGroupe.Inertie;

            int m_NbUtiliteDeChauffeMensuelle = 1;
            // With the local count fixed at 1, Delta_Cmq is Cmq/3.6.
            m_Delta_Cmq = m_COMETH_Inertie.Cmq / (3.6 * m_NbUtiliteDeChauffeMensuelle);
            // Capacity increments between nested layers: Cms beyond Cmq, and Cma beyond Cms.
            m_Cmsq = m_COMETH_Inertie.Cms - m_COMETH_Inertie.Cmq;
            m_Cmas = m_COMETH_Inertie.Cma - m_COMETH_Inertie.Cms;
            m_Ams = m_COMETH_Inertie.Ams;
            m_Ama = m_COMETH_Inertie.Ama;
            m_Nbj_seq = m_COMETH_Inertie.Nbj_seq;

            // Frsd and Frmd use the loss area without windows: loss area 300, windows 50 and Amq
            // 150 give Frsd 100/250 = 0.4 and Frmd 150/250 = 0.6.
            m_Frm = m_COMETH_Inertie.Amq / m_COMETH_Enveloppe.A_totale_parois_deperditives;
            m_Frsd = (m_COMETH_Enveloppe.A_totale_parois_deperditives - m_COMETH_Inertie.Amq - m_COMETH_Enveloppe.A_totale_baie ) / (m_COMETH_Enveloppe.A_totale_parois_deperditives - m_COMETH_Enveloppe.A_totale_baie);
            m_Frmd = m_COMETH_Inertie.Amq / (m_COMETH_Enveloppe.A_totale_parois_deperditives - m_COMETH_Enveloppe.A_totale_baie);

            ((COMETH_Rms_q)m_COMETH_Rms_q).Inertie = aGroupe.Inertie;
            ((COMETH_Rms_s)m_COMETH_Rms_s).Inertie = aGroupe.Inertie;
            ((COMETH_Rms_a)m_COMETH_Rms_a).Inertie = aGroupe.Inertie;

            ((COMETH_Res)m_COMETH_Res).Baie_Collection = aGroupe.Baie_Collection;

            ((COMETH_Rem)m_COMETH_Rem).Lineare_Collection = aGroupe.Lineaire_Collection;
            ((COMETH_Rem)m_COMETH_Rem).Paroi_Opaque_Collection = aGroupe.Paroi_Opaque_Collection;
            ((COMETH_Rem)m_COMETH_Rem).Rms = (COMETH_Rms_q)m_COMETH_Rms_q;

            ((COMETH_Flux_m)m_COMETH_Flux_m).Apport_Interne = aGroupe.Apport_Interne_Collection;
            ((COMETH_Flux_m)m_COMETH_Flux_m).Enveloppe = m_COMETH_Enveloppe;
            ((COMETH_Flux_m)m_COMETH_Flux_m).Inertie = aGroupe.Inertie;
            // A local calculator despite its prefix; it is shared with the external-wall
            // temperature calculator, and the window-based ones below are shared by the flux
            // calculators.
            COMETH_Flux_sh m_COMETH_Flux_sh = new COMETH_Flux_sh();
            m_COMETH_Flux_sh.Lineare_Collection = aGroupe.Lineaire_Collection;
            m_COMETH_Flux_sh.Paroi_Opaque_Collection = aGroupe.Paroi_Opaque_Collection;

            COMETH_Flux_svl m_COMETH_Flux_svl = new COMETH_Flux_svl();
            m_COMETH_Flux_svl.Baie_Collection = aGroupe.Baie_Collection;

            COMETH_Flux_sl m_COMETH_Flux_sl = new COMETH_Flux_sl();
            m_COMETH_Flux_sl.Baie_Collection = aGroupe.Baie_Collection;

            COMETH_Flux_sd m_COMETH_Flux_sd = new COMETH_Flux_sd();
            m_COMETH_Flux_sd.Baie_Collection = aGroupe.Baie_Collection;

            ((COMETH_Flux_m)m_COMETH_Flux_m).Flux_sd = m_COMETH_Flux_sd;
            ((COMETH_Flux_m)m_COMETH_Flux_m).Fsa = aGroupe.Fsa;
            ((COMETH_Flux_m)m_COMETH_Flux_m).Frm = m_Frm;
            ((COMETH_Flux_m)m_COMETH_Flux_m).Frmd = m_Frmd;

            ((COMETH_Flux_m)m_COMETH_Flux_m).Pertes_Recuperable = aGroupe.Pertes_Recuperable as COMETH_Calcul_Pertes_Recuperables;

            ((COMETH_Flux_s)m_COMETH_Flux_s).Apport_Interne = aGroupe.Apport_Interne_Collection;
            ((COMETH_Flux_s)m_COMETH_Flux_s).Inertie = aGroupe.Inertie;
            ((COMETH_Flux_s)m_COMETH_Flux_s).Res = (COMETH_Res)m_COMETH_Res;
            ((COMETH_Flux_s)m_COMETH_Flux_s).Enveloppe = m_COMETH_Enveloppe;
            ((COMETH_Flux_s)m_COMETH_Flux_s).Eclairage_Collection = new COMETH_Eclairage_Collection();
            ((COMETH_Flux_s)m_COMETH_Flux_s).Flux_sd = m_COMETH_Flux_sd;
            ((COMETH_Flux_s)m_COMETH_Flux_s).Fsa = aGroupe.Fsa;
            ((COMETH_Flux_s)m_COMETH_Flux_s).Frsd = m_Frsd;

            ((COMETH_Flux_s)m_COMETH_Flux_s).Pertes_Recuperable = aGroupe.Pertes_Recuperable as COMETH_Calcul_Pertes_Recuperables;

            ((COMETH_Flux_i)m_COMETH_Flux_i).Flux_svl = m_COMETH_Flux_svl;
            ((COMETH_Flux_i)m_COMETH_Flux_i).Apport_Interne = aGroupe.Apport_Interne_Collection;
            ((COMETH_Flux_i)m_COMETH_Flux_i).Enveloppe = m_COMETH_Enveloppe;

            ((COMETH_Flux_i)m_COMETH_Flux_i).Pertes_Reccuperable = aGroupe.Pertes_Recuperable as COMETH_Calcul_Pertes_Recuperables;

            ((COMETH_Flux_i)m_COMETH_Flux_i).Eclairage_Collection = new COMETH_Eclairage_Collection();
            ((COMETH_Flux_i)m_COMETH_Flux_i).Flux_sd = m_COMETH_Flux_sd;
            ((COMETH_Flux_i)m_COMETH_Flux_i).Fsa = aGroupe.Fsa;

            // Rebuilds the temperature calculators, replacing those from the constructor, so each
            // load wires fresh instances to this group.
            m_COMETH_Temp_eieq = new COMETH_Temp_eieq();
            ((COMETH_Temp_eieq)m_COMETH_Temp_eieq).Heq = aGroupe.Heq;
            ((COMETH_Temp_eieq)m_COMETH_Temp_eieq).Weq = aGroupe.Wi_fin;

            m_COMETH_Temp_em = new COMETH_Temp_em();
            ((COMETH_Temp_em)m_COMETH_Temp_em).Rem = (COMETH_Rem)m_COMETH_Rem;
            ((COMETH_Temp_em)m_COMETH_Temp_em).Rms = (COMETH_Rms_q)m_COMETH_Rms_q;
            ((COMETH_Temp_em)m_COMETH_Temp_em).Flux_sh = m_COMETH_Flux_sh;

            m_COMETH_Temp_es = new COMETH_Temp_es();
            ((COMETH_Temp_es)m_COMETH_Temp_es).Res = (COMETH_Res)m_COMETH_Res;
            ((COMETH_Temp_es)m_COMETH_Temp_es).Flux_sl = m_COMETH_Flux_sl;
            #endregion
        }
    }
}
