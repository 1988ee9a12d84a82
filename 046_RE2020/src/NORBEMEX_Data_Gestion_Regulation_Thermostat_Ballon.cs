/*
 * Read-only thermostat management types for a tank's base and backup. Both use
 * RT_Gestion_Thermostat_Ballon_Extension.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon
    {
        RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_base { get; }
        RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_appoint { get; }
    }
}
