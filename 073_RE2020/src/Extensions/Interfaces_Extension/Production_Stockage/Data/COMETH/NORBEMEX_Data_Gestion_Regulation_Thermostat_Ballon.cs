/*
 * Read-only contract exposing how the base and backup thermostats of a storage tank are managed,
 * both typed by RT_Gestion_Thermostat_Ballon_Extension.
 */
using RE2020.Extensions.Interfaces_Extension.Enums.RE2020.Extensions.Enums;
using RE2020.Extensions.Production_Stockage;

namespace RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH
{
    /// <summary>
    /// Both properties are getters only, so implementers decide where the values come from.
    /// </summary>
    public interface NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon
    {
        /// <summary>
        /// Recherche le Type_gestion_th_Base
        /// </summary>
        RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_base { get; }

        /// <summary>
        /// Recherche le Type_gestion_th_appoint
        /// </summary>
        RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_appoint { get; }
    }
}
