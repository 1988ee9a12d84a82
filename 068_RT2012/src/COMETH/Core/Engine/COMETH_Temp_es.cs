// Brought from 046_RE2020 (Core/Engine/COMETH_Temp_es.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
  /// Adds to the outdoor temperature the Flux_sl flux multiplied by the Res resistance; Flux_sl and
  /// Res must be assigned before Calculer_T.
  /// </summary>
  public class COMETH_Temp_es : COMETH_Objet, COMETH_ITemperature
  {
    #region Champs de la classe
    private COMETH_Flux_sl m_COMETH_Flux_sl;
    private COMETH_Res m_COMETH_Res;
    #endregion Champs de la classe

    #region Constructeurs
    public COMETH_Temp_es():base()
    {
    }
    #endregion Constructeurs

    #region Accesseurs
    public COMETH_Flux_sl Flux_sl
    {
      get { return m_COMETH_Flux_sl; }
      set { m_COMETH_Flux_sl = value; }
    }

    public COMETH_Res Res
    {
      get { return m_COMETH_Res; }
      set { m_COMETH_Res = value; }
    }
    #endregion Accesseurs

    #region Impléméntation de COMETH_ITempérature
    public double Calculer_T(I_COMETH_Enveloppe aEnveloppe)
    {
      // The flux is computed before the test, so Calcul_Flux_sl runs even when the method falls
      // back to the outdoor temperature.
      double aPhiSl = Flux_sl.Calcul_Flux_sl();
      // The guard tests Res's H rather than the flux: when Calculer_H returns zero, Calculer_R is
      // never called and the outdoor temperature is returned. Example: flux 50, R 0.1, outdoor 5
      // gives 10.
      if (Res.Calculer_H(aEnveloppe) != 0)
      {
        return Climat.Theta_ext.Valeur + aPhiSl * Res.Calculer_R(aEnveloppe);
      }
      else
        return Climat.Theta_ext.Valeur;
    }

    #endregion Impléméntation de COMETH_ITempérature
  }
}
