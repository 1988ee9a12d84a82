// Brought from 046_RE2020 (Core/Engine/COMETH_Flux_i.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Ecl.Eclairage;
using COMETH.Moteur.Bat.Enveloppe;
namespace COMETH
{
  /// <summary>
  /// Computes the heat flux on the indoor air node on each Calculer_Flux call. It adds the glazing
  /// solar flux, the Fsa share of Flux_sd, the convective internal gains and the recoverable
  /// convective losses, using the objects assigned through the properties.
  /// </summary>
  public class COMETH_Flux_i : COMETH_Objet,COMETH_IFlux
  {
    private double m_Fsa;
    private COMETH_Apport_Interne_Collection m_COMETH_Apport_Interne_Collection;
    private COMETH_Flux_svl m_COMETH_Flux_svl;
    private COMETH_Calcul_Pertes_Recuperables m_COMETH_Pertes_Reccuperable;
    private COMETH_Enveloppe m_COMETH_Enveloppe;
    /// <summary>
    /// The constructor always replaces this default with its argument and also passes that value to
    /// the envelope it builds.
    /// </summary>
    private double m_Agr = 50;

    /// <summary>
    /// Only the envelope is created here. Flux_svl, Flux_sd, Apport_Interne, Pertes_Reccuperable
    /// and Eclairage_Collection stay null until they are assigned.
    /// </summary>
    public COMETH_Flux_i(double aAgr)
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

    public COMETH_Flux_svl Flux_svl
    {
      get { return m_COMETH_Flux_svl; }
      set { m_COMETH_Flux_svl = value; }
    }

    internal COMETH_Apport_Interne_Collection Apport_Interne
    { 
      get { return m_COMETH_Apport_Interne_Collection; }
      set { m_COMETH_Apport_Interne_Collection = value; }
    }
    
    public COMETH_Calcul_Pertes_Recuperables Pertes_Reccuperable
    { 
      get { return m_COMETH_Pertes_Reccuperable; }
      set { m_COMETH_Pertes_Reccuperable = value; }
    }

    private COMETH_Eclairage_Collection m_Eclairage_Collection;
    public COMETH_Eclairage_Collection Eclairage_Collection
    { 
        get {return m_Eclairage_Collection;}
        set { m_Eclairage_Collection = value; }
    }

    private COMETH_Flux_sd m_COMETH_Flux_sd;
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

    #region Impléméntation de I_COMETH_Flux
    /// <summary>
    /// Flux_svl, Flux_sd, Apport_Interne and Pertes_Reccuperable must all be set before this call,
    /// or the foreach or member access throws NullReferenceException.
    /// </summary>
    public double Calculer_Flux(I_COMETH_Enveloppe aEnveloppe)
    {
      double sigmaphi_int_conv = 0;
      // Sums only the convective part of each gain; an empty collection contributes 0.
      foreach (I_COMETH_Apport_Interne app_int in m_COMETH_Apport_Interne_Collection)
      {
        sigmaphi_int_conv = sigmaphi_int_conv + app_int.Phi_Int_Conv;
      }
      // For example, Flux_svl 100, Fsa 0.5, Flux_sd 200, gains 30 and recoverable 20 give 100 +
      // 100 + 30 + 20 = 250. Flux_m and Flux_s weight the remaining (1 − Fsa) of Flux_sd.
      return Flux_svl.Calcul_Flux_svl() + Fsa * Flux_sd.Calcul_Flux_sd() + sigmaphi_int_conv + Pertes_Reccuperable.Phi_int_conv;
    }
    #endregion Impléméntation de I_COMETH_Flux
  }
}
