/*
 * Holds one Chaud and one ECS intergroup extension behind read-only properties, so a mixed
 * distribution exposes both sides without setters.
 */
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;


namespace RT2012.Extensions.Distribution_Intergroupe_Mixte
{
    public interface IMoteur_Distribution_Intergroupe_Mixte
    {
        IMoteur_Distribution_Intergroupe_Chaud_Extension Distrib_Intergp_Chaud { get; }
        IMoteur_Distribution_Intergroupe_ECS_Extension Distrib_Intergp_ECS { get; }
    }
}
