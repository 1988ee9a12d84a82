
/*
 * Joins the Chaud intergroup contract with IMoteur_Extension and adds a settable data record; its
 * settable Index hides the inherited read-only Index.
 */
namespace RT2012.Extensions.Distribution_Intergroupe_Chaud
{
    public interface IMoteur_Distribution_Intergroupe_Chaud_Extension : IMoteur_Distribution_Intergroupe_Chaud,
        IMoteur_Extension
    {
        NORBEMEX_Data_Distribution_Intergroupe_Chaud Data { get; set; }
        int Index { get; set; }
    }
}
