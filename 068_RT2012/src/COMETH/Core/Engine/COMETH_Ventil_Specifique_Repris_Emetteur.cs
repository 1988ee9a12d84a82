// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Repris_Emetteur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Bat.Groupe;

namespace COMETH;

public class COMETH_Ventil_Specifique_Repris_Emetteur : COMETH_Ventil_Specifique_Base_Repris, IMoteur_Ventil_Specifique_Repris
{
    /// <summary>
    /// Groups checked on each step to force the occupied rates. The list starts empty and is filled
    /// through Groupe_List.
    /// </summary>
    private COMETH_Groupe_Collection m_Groupe_List;
    public double Qv_rep_max { get; set; }
    protected double[] m_Qv_rep_tab;
    protected double[] m_Qv_rep_cond_tab;

    public COMETH_Groupe_Collection Groupe_List { get => m_Groupe_List; set => m_Groupe_List = value; }

    /// <summary>
    /// Schedule step of the previous call, 0 before the first call.
    /// </summary>
    private int m_TSimul_1;

    protected double m_Qv_rep_avec_rafnoc;
    private double m_Qv_rep_cond_avec_rafnoc;
    protected double m_C_vent_Qv;

    public double C_vent_Qv
    {
        get => m_C_vent_Qv;
        set => m_C_vent_Qv = value;
    }

    public COMETH_Ventil_Specifique_Repris_Emetteur(NORBEMEX_Bouche_Conduit_Repris aBouche_Conduit) : base(aBouche_Conduit)
    {
        this.Groupe_List = new COMETH_Groupe_Collection();
        m_Qv_rep_tab = new double[System.Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
        // Both tables are allocated before Copy writes entries 0 and 1.
        m_Qv_rep_cond_tab = new double[System.Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
        Copy(aBouche_Conduit);
    }

    public void Copy(NORBEMEX_Bouche_Conduit_Repris aBouche_Conduit)
    {
        Copie(aBouche_Conduit);

        m_Qv_rep_avec_rafnoc = aBouche_Conduit.Qrep_rafnoc + m_Ratfuitevc * aBouche_Conduit.Qv_rep_fuites;
        m_Qv_rep_cond_avec_rafnoc = aBouche_Conduit.Qrep_rafnoc + aBouche_Conduit.Qv_rep_fuites;

        // Example: Qv_rep_dep_inocc = 20, Qv_rep_fuites = 10 and m_Ratfuitevc = 0.5 give 25 here
        // and 30 in conduit entry 0.
        m_Qv_rep_tab[0] = aBouche_Conduit.Qv_rep_dep_inocc + m_Ratfuitevc * aBouche_Conduit.Qv_rep_fuites;
        m_Qv_rep_tab[1] = aBouche_Conduit.Qv_rep_dep_occ + m_Ratfuitevc * aBouche_Conduit.Qv_rep_fuites;

        m_Qv_rep_cond_tab[0] = aBouche_Conduit.Qv_rep_dep_inocc + aBouche_Conduit.Qv_rep_fuites;
        m_Qv_rep_cond_tab[1] = aBouche_Conduit.Qv_rep_dep_occ + aBouche_Conduit.Qv_rep_fuites;

        Qv_rep_max = aBouche_Conduit.Qv_rep_dep_occ;

        // A zero design rate gives -1e-6, times m_Ratfuitevc when that is nonzero. The conduit
        // entry gets -1e-6 unscaled.
        if (aBouche_Conduit.Qv_rep_dep_inocc == 0)
        {
            if (m_Ratfuitevc != 0)
                m_Qv_rep_tab[0] = m_Ratfuitevc * -System.Math.Pow(10, -6);
            else
                m_Qv_rep_tab[0] = -System.Math.Pow(10, -6);
            m_Qv_rep_cond_tab[0] = -System.Math.Pow(10, -6);
        }

        if (aBouche_Conduit.Qv_rep_dep_occ == 0)
        {
            if (m_Ratfuitevc != 0)
                m_Qv_rep_tab[1] = m_Ratfuitevc * -System.Math.Pow(10, -6);
            else
                m_Qv_rep_tab[1] = -System.Math.Pow(10, -6);
            m_Qv_rep_cond_tab[1] = -System.Math.Pow(10, -6);
        }

        m_Index_Systeme_Mecanique = aBouche_Conduit.Index_Systeme_Mecanique;
    }

    public void Calcul_Debits_Volumiques()
    {
        // This early return leaves m_Ven_State and m_TSimul_1 as they were.
        if (I_rafnoc_active == 1)
        {
            m_Qv_rep = m_Qv_rep_avec_rafnoc;
            m_Qv_rep_cond = m_Qv_rep_cond_avec_rafnoc;

            return;
        }

        m_Ven_State = 0;
        // The loop stops at the first group that is either in need while the previous step's
        // schedule was 0, or in relaunch; && binds before ||.
        foreach (COMETH_Groupe lGroupe in m_Groupe_List)
        {
            if (m_Ivent[m_TSimul_1] == 0 && lGroupe.Croisement_Emetteur_Rc.Is_En_Besoin
                || lGroupe.Relance.Irelance)
            {
                m_Ven_State = 1;
                break;
            }
        }

        int currentTSimul = this.Cadenceur.T_Simul.Valeur;
        // The unoccupied rates are used only when the current schedule is 0 and no group set state
        // 1. Example: a previous schedule of 0 with one group in need gives the occupied rates
        // even though the current schedule is 0.
        if (m_Ivent[currentTSimul] == 0 && m_Ven_State == 0)
        {
            m_Qv_rep = m_Qv_rep_tab[0];
            m_Qv_rep_cond = m_Qv_rep_cond_tab[0];
        }
        else
        {
            m_Qv_rep = m_Qv_rep_tab[1];
            m_Qv_rep_cond = m_Qv_rep_cond_tab[1];
            m_Ven_State = 1;
        }

        // Stored for the next call's group test.
        m_TSimul_1 = currentTSimul;
    }

    public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
    {
        aCalculVentil.Debit_Massique_Total += m_Echange_Air.Qmaj * (1 + m_W_Int) / (1 + m_W_Int * 28.976 / 18);
    }
}
