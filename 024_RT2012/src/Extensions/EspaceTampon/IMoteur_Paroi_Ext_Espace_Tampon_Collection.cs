/*
 * A list of buffer-space exterior walls that also reports a read-only Aue_Total.
 */
using System.Collections.Generic;

namespace RT2012.Extensions.EspaceTampon
{
  public interface IMoteur_Paroi_Ext_Espace_Tampon_Collection : IList<IMoteur_Paroi_Ext_Espace_Tampon>
  {
    double Aue_Total { get; }
  }
}
