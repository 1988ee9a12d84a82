/*
 * Exposes one read-only DataType string that callers can read but not set.
 */
namespace RT2012.Extensions.Production_Stockage
{
  public interface IMoteur_Production_Stockage_Extension_Metadata
  {
    string DataType { get; }
  }
}
