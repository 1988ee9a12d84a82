using System;

namespace RE2020
{
    /// <summary>
    /// The composite is itself an IMoteur_Generateur_Thermodynamique. It can be passed wherever a
    /// single thermodynamic generator is expected, while exposing its heating and ECS parts.
    /// </summary>
    public interface IMoteur_Generateur_Thermodynamique_Double_service : IMoteur_Generateur_Thermodynamique
    {
        /// <summary>
        /// Generateur thermo chauffage connecté au systeme Double service
        /// </summary>
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get; }
        /// <summary>
        /// Generateur thermo ECS connecté au systeme Double service
        /// </summary>
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get; }
    }
}
