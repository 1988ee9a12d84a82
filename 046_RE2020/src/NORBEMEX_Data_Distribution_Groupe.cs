/*
 * Group distribution data that adds a group id and Type_2nd to the shared name and index.
 */
using RE2020.GARTARADecoration;


namespace RE2020
{
    public interface NORBEMEX_Data_Distribution_Groupe : NORBEMEX_Data_Base
    {        
        int Id_Gr { get; set; }
        RT_Type_2nd Type_2nd { get; set; }        
    }
}
