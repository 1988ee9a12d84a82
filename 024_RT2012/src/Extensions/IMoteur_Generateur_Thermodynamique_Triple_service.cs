/*
 * Exposes separate thermodynamic generators for heating, cooling and ECS, plus a switching-time
 * ratio, without inheriting any generator interface itself.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Generateur_Thermodynamique_Triple_service
    {
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get; }
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement { get; }
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get; }
        double Rat_TempsdeBasculement_Fr { get; }
    }
}
