/*
 * Four read-only switching-time ratios, one per name suffix; Ch_Ecs and Ecs_Ch are declared as
 * separate values.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Generateur_Thermodynamique_Triple_service_Temps_Bascul
    {
        double Rat_TempsdeBasculement_Fr { get; }

        double Rat_TempsdeBasculement_Fr_Ecs { get; }

        double Rat_TempsdeBasculement_Ch_Ecs { get; }

        double Rat_TempsdeBasculement_Ecs_Ch { get; }
    }
}
