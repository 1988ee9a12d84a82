/*
 * Exposes four read-only Rat_TempsdeBasculement values. It does not inherit the triple-service
 * contract, so a class must implement both to be usable as either.
 */
namespace RE2020.Extensions
{
    public interface IMoteur_Generateur_Thermodynamique_Triple_service_Temps_Bascul
    {
        double Rat_TempsdeBasculement_Fr { get; }
        double Rat_TempsdeBasculement_Fr_Ecs { get; }
        double Rat_TempsdeBasculement_Ch_Ecs { get; }
        double Rat_TempsdeBasculement_Ecs_Ch { get; }
    }
}
