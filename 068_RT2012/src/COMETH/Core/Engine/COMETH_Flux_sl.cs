// Brought from 046_RE2020 (Core/Engine/COMETH_Flux_sl.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Baie;
namespace COMETH
{
  public class COMETH_Flux_sl 
  {
    private COMETH_Baie_Collection m_Baie_Collection;

    public COMETH_Flux_sl()
    {
    }

    public COMETH_Baie_Collection Baie_Collection
    { 
      get { return m_Baie_Collection; }
      set { m_Baie_Collection = value; }
    }

    /// <summary>
    /// Sums Calcul_Flux_sl_baie over every bay, giving 0 for none. COMETH_Temp_es uses the total as
    /// its outdoor temperature correction.
    /// </summary>
    public double Calcul_Flux_sl()
    {
      double sigmaphi_i_s_l_t = 0;
      foreach(COMETH_Baie b in Baie_Collection)
      {
        sigmaphi_i_s_l_t+= b.Calcul_Flux_sl_baie();
      }
      return sigmaphi_i_s_l_t;
    }


  }
}
