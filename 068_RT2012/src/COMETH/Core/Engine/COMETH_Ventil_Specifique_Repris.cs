// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Repris.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
    /// <summary>
    /// Classe asociée à la ventilation naturelle pour une pièce, calcul un Qv (volumique)
    /// </summary>
    public class COMETH_Ventil_Specifique_Repris : COMETH_Ventil_Specifique_Base_Repris, IMoteur_Ventil_Specifique_Repris
    {
        #region Protected Fields
        /// <summary>
        /// Repris rate for each operating mode, indexed by m_Ven_State. Each entry is the mode's
        /// design rate plus the leakage rate scaled by m_Ratfuitevc.
        /// </summary>
        protected double[] m_Qv_rep_tab;
        /// <summary>
        /// Same per-mode layout as m_Qv_rep_tab, but the leakage rate is added in full, with no
        /// m_Ratfuitevc factor.
        /// </summary>
        protected double[] m_Qv_rep_cond_tab;
        protected double m_Qv_rep_avec_rafnoc; // Qv_rep + Qv_passages_aériens_rafnoc
        private double m_Qv_rep_cond_avec_rafnoc;
        protected double m_C_vent_Qv;
        #endregion

        #region Public Members
        /// <summary>
        /// Copy sets this to the occupied design rate, without any leakage term.
        /// </summary>
        public double Qv_rep_max { get; set; }
        #endregion

        #region Constructeurs
        public COMETH_Ventil_Specifique_Repris(NORBEMEX_Bouche_Conduit_Repris aBouche_Conduit): base(aBouche_Conduit)
        {
            // Both tables are sized by the number of E_Mode_Fonctionnement values. They must exist
            // before Copy runs, because Copy writes into them.
            m_Qv_rep_tab = new double[Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
            m_Qv_rep_cond_tab = new double[Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];

            Copy(aBouche_Conduit);
        }

        #endregion

        #region Properties

        public double C_vent_Qv
        {
            get { return m_C_vent_Qv; }
            set { m_C_vent_Qv = value; }
        }

        public double Qv_rep_cond_avec_rafnoc
        {
            get { return m_Qv_rep_cond_avec_rafnoc; }
            set { m_Qv_rep_cond_avec_rafnoc = value; }
        }
        #endregion

        #region Public Methods

        public void Copy(NORBEMEX_Bouche_Conduit_Repris aBouche_Conduit)
        {
            Copie(aBouche_Conduit);

            // These rates are used when m_I_rafnoc_active is 1. Leakage is scaled by m_Ratfuitevc
            // here and counted in full for the conduit rate on the next line.
            m_Qv_rep_avec_rafnoc = aBouche_Conduit.Qrep_rafnoc + m_Ratfuitevc * aBouche_Conduit.Qv_rep_fuites;
            m_Qv_rep_cond_avec_rafnoc = aBouche_Conduit.Qrep_rafnoc + aBouche_Conduit.Qv_rep_fuites;
     
            // Example: Qv_rep_dep_occ = 50, Qv_rep_fuites = 10 and m_Ratfuitevc = 0.5 give 55 for
            // Occupation here and 60 in the conduit table below.
            m_Qv_rep_tab[(int)E_Mode_Fonctionnement.Innocupation] = aBouche_Conduit.Qv_rep_dep_inocc + m_Ratfuitevc * aBouche_Conduit.Qv_rep_fuites;
            m_Qv_rep_tab[(int)E_Mode_Fonctionnement.Occupation] = aBouche_Conduit.Qv_rep_dep_occ + m_Ratfuitevc * aBouche_Conduit.Qv_rep_fuites;
            Qv_rep_max = aBouche_Conduit.Qv_rep_dep_occ;

            m_Qv_rep_cond_tab[(int)E_Mode_Fonctionnement.Innocupation] = aBouche_Conduit.Qv_rep_dep_inocc + aBouche_Conduit.Qv_rep_fuites;
            m_Qv_rep_cond_tab[(int)E_Mode_Fonctionnement.Occupation] = aBouche_Conduit.Qv_rep_dep_occ + aBouche_Conduit.Qv_rep_fuites;

            // A zero design rate replaces the whole entry, leakage included, with -1e-6, times
            // m_Ratfuitevc when that is nonzero. With m_Ratfuitevc = 0.5 the entry becomes -5e-7,
            // while the conduit entry is -1e-6 either way.
            if (aBouche_Conduit.Qv_rep_dep_inocc == 0)
            {
                if (m_Ratfuitevc != 0)
                {
                    m_Qv_rep_tab[(int)E_Mode_Fonctionnement.Innocupation] = m_Ratfuitevc * -Math.Pow(10, -6);
                }
                else
                {
                    m_Qv_rep_tab[(int)E_Mode_Fonctionnement.Innocupation] = -Math.Pow(10, -6);
                }
                m_Qv_rep_cond_tab[(int)E_Mode_Fonctionnement.Innocupation] = -Math.Pow(10, -6);
            }

            // The occupied mode gets the same zero-rate replacement as the unoccupied mode above.
            if (aBouche_Conduit.Qv_rep_dep_occ == 0)
            {
                if (m_Ratfuitevc != 0)
                {
                    m_Qv_rep_tab[(int)E_Mode_Fonctionnement.Occupation] = m_Ratfuitevc * -Math.Pow(10, -6);
                }
                else
                {
                    m_Qv_rep_tab[(int)E_Mode_Fonctionnement.Occupation] = -Math.Pow(10, -6);
                }
                m_Qv_rep_cond_tab[(int)E_Mode_Fonctionnement.Occupation] = -Math.Pow(10, -6);
            }

            m_Index_Systeme_Mecanique = aBouche_Conduit.Index_Systeme_Mecanique;
            m_IsRelieClim = aBouche_Conduit.IsRelieClim;
        }

        public void Calcul_Debits_Volumiques()
        {
            // The schedule value for the current step is stored before the rafnoc test, so
            // m_Ven_State is updated in both branches. It must be a valid index into the two
            // tables.
            this.m_Ven_State = m_Ivent[Cadenceur.T_Simul.Valeur];

            // When m_I_rafnoc_active is 1, the per-mode tables are bypassed for the fixed rafnoc
            // rates.
            if (m_I_rafnoc_active == 1)
            {
                m_Qv_rep = m_Qv_rep_avec_rafnoc;
                m_Qv_rep_cond = m_Qv_rep_cond_avec_rafnoc;
            }
            else
            {
                m_Qv_rep = m_Qv_rep_tab[m_Ven_State];
                m_Qv_rep_cond = m_Qv_rep_cond_tab[m_Ven_State];
            }
        }

        public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
        {
            // Adds this outlet's mass flow to the shared total; 28.976/18 is the ratio of the
            // molar masses of dry air and water. With m_W_Int = 0.01 the factor is 1.01 / 1.0161 ≈
            // 0.994, so Qmaj = 100 adds about 99.4.
            aCalculVentil.Debit_Massique_Total += m_Echange_Air.Qmaj * (1 + m_W_Int) / (1 + m_W_Int * 28.976 / 18);
        }

        #endregion
    }
}
