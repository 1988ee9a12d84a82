/*
 * Metadata contract with a single read-only DataType string.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Emission_Rafraichissement_Direct_Extension_Metadata
    {
        string DataType { get; }
    }
}
