/*
 * Joins the ECS intergroup contract with IMoteur_Extension, adding a settable data record and a
 * settable Index that hides the inherited read-only one.
 */
using RT2012.Extensions.Distribution_Groupe;

namespace RT2012.Extensions.Distribution_Intergroupe_ECS
{
    public interface IMoteur_Distribution_Intergroupe_ECS_Extension : IMoteur_Distribution_Intergroupe_ECS,
        IMoteur_Extension
    {
        NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get; set; }
        int Index { get; set; }
    }
}
