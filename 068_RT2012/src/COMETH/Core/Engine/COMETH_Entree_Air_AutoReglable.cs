// Brought from 046_RE2020 (Core/Engine/COMETH_Entree_Air_AutoReglable.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH;

/// <summary>
/// Self-regulating air inlet. Flow follows an orifice law with Module up to Delta_P1, a straight
/// line between Delta_P1 and Delta_P2, and an orifice law with Module_Def beyond Delta_P2. Reverse
/// flow uses the nominal coefficient scaled by R.
/// </summary>
public sealed class COMETH_Entree_Air_AutoReglable : COMETH_Objet, I_COMETH_Transparence_Enveloppe
{
    private double m_Z;
    private double m_Delta_P1;
    private double m_Delta_P2;
    private double m_Module;
    private double m_Module_Def;
    private double m_R;
    private double m_Cp;

    private double m_Aj;
    private double m_Cj;

    private double m_Apj;
    private double m_Cpj;

    private double m_Qv1;
    private double m_Qv2;

    private double m_A;
    private double m_B;
    private double m_Rho_Int;
    private double m_Qm;
    private double m_DeltaP;
    private double m_W_Int;


    public COMETH_Entree_Air_AutoReglable(NORBEMEX_Entree_Air_AutoReglable aEntree_Air)
    {
        // Copy must come first, because the coefficient calculation reads the copied Module,
        // Module_Def and thresholds. Changing these through their setters later leaves the
        // coefficients stale until Calcul_Coef_Debit_Section is called again.
        Copy(aEntree_Air);

        Calcul_Coef_Debit_Section();
    }

    public double Z
    {
        get => m_Z;
        set => m_Z = value;
    }

    public double Delta_P1
    {
        get => m_Delta_P1;
        set => m_Delta_P1 = value;
    }

    public double Delta_P2
    {
        get => m_Delta_P2;
        set => m_Delta_P2 = value;
    }

    public double Module
    {
        get => m_Module;
        set => m_Module = value;
    }

    public double Module_Def
    {
        get => m_Module_Def;
        set => m_Module_Def = value;
    }


    public double R
    {
        get => m_R;
        set => m_R = value;
    }

    public double Cp
    {
        get => m_Cp;
        set => m_Cp = value;
    }


    public double Qm
    {
        get => m_Qm;
        set => m_Qm = value;
    }


    public double Rho_Int
    {
        get => m_Rho_Int;
        set => m_Rho_Int = value;
    }

    public double W_Int
    {
        get => m_W_Int;
        set => m_W_Int = value;
    }

    public void Copy(NORBEMEX_Entree_Air_AutoReglable aEntree_Air)
    {
        m_Z = aEntree_Air.Z;
        m_Module = aEntree_Air.Module;
        m_Cp = aEntree_Air.Cp;
        m_Delta_P1 = aEntree_Air.Delta_P1;
        m_Delta_P2 = aEntree_Air.Delta_P2;
        m_Module_Def = aEntree_Air.Module_Def;
        m_R = aEntree_Air.R;
    }

    public void Calcul_Coef_Debit_Section()
    {
        // The section is Module × 1e-4 × √0.5, and Cj multiplies it by 0.68 × √(5/3). Example:
        // Module 30 gives Aj ≈ 0.0021213 and Cj ≈ 0.0018623.
        m_Aj = 0.0001 * m_Module * Math.Pow(10.0 / Math.Abs(20.0), 0.5);
        m_Cj = 0.68 * Math.Pow(1.6666666666666667, 0.5) * m_Aj;
        m_Apj = 0.0001 * m_Module_Def * Math.Pow(10.0 / Math.Abs(20.0), 0.5);
        m_Cpj = 0.68 * Math.Pow(1.6666666666666667, 0.5) * m_Apj;
        m_Qv1 = m_Cj * Math.Pow(Math.Abs(m_Delta_P1), 0.5);
        m_Qv2 = m_Cpj * Math.Pow(Math.Abs(m_Delta_P2), 0.5);
        // m_A and m_B define the line through (Delta_P1, Qv1) and (Delta_P2, Qv2), so the middle
        // branch joins both orifice curves. Delta_P2 must differ from Delta_P1, because their
        // difference is the divisor.
        m_A = (m_Qv2 - m_Qv1) / (m_Delta_P2 - m_Delta_P1);
        m_B = -((m_Qv2 * m_Delta_P1) - (m_Qv1 * m_Delta_P2)) / (m_Delta_P2 - m_Delta_P1);
    }

