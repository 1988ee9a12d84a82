// Brought from 046_RE2020 (Core/COMETH_Data_Gestion_Regulation_Boucle_Eau.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Xml.Serialization;

namespace COMETH
{
  /// <summary>
  /// Generation regulation data extended with R_eff_trBE for the water-loop interface.
  /// </summary>
  public class COMETH_Data_Gestion_Regulation_Boucle_Eau :
      COMETH_Data_Gestion_Regulation_Generation
      , NORBEMEX_Gestion_Regulation_Boucle_Eau
  {
    public COMETH_Data_Gestion_Regulation_Boucle_Eau() : base()
    {
    }

    public double R_eff_trBE { get; set; }
  }
}
