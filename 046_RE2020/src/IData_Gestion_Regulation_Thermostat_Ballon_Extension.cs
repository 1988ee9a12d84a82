namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V tank thermostat control.
    /// </summary>
    public interface IData_Gestion_Regulation_Thermostat_Ballon_Extension : IRT_Data_Gestion_Regulation_Thermostat_Ballon, IData_Extension
    {
    }
}
