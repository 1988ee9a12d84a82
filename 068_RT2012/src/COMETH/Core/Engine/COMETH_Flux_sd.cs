// Brought from 046_RE2020 (Core/Engine/COMETH_Flux_sd.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Baie;
namespace COMETH
{
  public class COMETH_Flux_sd
  {

    private COMETH_Baie_Collection m_Baie_Collection;

    public COMETH_Flux_sd()
    {
    }

    public COMETH_Baie_Collection Baie_Collection
    { 
      get { return m_Baie_Collection; }
      set { m_Baie_Collection = value; }
    }

    /// <summary>
    /// Sums Calcul_Flux_s1_baie over every bay, giving 0 for none. This total is recomputed by each
    /// of the three node flows.
    /// </summary>
    public double Calcul_Flux_sd()
    {
      double sigmaphi_i_t = 0;
      foreach (COMETH_Baie of in m_Baie_Collection)
      {
        sigmaphi_i_t += of.Calcul_Flux_s1_baie();
      }

      return sigmaphi_i_t;
    }

  }
}
