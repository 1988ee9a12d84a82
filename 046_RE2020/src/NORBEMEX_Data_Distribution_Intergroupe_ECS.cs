/*
 * Hot-water inter-group data with a read-only index and name and a settable list of secondary
 * group distributions. It does not extend NORBEMEX_Data_Base.
 */
using System.Collections.Generic;

namespace RE2020
{
    public interface NORBEMEX_Data_Distribution_Intergroupe_ECS
    {

        int Index { get; }
        string Name { get; }
        List<NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection { get; set; }
    }
}
