/*
 * Metadata contract exposing nothing but a read-only DataType string.
 */
namespace RE2020
{
    public interface IMoteur_Emission_Rafraichissement_Direct_Extension_Metadata
    {
        string DataType { get; }
    }
}
