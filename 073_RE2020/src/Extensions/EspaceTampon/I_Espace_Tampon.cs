using RE2020.Extensions.Base;
using System.Collections.Generic;

namespace RE2020.Extensions.EspaceTampon
{
    /// <summary>
    /// Index and Name are the only members added over NORBEMEX_Data_Base; nothing here forces Index
    /// to be unique across a collection.
    /// </summary>
    public interface NORBEMEX_Data_Espace_Tampon : NORBEMEX_Data_Base
    {
        #region Proprietes

        int Index { get; set; }
        string Name { get; set; }

        #endregion Proprietes
    }

    /// <summary>
    /// The exterior wall collection may be null or empty, so callers must handle both before
    /// iterating.
    /// </summary>
    public interface NORBEMEX_Data_Espace_Tampon_Solarise : NORBEMEX_Data_Espace_Tampon
    {
        #region Proprietes

        List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon> Paroi_Ext_Espace_Tampon_Collection { get; set; }

        #endregion Proprietes
    }
}
