/*
 * Exposes one read-only string, DataType, that callers can read but not set.
 */
namespace RT2012.Extensions.EspaceTampon
{
  public interface IMoteur_Espace_Tampon_Extension_Metadata
  {
    string DataType { get; }
  }
}
