// Brought from 046_RE2020 (Core/Engine/COMETH_Rei.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Enveloppe;
namespace COMETH
{
  public class COMETH_Rei : COMETH_Objet, COMETH_IResistance
  {
    #region Champs de la classe
    private double m_Meq;
    private double m_Rei;
    /// <summary>
    /// Default until Weq is set. With Meq = 1 it gives 1006 + 1830 × 0.002 = 1009.66 in Calculer_H,
    /// and 1 / 1009.66 ≈ 0.00099 in Calculer_R.
    /// </summary>
    private double m_Weq = 0.002;

    #endregion Champs de la classe

    #region Constructeurs
    public COMETH_Rei()
      :base()
    {
    }

    #endregion Constructeurs

    #region Accesseurs

    public double Weq
    {
      get { return m_Weq; }
      set { m_Weq = value; }
    }
    public double Meq
    {
      get { return m_Meq; }
      set { m_Meq = value; }
    }

    #endregion Accesseurs

    #region Implementation de COMETH_IResistance
    /// <summary>
    /// Holds 0 until Calculer_R has run, and is not refreshed when Meq or Weq change afterwards.
    /// </summary>
    public double R
    {
      get { return m_Rei; }
    }

    /// <summary>
    /// Ignores the envelope and stores nothing. Its result is the reciprocal of Calculer_R's.
    /// </summary>
    public double Calculer_H(I_COMETH_Enveloppe aEnveloppe)
    {
      return m_Meq * (1006 + 1830 * m_Weq);
    }

    /// <summary>
    /// Caches the reciprocal for R. With Meq = 0 the double division yields positive infinity.
    /// </summary>
    public double Calculer_R(I_COMETH_Enveloppe aEnveloppe)
    {
      m_Rei = 1.0 / (m_Meq * (1006 + 1830 * m_Weq));
      return m_Rei;
    }

    #endregion Implementation de COMETH_IResistance
  }
}
