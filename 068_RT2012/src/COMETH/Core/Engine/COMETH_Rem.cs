// Brought from 046_RE2020 (Core/Engine/COMETH_Rem.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
  /// Both Calculer_ methods dereference Lineare_Collection, Paroi_Opaque_Collection and Rms without
  /// checks, so all three must be set first.
  /// </summary>
  public class COMETH_Rem : COMETH_Objet, COMETH_IResistance
  {
    #region Champs de la classe
    private COMETH_Rms_q m_Rms;
    private COMETH_Lineaire_Collection m_Lineare_Collection;
    private COMETH_Paroi_Opaque_Collection m_Paroi_Opaque_Collection;
    private double m_Rem;

    #endregion Champs de la classe

    #region Constructeurs
    public COMETH_Rem()
      :base()
    {
    }

    #endregion Constructeurs

    #region Accesseurs

    public COMETH_Paroi_Opaque_Collection Paroi_Opaque_Collection
    {
      get { return m_Paroi_Opaque_Collection; }
      set { m_Paroi_Opaque_Collection = value; }
    }

    public COMETH_Rms_q Rms
    { 
      get { return m_Rms; }
      set { m_Rms = value; }
    }

    public COMETH_Lineaire_Collection Lineare_Collection
    { 
      get { return m_Lineare_Collection; }
      set { m_Lineare_Collection = value; }
    }

    #endregion Accesseurs

    #region Impléméntation de COMETH_IResistance
    public double R
    {
      get { return m_Rem; }
    }

    /// <summary>
    /// Removes Rms's conductance from the summed linear and wall conductances S, as for resistances
    /// in series: H = S·Hmq/(Hmq − S). With S = 50 and Hmq = 200 this gives 10000/150 ≈ 66.7. Hmq
    /// equal to S divides by zero, and nothing is cached.
    /// </summary>
    public double Calculer_H(I_COMETH_Enveloppe aEnveloppe)
    {
      double iSum_H_TH1 = Lineare_Collection.Calcul_H_THl_Total();
      double iSum_H_THk = Paroi_Opaque_Collection.Calcul_Total_H_THk();
      double aSum_H_TH =  iSum_H_TH1 + iSum_H_THk;
      double aHmq = Rms.Calculer_H(aEnveloppe);
      return (aSum_H_TH * aHmq) / (aHmq - aSum_H_TH);
    }

    /// <summary>
    /// R = 1/S − Rms's R. For example, 1/50 − 0.005 = 0.015, which is the reciprocal of
    /// Calculer_H's 66.7 when Rms's R is 1/Hmq. The result is stored for R, which reads 0 before
    /// the first call.
    /// </summary>
    public double Calculer_R(I_COMETH_Enveloppe aEnveloppe)
    {
      m_Rem = (1.0 / (Lineare_Collection.Calcul_H_THl_Total() + Paroi_Opaque_Collection.Calcul_Total_H_THk())) - Rms.Calculer_R(aEnveloppe);
      return m_Rem;
    }

    #endregion Impléméntation de COMETH_IResistance
  }
}
