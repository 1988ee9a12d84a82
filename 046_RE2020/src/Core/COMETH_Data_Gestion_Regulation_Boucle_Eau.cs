/*
 * Generation regulation data that also implements NORBEMEX_Gestion_Regulation_Boucle_Eau; it
 * inherits all seven collections and adds the R_eff_trBE setting.
 */
using RE2020.Core.Engine;
using System.Xml.Serialization;

namespace RE2020.Core
{
  class COMETH_Data_Gestion_Regulation_Boucle_Eau :
      COMETH_Data_Gestion_Regulation_Generation
      , NORBEMEX_Gestion_Regulation_Boucle_Eau
  {
    public COMETH_Data_Gestion_Regulation_Boucle_Eau() : base()
    {
    }

    public double R_eff_trBE { get; set; }
  }
}
