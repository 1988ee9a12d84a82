/// <summary>
/// A thermodynamic generator that also exposes two further generators through read-only properties,
/// one for heating and one for cooling.
/// </summary>
public interface IMoteur_Generateur_Thermodynamique_Reversible : RT2012.Extensions.IMoteur_Generateur_Thermodynamique
{
    RT2012.Extensions.IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get; }
    RT2012.Extensions.IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement { get; }
}
