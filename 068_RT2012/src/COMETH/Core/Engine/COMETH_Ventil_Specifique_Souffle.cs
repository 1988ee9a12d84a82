// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Souffle.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH;

public class COMETH_Ventil_Specifique_Souffle : COMETH_Ventil_Specifique_Base_Souffle, IMoteur_Ventil_Specifique_Souffle
{
    protected double[] m_Qv_souf_tab;
    /// <summary>
    /// Conduit rate per mode with leakage counted in full. It is public and can be replaced from
    /// outside.
    /// </summary>
    public double[] Qv_souf_cond_tab { get; set; }
    protected double m_C_vent_Qv;

    public double C_vent_Qv
    {
        get => m_C_vent_Qv;
        set => m_C_vent_Qv = value;
    }

    protected double m_Qv_souf_avec_rafnoc;
    /// <summary>
    /// Copy sets this to the occupied design rate; the Qv_souf_max property exposes it.
    /// </summary>
    private double m_Qv_souf_max;

    public double Qv_souf_cond_avec_rafnoc { get; set; }

    public COMETH_Ventil_Specifique_Souffle(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit): base(aBouche_Conduit)
    {
        // Both tables are allocated before Copy writes entries 0 and 1.
        m_Qv_souf_tab = new double[System.Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
        Qv_souf_cond_tab = new double[System.Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
        Copy(aBouche_Conduit);
    }

    /// <summary>
    /// Leaves both tables unallocated and calls no Copy, unlike the constructor above.
    /// </summary>
    public COMETH_Ventil_Specifique_Souffle()
    {
    }

    public void Copy(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit)
    {
        Copie(aBouche_Conduit);

        m_Qv_souf_avec_rafnoc = aBouche_Conduit.Qsouf_rafnoc + m_Ratfuitevc * aBouche_Conduit.Qv_souf_fuites;
        Qv_souf_cond_avec_rafnoc  = aBouche_Conduit.Qsouf_rafnoc + aBouche_Conduit.Qv_souf_fuites;

        // Example: Qv_souf_dep_occ = 60, Qv_souf_fuites = 10 and m_Ratfuitevc = 0.5 give 65 here
        // and 70 in conduit entry 1.
        m_Qv_souf_tab[0] = aBouche_Conduit.Qv_souf_dep_inocc + m_Ratfuitevc * aBouche_Conduit.Qv_souf_fuites;
        m_Qv_souf_tab[1] = aBouche_Conduit.Qv_souf_dep_occ + m_Ratfuitevc * aBouche_Conduit.Qv_souf_fuites;
        m_Qv_souf_max = aBouche_Conduit.Qv_souf_dep_occ;

        Qv_souf_cond_tab[0] = aBouche_Conduit.Qv_souf_dep_inocc + aBouche_Conduit.Qv_souf_fuites;
        Qv_souf_cond_tab[1] = aBouche_Conduit.Qv_souf_dep_occ + aBouche_Conduit.Qv_souf_fuites;

        // Unlike the repris classes, a zero design rate here gives +1e-6, times m_Ratfuitevc when
        // that is nonzero. The conduit entry gets +1e-6 unscaled.
        if (aBouche_Conduit.Qv_souf_dep_inocc == 0)
        {
            if (m_Ratfuitevc != 0)
                m_Qv_souf_tab[0] = m_Ratfuitevc * System.Math.Pow(10, -6);
            else
                m_Qv_souf_tab[0] = System.Math.Pow(10, -6);
            Qv_souf_cond_tab[0] = System.Math.Pow(10, -6);
        }

        if (aBouche_Conduit.Qv_souf_dep_occ == 0)
        {
            if (m_Ratfuitevc != 0)
                m_Qv_souf_tab[1] = m_Ratfuitevc * System.Math.Pow(10, -6);
            else
                m_Qv_souf_tab[1] = System.Math.Pow(10, -6);
            Qv_souf_cond_tab[1] = System.Math.Pow(10, -6);
        }

        m_Index_Systeme_Mecanique = aBouche_Conduit.Index_Systeme_Mecanique;
        m_IsRelieClim = aBouche_Conduit.IsRelieClim;
    }

    public void Calcul_Debits_Volumiques()
    {
        // The rafnoc branch returns before the schedule is read, so m_Ven_State keeps its earlier
        // value.
        if (I_rafnoc_active == 1)
        {
            m_Qv_souf = m_Qv_souf_avec_rafnoc;
            m_Qv_souf_cond = Qv_souf_cond_avec_rafnoc;

            return;
        }

        // The schedule value for the current step must be 0 or 1 to index the tables.
        m_Ven_State = m_Ivent[this.Cadenceur.T_Simul.Valeur];
        m_Qv_souf = m_Qv_souf_tab[m_Ven_State];
        m_Qv_souf_cond = Qv_souf_cond_tab[m_Ven_State];
    }

    public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
    {
        // Same mass-flow conversion as the repris classes: with m_W_Int = 0.01, Qmaj = 100 adds
        // about 99.4.
        aCalculVentil.Debit_Massique_Total += m_Echange_Air.Qmaj * (1 + m_W_Int) / (1 + m_W_Int * 28.976 / 18);
    }

    public double Qv_souf_max
    {
        get => m_Qv_souf_max;
        set => m_Qv_souf_max = value;
    }
}
