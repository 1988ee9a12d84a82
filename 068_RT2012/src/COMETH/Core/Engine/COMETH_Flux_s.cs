// Brought from 046_RE2020 (Core/Engine/COMETH_Flux_s.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
  /// Computes the radiative heat flux on the surface node. It has the same shape as Flux_m but uses
  /// its own factors, Frsd for the solar part and Frs for internal gains and recoverable losses.
  /// </summary>
  public class COMETH_Flux_s : COMETH_IFlux
  {

    private double m_Fsa;
    private double m_Frs;
    private double m_Frsd;
    private COMETH_Inertie m_COMETH_Inertie;
    private COMETH_Res m_COMETH_Res;
    private COMETH_Apport_Interne_Collection m_COMETH_Apport_Interne_Collection;
    private COMETH_Eclairage_Collection m_Eclairage_Collection;
    private COMETH_Enveloppe m_COMETH_Enveloppe;
    private COMETH_Flux_sd m_COMETH_Flux_sd;
    private COMETH_Calcul_Pertes_Recuperables m_Pertes_Recuperable;
    /// <summary>
    /// This default is always replaced by the constructor argument, which also sizes the envelope
    /// built there.
    /// </summary>
    private double m_Agr = 50;

    /// <summary>
    /// Inertie, Res, Eclairage_Collection, Flux_sd, Apport_Interne and Pertes_Recuperable remain
    /// null until set through their properties.
    /// </summary>
    public COMETH_Flux_s(double aAgr)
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

    public COMETH_Inertie Inertie
    {
      get { return m_COMETH_Inertie; }
      set { m_COMETH_Inertie = value; }
    }

    public COMETH_Res Res
    {
      get { return m_COMETH_Res; }
      set { m_COMETH_Res = value; }
    }

    internal COMETH_Apport_Interne_Collection Apport_Interne
    {
      get { return m_COMETH_Apport_Interne_Collection; }
      set { m_COMETH_Apport_Interne_Collection = value; }
    }

    public COMETH_Eclairage_Collection Eclairage_Collection
    { 
      get { return m_Eclairage_Collection; }
      set { m_Eclairage_Collection = value; }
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

    public double Frs
    {
      get { return m_Frs; }
      set { m_Frs = value; }
    }

    public double Frsd
    {
      get { return m_Frsd; }
      set { m_Frsd = value; }
    }

    public COMETH_Calcul_Pertes_Recuperables Pertes_Recuperable
    { 
      get { return m_Pertes_Recuperable; }
      set { m_Pertes_Recuperable = value; }
    }

    #region Impléméntation de I_COMETH_Flux

    /// <summary>
    /// Flux_sd, Apport_Interne and Pertes_Recuperable must be assigned before calling; any of them
    /// left null makes this throw NullReferenceException.
    /// </summary>
    public double Calculer_Flux(I_COMETH_Enveloppe aEnveloppe)
    {
      double sigmaphi_int_rad = 0;
      // Adds the radiative part of every internal gain; no gains gives 0.
      foreach (I_COMETH_Apport_Interne app_int in m_COMETH_Apport_Interne_Collection)
      {
        sigmaphi_int_rad = sigmaphi_int_rad + app_int.Phi_Int_Rad;
      }
      // For example, Frsd 0.6, Fsa 0.25 and Flux_sd 200 give 90; Frs 0.5 times (30 + 10) gives 20,
      // for 110 in total. Fsa 1 removes the solar term entirely.
      return m_Frsd * (1.0 - m_Fsa) * Flux_sd.Calcul_Flux_sd() + m_Frs * (sigmaphi_int_rad + m_Pertes_Recuperable.Phi_int_rad);
    }

    #endregion Impléméntation de I_COMETH_Flux

  }
}
