// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Souffle_Aeration.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH;

public class COMETH_Ventil_Specifique_Souffle_Aeration : COMETH_Ventil_Specifique_Base_Souffle, IMoteur_Ventil_Specifique_Souffle
{
    protected int m_Index_Aeration;
    /// <summary>
    /// Design rates by mode: index 0 holds the unoccupied rate and index 1 the occupied rate, with
    /// no leakage term.
    /// </summary>
    protected double[] m_Qv_souf_dep;
    private double m_Qv_souf_max;

    public COMETH_Ventil_Specifique_Souffle_Aeration(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit): base(aBouche_Conduit)
    {
        // Allocated before Copy, which writes both entries.
        m_Qv_souf_dep = new double[System.Enum.GetValues(typeof(E_Mode_Fonctionnement)).Length];

        Copy(aBouche_Conduit);
    }

    public int Index_Aeration
    {
        get => m_Index_Aeration;
        set => m_Index_Aeration = value;
    }
    public double Qv_souf_max
    {
        get => m_Qv_souf_max;
        set => m_Qv_souf_max = value;
    }
    /// <summary>
    /// Always reads 0 and ignores any value written.
    /// </summary>
    public double C_vent_Qv { get => 0; set { } }

    public void Copy(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit)
    {
        Copie(aBouche_Conduit);
        m_Qv_souf_dep[0] = aBouche_Conduit.Qv_souf_dep_inocc;
        m_Qv_souf_dep[1] = aBouche_Conduit.Qv_souf_dep_occ;
        // The maximum is the occupied design rate, copied as is.
        m_Qv_souf_max = aBouche_Conduit.Qv_souf_dep_occ;
        m_Index_Aeration = aBouche_Conduit.Index_Aeration;
    }

    public void Calcul_Debits_Volumiques()
    {
        // The schedule value picks the rate directly. The conduit rate equals it because no
        // leakage is counted.
        m_Ven_State = m_Ivent[this.Cadenceur.T_Simul.Valeur];
        m_Qv_souf = m_Qv_souf_dep[m_Ven_State];
        m_Qv_souf_cond = m_Qv_souf;
    }

    /// <summary>
    /// Adds nothing to the aggregated mass flow.
    /// </summary>
    public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil) { }
}
