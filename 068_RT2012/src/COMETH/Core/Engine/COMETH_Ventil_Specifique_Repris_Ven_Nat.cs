// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Repris_Ven_Nat.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH;

public class COMETH_Ventil_Specifique_Repris_Ven_Nat : COMETH_Ventil_Specifique_Base_Repris, IMoteur_Ventil_Specifique_Repris
{
    public double Qv_rep_max { get; set; }
    /// <summary>
    /// Single design rate with no per-mode split. It stays 0 unless set through Qv_rep_dep.
    /// </summary>
    protected double m_Qv_rep_dep;
    protected double m_Qv_rep_fuite;
    protected double m_C_vent_Qv;

    /// <summary>
    /// Sets no rates and has no Copy. Qv_rep_dep and Qv_rep_fuite must be assigned through their
    /// properties before Calcul_Debits_Volumiques runs.
    /// </summary>
    public COMETH_Ventil_Specifique_Repris_Ven_Nat()
    {
    }

    public double Qv_rep_dep
    {
        get => m_Qv_rep_dep;
        set => m_Qv_rep_dep = value;
    }

    public double Qv_rep_fuite
    {
        get => m_Qv_rep_fuite;
        set => m_Qv_rep_fuite = value;
    }

    public double C_vent_Qv
    {
        get => m_C_vent_Qv;
        set => m_C_vent_Qv = value;
    }

    public void Calcul_Debits_Volumiques()
    {
        // Example: Qv_rep_dep = 30, Qv_rep_fuite = 10 and m_Ratfuitevc = 0.5 give 35 here and 40
        // for the conduit rate.
        m_Qv_rep = m_Qv_rep_dep + m_Ratfuitevc * m_Qv_rep_fuite;
        m_Qv_rep_cond = m_Qv_rep_dep + m_Qv_rep_fuite;
    }

    public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
    {
        // Same mass-flow conversion as the other outlet classes, with the dry-air to water molar
        // mass ratio 28.976/18.
        aCalculVentil.Debit_Massique_Total += m_Echange_Air.Qmaj * (1 + m_W_Int) / (1 + m_W_Int * 28.976 / 18);
    }

}
