/*
 * Solarised buffer-space data that adds its list of exterior walls to the buffer-space identity.
 */
using System.Collections.Generic;

namespace RE2020
{
    public interface NORBEMEX_Data_Espace_Tampon_Solarise : NORBEMEX_Data_Espace_Tampon
    {                  
        List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon> Paroi_Ext_Espace_Tampon_Collection { get; set; }                
    }
}
