// Brought from 046_RE2020 (Core/Engine/COMETH_Ris.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
  /// Resistance whose conductance is the envelope's total loss-wall area divided by the fixed
  /// m_diviseur set in the constructor.
  /// </summary>
  public class COMETH_Ris : COMETH_Objet, COMETH_IResistance
  {
    #region Constructeurs

    public COMETH_Ris()
      :base()
    {
      m_diviseur = 0.29010989010989013;
    }

    #endregion Constructeurs

    #region Implémentation de COMETH_IRésistance

    public double R
    {
      // Returns 0 until Calculer_R has run; Calculer_H does not update it.
      get { return m_Ris; }
    }

    public double Calculer_H(I_COMETH_Enveloppe aEnveloppe)
    {
      double aH_is = aEnveloppe.A_totale_parois_deperditives / m_diviseur;
      return aH_is;
    }

    public double Calculer_R(I_COMETH_Enveloppe aEnveloppe)
    {
      // Stores and returns the reciprocal of the Calculer_H conductance, so R equals m_diviseur
      // over the area. An area of 100 gives H ≈ 344.7 and R ≈ 0.0029. An area of 0 gives positive
      // infinity rather than an exception.
      m_Ris = 1.0 / ( aEnveloppe.A_totale_parois_deperditives / m_diviseur);
      return m_Ris;
    }

    #endregion Implémentation de COMETH_IRésistance

    #region Champs de la classe
    private double m_diviseur;
    private double m_Ris;
    #endregion Champs de la classe
  }
}
