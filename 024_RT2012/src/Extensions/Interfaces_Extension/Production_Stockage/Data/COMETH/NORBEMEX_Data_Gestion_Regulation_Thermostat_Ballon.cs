/*
 * Read-only thermostat management types for a tank's base and appoint parts, each one of the three
 * RT_Gestion_Thermostat_Ballon_Extension values.
 */
namespace RT2012.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH
{
  using RT2012.Extensions.Interfaces_Extension.Enums.RT2012.Extensions.Enums;

  public interface NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon
  {
    RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_base { get; }

    RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_appoint { get; } 
  }
}
