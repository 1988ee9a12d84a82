/*
 * Metadata contract with one read-only DataType string.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Paroi_Opaque_Metadata
    {
        string DataType { get; }
    }
}
