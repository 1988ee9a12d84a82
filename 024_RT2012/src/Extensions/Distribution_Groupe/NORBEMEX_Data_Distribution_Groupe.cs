/*
 * Extends the base name-and-index data with a group id and a Type_2nd value.
 */
using RT2012.Extensions.Base;
using RT2012.Extensions.Enums;

namespace RT2012.Extensions.Distribution_Groupe
{
    public interface NORBEMEX_Data_Distribution_Groupe : NORBEMEX_Data_Base
    {
        int Id_Gr { get; set; }

        RT_Type_2nd Type_2nd { get; set; }
    }
}
