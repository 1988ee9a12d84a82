// Brought from 046_RE2020 (Core/Engine/COMETH_Temp_em.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
  /// Adds to the outdoor temperature the Flux_sh flux multiplied by the sum of the Rms and Rem
  /// resistances; Flux_sh, Rms and Rem must be assigned before Calculer_T.
  /// </summary>
  public class COMETH_Temp_em : COMETH_Objet, COMETH_ITemperature
  {
    #region Champs de la classe
    private COMETH_Flux_sh m_COMETH_Flux_sh;
    private COMETH_Rem m_COMETH_Rem;
    private COMETH_Rms_q m_COMETH_Rms;
    /// <summary>
    /// Holds the flux from the last Calculer_T call and is exposed read-only through Phi_sh.
    /// </summary>
    private double m_Phi_sh;
    #endregion Champs de la classe

    #region Constructeurs
    public COMETH_Temp_em()
      :base()
    {
    }

    #endregion Constructeurs

    #region Accesseurs
    public COMETH_Flux_sh Flux_sh
    {
      get { return m_COMETH_Flux_sh; }
      set { m_COMETH_Flux_sh = value; }
    }

    public COMETH_Rem Rem
    {
      get { return m_COMETH_Rem; }
      set { m_COMETH_Rem = value; }
    }

    public COMETH_Rms_q Rms
    {
      get { return m_COMETH_Rms; }
      set { m_COMETH_Rms = value; }
    }

    public double Phi_sh
    {
      get { return m_Phi_sh; }
    }
    #endregion Accesseurs

    #region Implémentation de COMETH_ITempérature
    public double Calculer_T(I_COMETH_Enveloppe aEnveloppe)
    {
      m_Phi_sh = Flux_sh.Calcul_Flux_sh();
      // A zero flux returns the outdoor temperature unchanged without calling Calculer_R on Rms or
      // Rem.
      if (m_Phi_sh != 0)
      {
        // Example: flux 100 with Rms 0.02 and Rem 0.03 gives 100 × 0.05 = 5, so an outdoor 10
        // yields 15.
        double aRemCost = m_Phi_sh * (Rms.Calculer_R(aEnveloppe) + Rem.Calculer_R(aEnveloppe));
        return Climat.Theta_ext.Valeur + aRemCost;
      }
      else
        return Climat.Theta_ext.Valeur;
    }

    #endregion Implémentation de COMETH_ITempérature
  }
}
