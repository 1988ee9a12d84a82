// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Souffle_DAV.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Bat.Groupe;

namespace COMETH;

public class COMETH_Ventil_Specifique_Souffle_DAV : COMETH_Ventil_Specifique_Base_Souffle, IMoteur_Ventil_Specifique_Souffle_DAV
{
    private COMETH_Groupe_Collection m_Groupe_List;
    /// <summary>
    /// Not set in the constructor, so it must be assigned before Psys is read.
    /// </summary>
    private COMETH_Croisement_Emetteur_Rc m_Croisement_Emetteur;
    public double Qv_souf_max { get; set; }
    protected double[] m_Qv_souf_tab;
    /// <summary>
    /// Three entries: 0 unoccupied ZN, 1 occupied ZN, and 2 the CH design rate, each with leakage
    /// counted in full.
    /// </summary>
    public double[] Qv_souf_cond_tab;
    /// <summary>
    /// Minimum rate per mode, copied from the outlet as is. Calcul_Debits_Volumiques selects an
    /// entry with the same schedule test as the rates.
    /// </summary>
    protected double[] m_Taux_AN_min_tab;
    protected double m_C_vent_Qv;

    private double m_Qv_souf_CH_cond;
    private double m_Qv_souf_ZN_cond;
    private double m_Taux_AN_min;
    public COMETH_Ventil_Specifique_Souffle_DAV(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit) : base(aBouche_Conduit)
    {
        m_Groupe_List = new COMETH_Groupe_Collection();
        m_Qv_souf_tab = new double[System.Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
        m_Taux_AN_min_tab = new double[System.Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
        Qv_souf_cond_tab = new double[3];
        Copy(aBouche_Conduit);
    }

    public COMETH_Groupe_Collection Groupe_List { get => m_Groupe_List; set => m_Groupe_List = value; }
    public COMETH_Croisement_Emetteur_Rc Croisement_Emetteur { get => m_Croisement_Emetteur; set => m_Croisement_Emetteur = value; }
    public double C_vent_Qv
    {
        get => m_C_vent_Qv;
        set => m_C_vent_Qv = value;
    }

    public double Qv_souf_CH_cond { get => m_Qv_souf_CH_cond; set => m_Qv_souf_CH_cond = value; }
    public double Qv_souf_ZN_cond { get => m_Qv_souf_ZN_cond; set => m_Qv_souf_ZN_cond = value; }
    public double Taux_AN_min { get => m_Taux_AN_min; set => m_Taux_AN_min = value; }

    /// <summary>
    /// Schedule step of the previous call, 0 before the first call. The group test reads m_Ivent at
    /// this step.
    /// </summary>
    private int m_TSimul_1;

    protected double m_Qv_souf_avec_rafnoc;
    private double m_Qv_souf_cond_avec_rafnoc;

    public double Qv_souf_avec_rafnoc
    {
        get => m_Qv_souf_avec_rafnoc;
        set => m_Qv_souf_avec_rafnoc = value;
    }
    public double Qv_souf_cond_avec_rafnoc
    {
        get => m_Qv_souf_cond_avec_rafnoc;
        set => m_Qv_souf_cond_avec_rafnoc = value;
    }

    public double Psys => m_Croisement_Emetteur.Psys;

    private bool m_Is_En_Besoin_Chaud;

    public bool Is_En_Besoin_Chaud => m_Is_En_Besoin_Chaud;

    private bool m_Is_En_Besoin_Froid;

    public bool Is_En_Besoin_Froid => m_Is_En_Besoin_Froid;

    public void Copy(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit)
    {
        Copie(aBouche_Conduit);
        m_Qv_souf_avec_rafnoc = aBouche_Conduit.Qsouf_rafnoc + m_Ratfuitevc * aBouche_Conduit.Qv_souf_fuites;
        m_Qv_souf_cond_avec_rafnoc = aBouche_Conduit.Qsouf_rafnoc + aBouche_Conduit.Qv_souf_fuites;

        // Example: Qv_souf_ZN_dep_occ = 40, Qv_souf_fuites = 10 and m_Ratfuitevc = 0.5 give 45
        // here and 50 in conduit entry 1.
        m_Qv_souf_tab[0] = aBouche_Conduit.Qv_souf_ZN_dep_inocc + m_Ratfuitevc * aBouche_Conduit.Qv_souf_fuites;
        m_Qv_souf_tab[1] = aBouche_Conduit.Qv_souf_ZN_dep_occ + m_Ratfuitevc * aBouche_Conduit.Qv_souf_fuites;

        m_Taux_AN_min_tab[0] = aBouche_Conduit.Taux_AN_min_inocc;
        m_Taux_AN_min_tab[1] = aBouche_Conduit.Taux_AN_min_occ;

        Qv_souf_cond_tab[0] = aBouche_Conduit.Qv_souf_ZN_dep_inocc + aBouche_Conduit.Qv_souf_fuites;
        Qv_souf_cond_tab[1] = aBouche_Conduit.Qv_souf_ZN_dep_occ + aBouche_Conduit.Qv_souf_fuites;
        Qv_souf_cond_tab[2] = aBouche_Conduit.Qv_souf_CH_dep + aBouche_Conduit.Qv_souf_fuites;

        // The maximum is the CH design rate, not the occupied ZN rate.
        Qv_souf_max = aBouche_Conduit.Qv_souf_CH_dep;

        // A zero ZN design rate gives +1e-6, times m_Ratfuitevc when that is nonzero. Conduit
        // entries, including the CH one below, get +1e-6 unscaled.
        if (aBouche_Conduit.Qv_souf_ZN_dep_inocc == 0)
        {
            if (m_Ratfuitevc != 0)
                m_Qv_souf_tab[0] = m_Ratfuitevc * System.Math.Pow(10, -6);
            else
                m_Qv_souf_tab[0] = System.Math.Pow(10, -6);
            Qv_souf_cond_tab[0] = System.Math.Pow(10, -6);
        }

        if (aBouche_Conduit.Qv_souf_ZN_dep_occ == 0)
        {
            if (m_Ratfuitevc != 0)
                m_Qv_souf_tab[1] = m_Ratfuitevc * System.Math.Pow(10, -6);
            else
                m_Qv_souf_tab[1] = System.Math.Pow(10, -6);
            Qv_souf_cond_tab[1] = System.Math.Pow(10, -6);
        }

        if (aBouche_Conduit.Qv_souf_CH_dep == 0)
            Qv_souf_cond_tab[2] = System.Math.Pow(10, -6);

        m_Index_Systeme_Mecanique = aBouche_Conduit.Index_Systeme_Mecanique;
    }

    public void Calcul_Debits_Volumiques()
    {
        // This early return keeps m_Ven_State, Taux_AN_min, both need flags and m_TSimul_1 from
        // the last call that ran the full path.
        if (I_rafnoc_active == 1)
        {
            m_Qv_souf = m_Qv_souf_avec_rafnoc;
            m_Qv_souf_cond = m_Qv_souf_cond_avec_rafnoc;

            return;
        }

        m_Ven_State = 0;
        m_Is_En_Besoin_Chaud = false;
        m_Is_En_Besoin_Froid = false;
        // Because && binds tighter than ||, a group sets state 1 if it is in need while the
        // previous step's schedule was 0, or if it is in relaunch. The heating and cooling flags
        // are OR-ed over all groups, so no break is taken.
        foreach (COMETH_Groupe lGroupe in m_Groupe_List)
        {
            if (m_Ivent[m_TSimul_1] == 0
                && lGroupe.Croisement_Emetteur_Rc.Is_En_Besoin
                || lGroupe.Relance.Irelance)
            {
                m_Ven_State = 1;
            }

            if (lGroupe.Croisement_Emetteur_Rc.Is_En_Besoin_Chaud)
            {
                m_Is_En_Besoin_Chaud = true;
            }

            if (lGroupe.Croisement_Emetteur_Rc.Is_En_Besoin_Froid)
            {
                m_Is_En_Besoin_Froid = true;
            }
        }

        int currentTSimul = this.Cadenceur.T_Simul.Valeur;
        // Only the current schedule picks the rates and Taux_AN_min: 1 selects the occupied
        // entries and anything else the unoccupied ones. In the else branch, m_Ven_State keeps the
        // value set by the group loop.
        if (m_Ivent[currentTSimul] == 1)
        {
            m_Qv_souf = m_Qv_souf_tab[1];
            m_Qv_souf_ZN_cond = Qv_souf_cond_tab[1];
            m_Qv_souf_CH_cond = Qv_souf_cond_tab[2];
            m_Taux_AN_min = m_Taux_AN_min_tab[1];
            m_Ven_State = 1;
        }
        else
        {
            m_Qv_souf_ZN_cond = Qv_souf_cond_tab[0];
            m_Qv_souf = m_Qv_souf_tab[0];
            m_Qv_souf_CH_cond = Qv_souf_cond_tab[2];
            m_Taux_AN_min = m_Taux_AN_min_tab[0];
        }

        // The generic conduit rate always takes the ZN value; the CH value stays available
        // separately.
        m_Qv_souf_cond = m_Qv_souf_ZN_cond;

        // Stored so that the next call tests group need against this step's schedule.
        m_TSimul_1 = currentTSimul;
    }

    public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
    {
        // Adds this outlet's mass flow to the shared total using the same humidity correction as
        // the other outlet classes.
        aCalculVentil.Debit_Massique_Total += m_Echange_Air.Qmaj * (1 + m_W_Int) / (1 + m_W_Int * 28.976 / 18);
    }
}