    public double Calcul_Debit_Volumique(double aDeltaP)
    {
        var result = 0.0;
        // The branches are tested in order and a later match overwrites an earlier one. At exactly
        // Delta_P1 the line gives Qv1, the same value, and at Delta_P2 the Module_Def curve wins.
        if (0 <= aDeltaP && aDeltaP <= m_Delta_P1)
        {
            result = m_Cj * Math.Pow(Math.Abs(aDeltaP), 0.5);
        }

        if (m_Delta_P1 <= aDeltaP && aDeltaP <= m_Delta_P2)
        {
            result = Math.Abs((m_A * aDeltaP) + m_B);
        }

        if (aDeltaP >= m_Delta_P2)
        {
            result = m_Cpj * Math.Pow(Math.Abs(aDeltaP), 0.5);
        }

        if (aDeltaP < 0)
        {
            // A negative pressure difference gives a negative, outward flow: −R × Cj × √|ΔP|,
            // whatever the thresholds.
            result = -m_R * m_Cj * Math.Pow(Math.Abs(aDeltaP), 0.5);
        }

        return result;
    }


    public double Calcul_Debit_Massique(double aDeltP, double aRho)
    {
        var Qv = 0.0;

        Qv = Calcul_Debit_Volumique(aDeltP);

        m_DeltaP = aDeltP;

        // A positive difference means inflow, so the volume is converted with outdoor density.
        // Otherwise the caller's density is used, and zero pressure gives zero flow either way.
        if (aDeltP > 0)
        {
            m_Qm = Qv * Climat.Rho_ext.Valeur;
            return m_Qm;
        }

        m_Qm = Qv * aRho;
        return m_Qm;
    }

    public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
    {
        // Rho_Int and W_Int must be set before this call, since they give the pressure difference
        // and the outgoing humidity correction.
        m_DeltaP = Calcul_Diff_Pression(aCalculVentil.Pib, m_Rho_Int);

        var Qv = 0.0;

        Qv = Calcul_Debit_Volumique(m_DeltaP);

        if (m_DeltaP > 0)
        {
            m_Qm = Qv * Climat.Rho_ext.Valeur;
            // The flow is added to the shared total, weighted by (1+w)/(1+w×28.976/18). Example: w
            // = 0.01 gives 1.01/1.016098 ≈ 0.99400.
            aCalculVentil.Debit_Massique_Total += m_Qm * (1 + Climat.Wesite.Valeur) / (1 + (Climat.Wesite.Valeur * 28.976 / 18));
            return;
        }

        m_Qm = Qv * m_Rho_Int;
        aCalculVentil.Debit_Massique_Total += m_Qm * (1 + m_W_Int) / (1 + (m_W_Int * 28.976 / 18));
    }

    public double Calcul_Diff_Pression(double aPib, double aRho)
    {
        var P_Calc = 0.0;
        // The wind pressure 0.5 × Cp × ρext × V² minus the outdoor column at height Z is compared
        // with the inside pressure at Z. Example: Cp 0.5, ρ 1.2 both sides, V 4, Z 2, Pib −10
        // gives 4.8 − 23.544 − (−10 − 23.544) = 14.8, which is inflow.
        var P_Vent = (0.5 * m_Cp * Climat.Rho_ext.Valeur * Math.Pow(Climat.Vent.Valeur, 2)) - (9.81 * m_Z * Climat.Rho_ext.Valeur);
        P_Calc = aPib - (aRho * 9.81 * m_Z);
        return P_Vent - P_Calc;
    }
}
