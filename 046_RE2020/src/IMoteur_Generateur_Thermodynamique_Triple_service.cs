using System;

namespace RE2020
{
    /// <summary>
    /// PAC thermodynamique triple service chauffage, froid et ECS -Pour les types g44 à g49
    /// </summary>
    public interface IMoteur_Generateur_Thermodynamique_Triple_service: IMoteur_Generateur_Thermodynamique
    {
        /// <summary>
        /// Generateur thermo chauffage connecté au systeme Double service
        /// </summary>
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get; }
        /// <summary>
        /// Generateur thermo Refroidissement connecté au systeme Double service
        /// </summary>
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement { get; }
        /// <summary>
        /// Generateur thermo ECS connecté au systeme Double service
        /// </summary>
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get; }
        /// <summary>
        /// Same name and type as on IMoteur_Generateur_Thermodynamique_Triple_service_Temps_Bascul.
        /// One public property on a class implementing both satisfies both.
        /// </summary>
        double Rat_TempsdeBasculement_Fr { get; }
    }
    /// <summary>
    /// Stand-alone interface with no base. It adds the four switching-time ratios without requiring
    /// the triple-service contract.
    /// </summary>
    public interface IMoteur_Generateur_Thermodynamique_Triple_service_Temps_Bascul
    {
        /// <summary>
        /// Each ratio is named for the pair of services switched between: Fr, Fr/Ecs, Ch/Ecs,
        /// Ecs/Ch.
        /// </summary>
        double Rat_TempsdeBasculement_Fr { get; }
        double Rat_TempsdeBasculement_Fr_Ecs { get; }
        double Rat_TempsdeBasculement_Ch_Ecs { get; }
        double Rat_TempsdeBasculement_Ecs_Ch { get; }

    }
}
