/*
 * Solarised buffer-space data adds a read-only collection of exterior-wall data to Index and Name.
 */
using RT2012.Extensions.PlugOut;

namespace RT2012.Extensions.EspaceTampon
{
  public interface IRT_Data_Espace_Tampon_Solarise : IRT_Data_Espace_Tampon
  {
    Data_Paroi_Ext_ET_Collection Paroi_Ext_ET_Collection { get; }
  }
}
