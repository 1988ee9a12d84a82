
/*
 * Pairs the mixed engine, which exposes its heating and hot-water parts, with its data and a
 * settable Index.
 */
namespace RE2020
{
    public interface IMoteur_Distribution_Intergroupe_Mixte_Extension : IMoteur_Distribution_Intergroupe_Mixte, IMoteur_Extension
    {
        NORBEMEX_Data_Distribution_Intergroupe_Mixte Data { get; set; }
        int Index { get; set; }
    }
}
