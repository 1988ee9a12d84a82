/*
 * Input contract for a group distribution: the base name and index, plus a group index and a
 * secondary circuit type.
 */
using RE2020.Extensions.Base;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Groupe;

namespace RE2020.Extensions.Distribution_Groupe
{
    public interface NORBEMEX_Data_Distribution_Groupe : NORBEMEX_Data_Base
    {
        #region Properties
        int Id_Gr { get; set; }
        RT_Type_2nd Type_2nd { get; set; }
        #endregion
    }
}
