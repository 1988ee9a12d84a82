namespace RE2020
{
    /// <summary>
    /// Engine of a Titre V tank thermostat control.
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension : IMoteur_Gestion_Regulation_Thermostat_Ballon, IMoteur_Extension
    {
    }
}
