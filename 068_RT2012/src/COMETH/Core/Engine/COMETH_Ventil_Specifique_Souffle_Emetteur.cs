// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Souffle_Emetteur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Bat.Groupe;

namespace COMETH
{
    public class COMETH_Ventil_Specifique_Souffle_Emetteur : COMETH_Ventil_Specifique_Base_Souffle, IMoteur_Ventil_Specifique_Souffle
    {
        /// <summary>
        /// Groups scanned by Calcul_Debits_Volumiques; any one group in need or in relance switches
        /// the outlet to the occupied flows.
        /// </summary>
        private COMETH_Groupe_Collection m_Groupe_List;
        /// <summary>
        /// Blown flows per operating mode, with the leak part scaled by m_Ratfuitevc. The array is
        /// sized by the count of E_Mode_Fonctionnement values, but Copy fills only index 0 (from
        /// Qv_souf_dep_inocc) and index 1 (from Qv_souf_dep_occ).
        /// </summary>
        protected double[] m_Qv_souf_tab;
        /// <summary>
        /// The same two modes with the full, unscaled leak flow; these values feed m_Qv_souf_cond.
        /// </summary>
        protected double[] m_Qv_souf_cond_tab;
        protected double m_C_vent_Qv;
        /// <summary>
        /// Time step of the previous non-night-cooling call of Calcul_Debits_Volumiques. It starts
        /// at 0 and indexes m_Ivent in the group scan.
        /// </summary>
        private int m_TSimul_1;
        /// <summary>
        /// Flow used while I_rafnoc_active is 1: Qsouf_rafnoc plus the leak scaled by m_Ratfuitevc.
        /// </summary>
        protected double m_Qv_souf_avec_rafnoc;
        private double m_Qv_souf_cond_avec_rafnoc;
        private double m_Qv_souf_max;

