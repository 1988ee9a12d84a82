/*
 * Metadata contract whose only member is the read-only DataType string.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Distribution_Rafraichissement_Direct_Extension_Metadata
    {
        string DataType { get; }
    }
}
