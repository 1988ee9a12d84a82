/*
 * Thermostat management data with both management types inherited and read-only Index and Name
 * added.
 */
namespace RT2012.Extensions.Production_Stockage
{
  using RT2012.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;

  public interface IRT_Data_Gestion_Regulation_Thermostat_Ballon :
      NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon
  {
    int Index { get; }
    string Name { get; }
  }
}
