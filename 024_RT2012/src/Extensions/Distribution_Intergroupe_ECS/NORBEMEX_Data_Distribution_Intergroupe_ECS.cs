/*
 * Data record for an ECS intergroup distribution: a read-only Index and Name plus a settable list
 * of ECS group data records.
 */
using RT2012.Extensions.Distribution_Groupe_ECS;
using System.Collections.Generic;



namespace RT2012.Extensions.Distribution_Intergroupe_ECS
{
    public interface NORBEMEX_Data_Distribution_Intergroupe_ECS
    {
        int Index { get; }
        string Name { get; }
        List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }
    }
}
