// Brought from 046_RE2020 (Core/Engine/COMETH_Flux_sh.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
  /// <summary>
  /// Totals the heat flux through opaque walls and linear junctions. For each wall it takes the
  /// stored Flux_sh_s and Flux_sh_vc, and for each linear element it computes both parts.
  /// </summary>
  public class COMETH_Flux_sh 
  {
    private COMETH_Lineaire_Collection m_Lineaire_Collection;
    private COMETH_Paroi_Opaque_Collection m_Paroi_Opaque_Collection;

    public COMETH_Flux_sh()
    {
    }

    public COMETH_Paroi_Opaque_Collection Paroi_Opaque_Collection
    { 
        get { return m_Paroi_Opaque_Collection; }
        set { m_Paroi_Opaque_Collection = value; }
    }

    public COMETH_Lineaire_Collection Lineare_Collection
    { 
        get { return m_Lineaire_Collection; }
        set { m_Lineaire_Collection = value; }
    }

    /// <summary>
    /// Both collections must be set, or the foreach throws; an empty collection adds 0. Wall terms
    /// are read as properties, while linear terms are computed on every call.
    /// </summary>
    public double Calcul_Flux_sh()
    {
      double sigmaphi_i_LNC_t = 0;
      double sigmaphi_j_t = 0;
      foreach (IMoteur_Paroi_Opaque po in Paroi_Opaque_Collection)
      {
        sigmaphi_i_LNC_t += po.Flux_sh_s + po.Flux_sh_vc;
      }
      foreach (COMETH_Lineaire l in Lineare_Collection)
      {
        sigmaphi_j_t += l.Calcul_Flux_sh_vc() + l.Calcul_Flux_sh_s();
      }
      return sigmaphi_i_LNC_t + sigmaphi_j_t;
    }

  }
}
