// Brought from 046_RE2020 (Core/Engine/COMETH_Flux_m.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
  /// Computes the radiative heat flux on the mass node. It is Frmd times the part of Flux_sd not
  /// given to air (1 − Fsa), plus Frm times the radiative internal gains and recoverable radiative
  /// losses.
  /// </summary>
  public class COMETH_Flux_m : COMETH_IFlux
    {

    private double m_Fsa;
    private double m_Frm;
    private double m_Frmd;
    private COMETH_Apport_Interne_Collection m_COMETH_Apport_Interne_Collection;
    public COMETH_Inertie m_COMETH_Inertie;
    public COMETH_Enveloppe m_COMETH_Enveloppe;
    private COMETH_Flux_sd m_COMETH_Flux_sd;
    private COMETH_Calcul_Pertes_Recuperables m_COMETH_Pertes_Recuperable;
    /// <summary>
    /// The constructor always overwrites this default and hands the same value to the envelope it
    /// creates.
    /// </summary>
    private double m_Agr = 50;

    public COMETH_Flux_m(double aAgr)
      : base()
    {
      m_Agr = aAgr;
      m_COMETH_Enveloppe = new COMETH_Enveloppe(aAgr);
    }

    public COMETH_Enveloppe Enveloppe
    {
      get { return m_COMETH_Enveloppe; }
      set { m_COMETH_Enveloppe = value; }
    }

    internal COMETH_Apport_Interne_Collection Apport_Interne
    {
      get { return m_COMETH_Apport_Interne_Collection; }
      set { m_COMETH_Apport_Interne_Collection = value; }
    }

    public COMETH_Inertie Inertie
    {
      get { return m_COMETH_Inertie; }
      set { m_COMETH_Inertie = value; }
    }

    public COMETH_Flux_sd Flux_sd
    {
      get { return m_COMETH_Flux_sd; }
      set { m_COMETH_Flux_sd = value; }
    }

    public double Fsa
    {
      get { return m_Fsa; }
      set { m_Fsa = value; }
    }

    public double Frm
    {
      get { return m_Frm; }
      set { m_Frm = value; }
    }

    public double Frmd
    {
      get { return m_Frmd; }
      set { m_Frmd = value; }
    }

    public COMETH_Calcul_Pertes_Recuperables Pertes_Recuperable
    { 
      get { return m_COMETH_Pertes_Recuperable; }
      set { m_COMETH_Pertes_Recuperable = value; }
    }

    #region Impléméntation de I_COMETH_Flux

    /// <summary>
    /// Apport_Interne, Flux_sd and Pertes_Recuperable start null and must be assigned first, or
    /// NullReferenceException is thrown.
    /// </summary>
    public double Calculer_Flux(I_COMETH_Enveloppe aEnveloppe)
    {
      double sigmaphi_int_rad = 0;
      // Reads Phi_Int_Rad, the radiative part, not the convective part Flux_i uses; an empty
      // collection gives 0.
      foreach (I_COMETH_Apport_Interne app_int in m_COMETH_Apport_Interne_Collection)
      {
        sigmaphi_int_rad = sigmaphi_int_rad + app_int.Phi_Int_Rad;
      }
      // For example, Frmd 0.4, Fsa 0.25 and Flux_sd 200 give 60; Frm 0.5 with gains 30 and losses
      // 10 gives 20, so the total is 80. With Fsa 1 the solar term is 0.
      return m_Frmd * (1.0 - m_Fsa) * Flux_sd.Calcul_Flux_sd() + m_Frm * (sigmaphi_int_rad + m_COMETH_Pertes_Recuperable.Phi_int_rad);
    }

    #endregion Impléméntation de I_COMETH_Flux

  }
}
