// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Repris_Aeration.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH;

public class COMETH_Ventil_Specifique_Repris_Aeration : COMETH_Ventil_Specifique_Base_Repris, IMoteur_Ventil_Specifique_Repris
{
    protected int m_Index_Aeration;
    /// <summary>
    /// Design rates by mode: index 0 holds the unoccupied rate and index 1 the occupied rate. No
    /// leakage term is stored or added.
    /// </summary>
    protected double[] m_Qv_rep_dep;
    public COMETH_Ventil_Specifique_Repris_Aeration(NORBEMEX_Bouche_Conduit_Repris aBouche_Conduit) : base(aBouche_Conduit)
    {
        m_Qv_rep_dep = new double[System.Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];
        // Copy fills m_Qv_rep_dep, so the array must be allocated first.
        Copy(aBouche_Conduit);
    }
    public int Index_Aeration
    {
        get => m_Index_Aeration;
        set => m_Index_Aeration = value;
    }
    public double[] Qv_rep_dep => m_Qv_rep_dep;
    public double Qv_rep_max { get; set; }
    /// <summary>
    /// Always reads 0 and ignores any value written.
    /// </summary>
    public double C_vent_Qv { get => 0; set { } }
    public void Copy(NORBEMEX_Bouche_Conduit_Repris aBouche_Conduit)
    {
        Copie(aBouche_Conduit);
        m_Qv_rep_dep[0] = aBouche_Conduit.Qv_rep_dep_inocc;
        m_Qv_rep_dep[1] = aBouche_Conduit.Qv_rep_dep_occ;
        m_Index_Aeration = aBouche_Conduit.Index_Aeration;
    }
    public void Calcul_Debits_Volumiques()
    {
        // The schedule value for the current step picks the rate directly. The conduit rate equals
        // it because no leakage is counted for this kind of outlet.
        m_Ven_State = m_Ivent[this.Cadenceur.T_Simul.Valeur];
        m_Qv_rep = m_Qv_rep_dep[m_Ven_State];
        m_Qv_rep_cond = m_Qv_rep;
    }
    /// <summary>
    /// Adds nothing to the aggregated mass flow.
    /// </summary>
    public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil) { }
}
