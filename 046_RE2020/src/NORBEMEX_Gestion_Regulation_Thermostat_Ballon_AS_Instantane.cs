namespace RE2020
{
    /// <summary>
    /// Tank thermostat control of an assembly with an instantaneous backup: its Titre V control
    /// module, if any, is built from Data_Gestion_Regulation_Thermostat_Ballon_Extension.
    /// </summary>
    public interface NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane : NORBEMEX_Gestion_Regulation_Thermostat_Ballon
    {
    }
}
