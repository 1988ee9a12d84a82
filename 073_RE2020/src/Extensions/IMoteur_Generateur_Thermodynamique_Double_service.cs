/*
 * A unit that is itself an IMoteur_Generateur_Thermodynamique and also exposes, read-only, two
 * inner instances of that same contract for its Chauffage and ECS sides.
 */
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Generateur_Thermodynamique_Double_service : IMoteur_Generateur_Thermodynamique
    {
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get; }
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get; }
    }
}
