// Brought from 046_RE2020 (Core/Engine/COMETH_Permeabilite.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH;

/// <summary>
/// Air leakage path of the envelope. It turns a pressure difference across the path into volume and
/// mass flow with a power law, and one overload adds its mass flow into a ventilation calculation's
/// total.
/// </summary>
public sealed class COMETH_Permeabilite : COMETH_Objet, I_COMETH_Transparence_Enveloppe
{
    private double m_Cdef;
    private double m_Z;
    /// <summary>
    /// Default exponent; Copy replaces it with the input's n.
    /// </summary>
    private double m_Exposant = 2.0 / 3.0;
    private double m_Cp;

    private double m_Qm;
    private double m_DeltaP;
    private double m_H_v_def;
    private double m_Rho_Int;

    private double m_W_Int;

    public COMETH_Permeabilite(NORBEMEX_Permeabilite aPermea)
    {
        Copy(aPermea);
    }

    public double Cdef
    {
        get => m_Cdef;
        set => m_Cdef = value;
    }

    public double Z
    {
        get => m_Z;
        set => m_Z = value;
    }

    public double Cp
    {
        get => m_Cp;
        set => m_Cp = value;
    }

    private double Exposant => m_Exposant;

    public double Qm
    {
        get => m_Qm;
        set => m_Qm = value;
    }


    public double H_v_def => m_H_v_def;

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

    public void Copy(NORBEMEX_Permeabilite aPermea)
    {
        m_Cdef = aPermea.Cdef;
        m_Z = aPermea.Z;
        m_Exposant = aPermea.n;
        m_Cp = aPermea.Cp;
    }

    public double Calcul_Debit_Volumique(double aDeltaP)
    {
        // Power law that keeps the sign of the difference. Example: Cdef 0.5, exponent 2/3 and
        // aDeltaP -8 give -(0.5 * 8^(2/3)) = -2; aDeltaP 0 gives 0.
        return Math.Sign(aDeltaP) * m_Cdef * Math.Pow(Math.Abs(aDeltaP), m_Exposant);
    }

    public double Calcul_Debit_Massique(double aDeltP, double aRho)
    {
        var Qv = Calcul_Debit_Volumique(aDeltP);

        m_DeltaP = aDeltP;

        // A positive difference uses the exterior density, while zero or a negative difference
        // uses the density the caller passes.
        if (aDeltP > 0)
        {
            m_Qm = Qv * Climat.Rho_ext.Valeur;
        }
        else
        {
            m_Qm = Qv * aRho;
        }

        // H_v_def is |Qm| times 1006, so it is never negative whatever the flow direction.
        m_H_v_def = Math.Abs(m_Qm) * 1006;

        return m_Qm;
    }

    public double Calcul_Diff_Pression(double aPib, double aRho)
    {
        var P_Calc = 0.0;
        var Rho_Ext = Climat.Rho_ext.Valeur;
        // Example with both densities 1.2, Cp 0.5, wind 4, Z 2 and aPib 0: P_Vent = 4.8 - 23.544 =
        // -18.744 and P_Calc = -23.544, so the result is 4.8. The height terms cancel when the two
        // densities match.
        var P_Vent = (0.5 * m_Cp * Rho_Ext * Math.Pow(Climat.Vent.Valeur, 2)) - (9.81 * m_Z * Rho_Ext);
        P_Calc = aPib - (aRho * (9.81 * m_Z));
        return P_Vent - P_Calc;
    }

    public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
    {
        // Reads m_Rho_Int and m_W_Int, which must be set through Rho_Int and W_Int before this
        // call.
        m_DeltaP = Calcul_Diff_Pression(aCalculVentil.Pib, m_Rho_Int);

        var Qv = 0.0;

        Qv = Calcul_Debit_Volumique(m_DeltaP);

        if (m_DeltaP > 0)
        {
            m_Qm = Qv * Climat.Rho_ext.Valeur;
            var wesite = Climat.Wesite.Valeur;
            // Adds a humidity-corrected mass flow; for example, w 0.01 scales Qm by 1.01 / 1.0161,
            // about 0.994. This overload leaves H_v_def unchanged.
            aCalculVentil.Debit_Massique_Total += m_Qm * (1 + wesite) / (1 + (wesite * 28.976 / 18));
            return;
        }

        m_Qm = Qv * m_Rho_Int;
        aCalculVentil.Debit_Massique_Total += m_Qm * (1 + m_W_Int) / (1 + (m_W_Int * 28.976 / 18));
    }
}
