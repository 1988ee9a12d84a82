/*
 * A thermodynamic generator contract that also exposes two inner generators, one for heating and
 * one for ECS.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Generateur_Thermodynamique_Double_service : IMoteur_Generateur_Thermodynamique, IMoteur_Generateur
    {
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get; }
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_ECS { get; }
    }
}
