// Brought from 046_RE2020 (Core/Engine/COMETH_Temp_eieq.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
  /// Computes a temperature from the Heq and Weq values set through its properties, so set both
  /// before calling Calculer_T.
  /// </summary>
  public class COMETH_Temp_eieq : COMETH_Objet, COMETH_ITemperature
  {
    #region Champs de la classe
    private double m_Heq;
    private double m_Weq;
    private double m_Temp_eieq;

    #endregion Champsde là classe

    #region Constructeurs
    public COMETH_Temp_eieq()
      :base()
    {
    }
    #endregion Constructeurs

    #region Accesseurs
    public double Heq
    {
      get { return m_Heq; }
      set { m_Heq = value; }
    }
    public double Weq
    {
      get { return m_Weq; }
      set { m_Weq = value; }
    }
    #endregion Accesseurs

    #region Impléméntation de COMETH_ITempérature
    /// <summary>
    /// Returns the value cached by the last Calculer_T call without recomputing it, so it lags any
    /// later change to Heq or Weq and reads 0 before the first call.
    /// </summary>
    public double Temp_eieq
    {
      get { return m_Temp_eieq; }
    }

    public double Calculer_T(I_COMETH_Enveloppe aEnveloppe)
    {
      // Solves Heq = 1006·T + Weq·(2.5e6 + 1830·T) for T. Example: Heq 50000 and Weq 0.01 give
      // (50000 − 25000) / (1006 + 18.3) ≈ 24.41.
      m_Temp_eieq = (m_Heq - (2.5e6 * m_Weq)) / (1006.0 + (1830.0 * m_Weq));
      return m_Temp_eieq;
    }

    #endregion Impléméntation de COMETH_ITempérature
  }
}
