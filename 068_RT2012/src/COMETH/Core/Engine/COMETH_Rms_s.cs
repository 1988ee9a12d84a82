// Brought from 046_RE2020 (Core/Engine/COMETH_Rms_s.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Enveloppe;
namespace COMETH
{
  /// <summary>
  /// Resistance derived from the Ams value of the attached COMETH_Inertie; neither Calculer method
  /// reads its envelope argument.
  /// </summary>
  public class COMETH_Rms_s : COMETH_Objet, COMETH_IResistance
  {
    #region COMETH_IResistance Membres
    private COMETH_Inertie m_COMETH_Inertie;
    private double m_Rms_s; 
    
    public double R
    {
      get { return m_Rms_s; }
    }

    /// <summary>
    /// Must be set before Calculer_H or Calculer_R, because both dereference it.
    /// </summary>
    public COMETH_Inertie Inertie
    { 
      get { return m_COMETH_Inertie; }
      set { m_COMETH_Inertie = value; }
    }

    public double Calculer_H(I_COMETH_Enveloppe aEnveloppe)
    {
      return m_COMETH_Inertie.Ams * 9.1;
    }

    public double Calculer_R(I_COMETH_Enveloppe aEnveloppe)
    {
      // Caches the reciprocal of Ams × 9.1 for R. Ams 50 gives H = 455 and R ≈ 0.0022. Ams 0 gives
      // positive infinity.
      m_Rms_s = 1.0 / ( m_COMETH_Inertie.Ams * 9.1);
      return m_Rms_s;
    }


    #endregion COMETH_IResistance Membres


    public COMETH_Rms_s()
    {
    }
  }
}
