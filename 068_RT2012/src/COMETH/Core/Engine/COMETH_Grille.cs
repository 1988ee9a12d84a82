// Brought from 046_RE2020 (Core/Engine/COMETH_Grille.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Data.Sortie.Ven.Grille;

namespace COMETH;

/// <summary>
/// Ventilation grille modelled as an opening whose signed flow follows the square root of the
/// pressure difference across it.
/// </summary>
public class COMETH_Grille : COMETH_Objet, I_COMETH_Transparence_Enveloppe
{
    private double m_Z;
    private double m_A;
    private double m_Cp;
    private double m_Rho_Int;
    private double m_Qm;
    private double m_Qv;
    private double m_W_Int;
    private COMETH_Data_Sortie_Grille m_Data_Sortie_Grille;

    public double Rho_Int
    {
        get
        {
            return m_Rho_Int;
        }
        set
        {
            m_Rho_Int = value;
        }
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

    public COMETH_Grille(NORBEMEX_Grille aData_Grille, COMETH_Data_Sortie_Grille aData_Sortie_Grille)
    {
        m_Z = aData_Grille.Z;
        m_A = aData_Grille.A;
        m_Cp = aData_Grille.Cp;
        // Registers this instance's hourly output handler on the clock's end-of-hour event.
        Cadenceur.OnEndHour += Injecte_Data_Sortie_Horaire;
        m_Data_Sortie_Grille = aData_Sortie_Grille;
    }

    /// <summary>
    /// The flow coefficient is 0.68·√1.6667·A ≈ 0.878·A. The sign of the pressure difference is
    /// kept, so a negative value gives a negative flow. Example: A = 0.01 and ΔP = 4 give about
    /// 0.0176.
    /// </summary>
    public double Calcul_Debit_Volumique(double aDeltaP)
    {
        var Cj = 0.68 * Math.Pow(1.6666666666666667, 0.5) * m_A;
        m_Qv = Cj * Math.Sign(aDeltaP) * Math.Pow(Math.Abs(aDeltaP), 0.5);
        return m_Qv;
    }

    public double Calcul_Debit_Massique(double aDeltP, double aRho)
    {
        var Qv = 0.0;

        Qv = Calcul_Debit_Volumique(aDeltP);

        // A positive difference is treated as air entering, so the flow carries outdoor density;
        // otherwise it uses the density passed in.
        if (aDeltP > 0)
        {
            m_Qm = Qv * Climat.Rho_ext.Valeur;
            return m_Qm;
        }

        m_Qm = Qv * aRho;
        return m_Qm;
    }

    /// <summary>
    /// Uses the same density choice as above, then adds this grille's flow to the shared total. The
    /// flow is scaled by (1 + W) / (1 + W·28.976/18), with outdoor humidity for inflow and m_W_Int
    /// for outflow.
    /// </summary>
    public void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil)
    {
        var DeltaP = Calcul_Diff_Pression(aCalculVentil.Pib, m_Rho_Int);

        var Qv = 0.0;

        Qv = Calcul_Debit_Volumique(DeltaP);

        if (DeltaP > 0)
        {
            m_Qm = Qv * Climat.Rho_ext.Valeur;
            aCalculVentil.Debit_Massique_Total += m_Qm * (1 + Climat.Wesite.Valeur) / (1 + (Climat.Wesite.Valeur * 28.976 / 18));
            return;
        }

        m_Qm = Qv * m_Rho_Int;
        aCalculVentil.Debit_Massique_Total += m_Qm * (1 + m_W_Int) / (1 + (m_W_Int * 28.976 / 18));
    }

    /// <summary>
    /// The outdoor side is the wind pressure 0.5·Cp·ρext·V² less the hydrostatic drop 9.81·Z·ρext.
    /// The inner side is the base pressure less the same drop using the inner density. A positive
    /// result means the outside pressure is higher, which the flow methods read as inflow.
    /// </summary>
    public double Calcul_Diff_Pression(double aPib, double aRho)
    {
        var P_Calc = 0.0;
        var P_Vent = (0.5 * m_Cp * Climat.Rho_ext.Valeur * Math.Pow(Climat.Vent.Valeur, 2)) - (9.81 * m_Z * Climat.Rho_ext.Valeur);
        P_Calc = aPib - (aRho * 9.81 * m_Z);
        return P_Vent - P_Calc;
    }

    private void Injecte_Data_Sortie_Horaire(object sender, EventArgs e)
    {
        var _Heure = Cadenceur.T_Simul.Valeur;
        // RE2020-only part left out: the output O_Qv, absent from 068's COMETH_Data_Sortie_Grille.
    }
}
