/*
 * Links a hot-water inter-group engine to its data. This settable Index hides the get-only Index
 * it inherits.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface IMoteur_Distribution_Intergroupe_ECS_Extension : IMoteur_Distribution_Intergroupe_ECS, IMoteur_Extension
    {
        NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get; set; }
        int Index { get; set; }
    }
}
