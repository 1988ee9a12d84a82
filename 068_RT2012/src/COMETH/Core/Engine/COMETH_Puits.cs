// Brought from 046_RE2020 (Core/Engine/COMETH_Puits.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH;

public abstract class COMETH_Puits : COMETH_Objet
{
    protected double m_Z;
    protected double m_AH;
    protected double m_VS;
    protected double m_T_AM;
    protected double m_Delta_T_A;

    protected double m_gm;

    protected double m_Tsol;

    public int is_survent_Puits_active { get; set; }


    /// <summary>
    /// Must run after m_Z is set, since both coefficients are polynomials in depth and a later
    /// change of m_Z does not update them; the amplitude factor is clamped at 0. For m_Z = 0, m_AH
    /// is 1 and m_VS is 24 × 0.1786 = 4.2864.
    /// </summary>
    protected void Init_Temp_Sol()
    {
        m_T_AM = Climat.TAM;

        m_Delta_T_A = Climat.Delta_Ta;

        m_AH = Math.Max(0, 1 - (0.1993 * m_Z) + (0.01381 * Math.Pow(m_Z, 2)) - (0.000335 * Math.Pow(m_Z, 3)));

        m_VS = 24 * (0.1786 + (10.298 * m_Z) - (1.0156 * Math.Pow(m_Z, 2)) + (0.3385 * Math.Pow(m_Z, 3)) - (0.0195 * Math.Pow(m_Z, 4)));
    }

    public double Temperature_Sol()
    {
        // Reads the simulation time from Cadenceur, so each call follows the current step; m_gm
        // scales the whole result.
        m_Tsol = m_gm * (m_T_AM - (m_AH * m_Delta_T_A * Math.Sin(0.0007172585967099984 * (Cadenceur.T_Simul.Valeur - m_VS + 600))));

        return m_Tsol;
    }
}