        public COMETH_Ventil_Specifique_Souffle_Emetteur(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit)
            : base(aBouche_Conduit)
        {
            Groupe_List = new COMETH_Groupe_Collection();
            m_Qv_souf_tab = new double[Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
            m_Qv_souf_cond_tab = new double[Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
            // Copy has to follow the two allocations above because it writes into both tables.
            Copy(aBouche_Conduit);
        }
        ~COMETH_Ventil_Specifique_Souffle_Emetteur()
        {
            Groupe_List = null;
            m_Qv_souf_tab = null;
            m_Qv_souf_cond_tab = null;
        }
        public COMETH_Groupe_Collection Groupe_List
        {
            get
            {
                return m_Groupe_List;
            }
            set
            {
                m_Groupe_List = value;
            }
        }
        public double C_vent_Qv
        {
            get
            {
                return m_C_vent_Qv;
            }
            set
            {
                m_C_vent_Qv = value;
            }
        }
        public double Qv_souf_max
        {
            get
            {
                return m_Qv_souf_max;
            }
            set
            {
                m_Qv_souf_max = value;
            }
        }
        public void Copy(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit)
        {
            Copie(aBouche_Conduit);
            m_Qv_souf_avec_rafnoc = aBouche_Conduit.Qsouf_rafnoc + m_Ratfuitevc * aBouche_Conduit.Qv_souf_fuites;
            m_Qv_souf_cond_avec_rafnoc = aBouche_Conduit.Qsouf_rafnoc + aBouche_Conduit.Qv_souf_fuites;
            // For example, Qv_souf_dep_occ 200, Qv_souf_fuites 40 and m_Ratfuitevc 0.5 give 220 in
            // m_Qv_souf_tab[1] and 240 in m_Qv_souf_cond_tab[1].
            m_Qv_souf_tab[0] = aBouche_Conduit.Qv_souf_dep_inocc + m_Ratfuitevc * aBouche_Conduit.Qv_souf_fuites;
            m_Qv_souf_tab[1] = aBouche_Conduit.Qv_souf_dep_occ + m_Ratfuitevc * aBouche_Conduit.Qv_souf_fuites;
            m_Qv_souf_cond_tab[0] = aBouche_Conduit.Qv_souf_dep_inocc + aBouche_Conduit.Qv_souf_fuites;
            m_Qv_souf_cond_tab[1] = aBouche_Conduit.Qv_souf_dep_occ + aBouche_Conduit.Qv_souf_fuites;
            // The maximum is the occupied demand flow alone, without leaks, and is taken before
            // the zero floor below.
            m_Qv_souf_max = aBouche_Conduit.Qv_souf_dep_occ;
            // A zero demand flow replaces the whole entry, leak term included, with 1e-6,
            // multiplied by m_Ratfuitevc when that ratio is nonzero. For example, with leaks 40
            // and ratio 0.5 the entry becomes 5e-7, not 20.
            if (aBouche_Conduit.Qv_souf_dep_inocc == 0)
            {
                if (m_Ratfuitevc != 0)
                {
                    m_Qv_souf_tab[0] = m_Ratfuitevc * System.Math.Pow(10, -6);
                }
                else
                {
                    m_Qv_souf_tab[0] = System.Math.Pow(10, -6);
                }
                m_Qv_souf_cond_tab[0] = System.Math.Pow(10, -6);
            }
            if (aBouche_Conduit.Qv_souf_dep_occ == 0)
            {
                if (m_Ratfuitevc != 0)
                {
                    m_Qv_souf_tab[1] = m_Ratfuitevc * System.Math.Pow(10, -6);
                }
                else
                {
                    m_Qv_souf_tab[1] = System.Math.Pow(10, -6);
                }
                m_Qv_souf_cond_tab[1] = System.Math.Pow(10, -6);
            }
            m_Index_Systeme_Mecanique = aBouche_Conduit.Index_Systeme_Mecanique;
        }
        public void Calcul_Debits_Volumiques()
        {
            // Night cooling bypasses the occupancy logic and leaves m_TSimul_1 unchanged.
            if (I_rafnoc_active == 1)
            {
                m_Qv_souf = m_Qv_souf_avec_rafnoc;
                m_Qv_souf_cond = m_Qv_souf_cond_avec_rafnoc;
            }
            else
            {
                m_Ven_State = 0;
                // A group triggers when m_Ivent at the previous step was 0 and its emitter
                // crossing reports a need, or when its relance flag is set whatever m_Ivent was.
                // The first match ends the scan.
                foreach (COMETH_Groupe lcomeg in m_Groupe_List)
                {
                    if (m_Ivent[m_TSimul_1] == 0.0f && (lcomeg.Croisement_Emetteur_Rc.Is_En_Besoin)
                        ||
                         lcomeg.Relance.Irelance)
                    {
                        m_Ven_State = 1;
                        break;
                    }
                }
                int lTSimul = this.Cadenceur.T_Simul.Valeur;
                // The unoccupied flows apply only when m_Ivent at this step is 0 and no group
                // triggered. For example, m_Ivent 0 with one group in relance still gives the
                // occupied flows and m_Ven_State 1.
                if (m_Ivent[lTSimul] == 0.0f && m_Ven_State == 0)
                {
                    m_Qv_souf = m_Qv_souf_tab[0];
                    m_Qv_souf_cond = m_Qv_souf_cond_tab[0];
                }
                else
                {
                    m_Qv_souf = m_Qv_souf_tab[1];
                    m_Qv_souf_cond = m_Qv_souf_cond_tab[1];
                    m_Ven_State = 1;
                }
                // Stored so that the next call's group test reads this step's m_Ivent.
                m_TSimul_1 = lTSimul;
            }
        }
        public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
        {
            // Adds this outlet's share to the total held by aCalculVentil. The factor depends only
            // on m_W_Int: 0.01 gives 1.01 / 1.0161, about 0.994 times Qmaj.
            aCalculVentil.Debit_Massique_Total += m_Echange_Air.Qmaj * (1 + m_W_Int) / (1 + m_W_Int * 28.976 / 18);
        }
    }
}
