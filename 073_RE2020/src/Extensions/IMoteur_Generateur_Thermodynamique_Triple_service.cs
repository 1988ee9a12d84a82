/*
 * Follows the double-service pattern with a third inner instance for Refroidissement and adds
 * Rat_TempsdeBasculement_Fr. That property has the same name and type as in
 * IMoteur_Generateur_Thermodynamique_Triple_service_Temps_Bascul, so one public property satisfies
 * both contracts.
 */
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Generateur_Thermodynamique_Triple_service : IMoteur_Generateur_Thermodynamique
    {
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get; }
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement { get; }
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get; }
        double Rat_TempsdeBasculement_Fr { get; }
    }
}
