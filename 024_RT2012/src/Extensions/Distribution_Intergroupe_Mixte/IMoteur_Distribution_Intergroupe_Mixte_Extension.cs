
/*
 * Joins the mixed intergroup contract with IMoteur_Extension and adds a settable data record and
 * Index.
 */
namespace RT2012.Extensions.Distribution_Intergroupe_Mixte
{
    public interface IMoteur_Distribution_Intergroupe_Mixte_Extension : IMoteur_Distribution_Intergroupe_Mixte, IMoteur_Extension
    {
        NORBEMEX_Data_Distribution_Intergroupe_Mixte Data { get; set; }
        int Index { get; set; }
    }
}
