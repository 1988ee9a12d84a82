/*
 * Exposes one read-only DataType string; implementations supply it and callers cannot set it.
 */
namespace RT2012.Extensions.Production_Stockage
{
  public interface IMoteur_Gestion_Regulation_Thermostat_Ballon_Metadata
  {
    string DataType { get; }
  }
}
