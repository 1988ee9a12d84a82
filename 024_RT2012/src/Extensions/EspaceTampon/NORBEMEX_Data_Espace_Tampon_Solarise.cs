/*
 * Serialisable solarised buffer-space data joins the buffer-space and base data contracts and adds
 * a settable list of exterior-wall data.
 */
using RT2012.Extensions.Base;
using System.Collections.Generic;

namespace RT2012.Extensions.EspaceTampon
{
  public interface NORBEMEX_Data_Espace_Tampon_Solarise : NORBEMEX_Data_Espace_Tampon, NORBEMEX_Data_Base
  {
    List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon> Paroi_Ext_Espace_Tampon_Collection { get; set; }
  }
}
