
/*
 * Links a heating inter-group engine to its data. This settable Index hides the inherited get-only
 * one.
 */
namespace RE2020
{
    public interface IMoteur_Distribution_Intergroupe_Chaud_Extension : IMoteur_Distribution_Intergroupe_Chaud, IMoteur_Extension
    {
        NORBEMEX_Data_Distribution_Intergroupe_Chaud Data { get; set; }
        int Index { get; set; }
    }
}
