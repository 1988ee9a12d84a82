// Brought from 046_RE2020 (Core/Engine/COMETH_Entree_Air_Fixe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH;

/// <summary>
/// Fixed air inlet: one orifice law over the whole pressure range, with reverse flow scaled by R.
/// Its mass-flow and pressure methods match the self-regulating inlet's.
/// </summary>
public sealed class COMETH_Entree_Air_Fixe : COMETH_Objet, I_COMETH_Transparence_Enveloppe
{
    private double m_Z;
    private double m_Module;
    private double m_Cp;

    private double m_Aj;
    private double m_Cj;
    /// <summary>
    /// The default of 1 only holds until Copy, which overwrites it from the input.
    /// </summary>
    private double m_R = 1;
    private double m_Rho_Int;
    private double m_Qm;
    private double m_DeltaP;
    private double m_W_Int;

    public COMETH_Entree_Air_Fixe(NORBEMEX_Entree_Air_Fixe aEntree_Air)
    {
        Copy(aEntree_Air);

        Calcul_Coef_Debit_Section();
    }


    public double Qm
    {
        get => m_Qm;
        set => m_Qm = value;
    }


    public double W_Int
    {
        get
        {
            return m_W_Int;
        }
        set
        {
            m_W_Int = value;
        }
    }

    public double Rho_Int
    {
        get => m_Rho_Int;
        set => m_Rho_Int = value;
    }

    public void Copy(NORBEMEX_Entree_Air_Fixe aEntree_Air)
    {
        m_Z = aEntree_Air.Z;
        m_Module = aEntree_Air.Module;
        m_R = aEntree_Air.R;
        m_Cp = aEntree_Air.Cp;
    }

    public void Calcul_Coef_Debit_Section()
    {
        // Same coefficients as the self-regulating inlet: Module 30 gives Cj ≈ 0.0018623, so ΔP =
        // 4 gives Qv ≈ 0.0037246.
        m_Aj = 0.0001 * m_Module * Math.Pow(10.0 / Math.Abs(20.0), 0.5);
        m_Cj = 0.68 * Math.Pow(1.6666666666666667, 0.5) * m_Aj;
    }

    public double Calcul_Debit_Volumique(double aDeltaP)
    {
        var result = 0.0;
        // Zero and positive differences flow inward; a negative one flows outward at R times the
        // inward rate for the same |ΔP|.
        if (0 <= aDeltaP)
        {
            result = m_Cj * Math.Pow(Math.Abs(aDeltaP), 0.5);
        }

        if (aDeltaP < 0)
        {
            result = -m_R * m_Cj * Math.Pow(Math.Abs(aDeltaP), 0.5);
        }

        return result;
    }

    public double Calcul_Debit_Massique(double aDeltP, double aRho)
    {
        var Qv = 0.0;

        Qv = Calcul_Debit_Volumique(aDeltP);

        m_DeltaP = aDeltP;

        // Positive ΔP is inflow, converted with outdoor density; otherwise the given density
        // converts the outflow.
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
        // Rho_Int and W_Int must be set beforehand; the result is added to the calculator's
        // Debit_Massique_Total, not returned.
        m_DeltaP = Calcul_Diff_Pression(aCalculVentil.Pib, m_Rho_Int);

        var Qv = 0.0;

        Qv = Calcul_Debit_Volumique(m_DeltaP);

        if (m_DeltaP > 0)
        {
            m_Qm = Qv * Climat.Rho_ext.Valeur;
            aCalculVentil.Debit_Massique_Total += m_Qm * (1 + Climat.Wesite.Valeur) / (1 + (Climat.Wesite.Valeur * 28.976 / 18));
            return;
        }

        m_Qm = Qv * m_Rho_Int;
        // Outflow is weighted by the indoor humidity W_Int, while inflow above uses outdoor
        // humidity.
        aCalculVentil.Debit_Massique_Total += m_Qm * (1 + m_W_Int) / (1 + (m_W_Int * 28.976 / 18));
    }

    public double Calcul_Diff_Pression(double aPib, double aRho)
    {
        var P_Calc = 0.0;
        var Rho_ext = Climat.Rho_ext.Valeur;
        var g = 9.81;
        // A positive result means outdoor pressure at height Z exceeds indoor pressure there. With
        // equal densities the height terms cancel, leaving wind pressure minus Pib.
        var P_Vent = (0.5 * m_Cp * Rho_ext * Math.Pow(Climat.Vent.Valeur, 2)) - ( g * m_Z * Rho_ext);
        P_Calc = aPib - (aRho * g * m_Z);
        return P_Vent - P_Calc;
    }
}
