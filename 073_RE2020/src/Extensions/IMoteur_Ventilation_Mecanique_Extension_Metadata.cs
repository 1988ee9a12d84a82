/*
 * Metadata contract with a single read-only DataType string.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Ventilation_Mecanique_Extension_Metadata
    {
        string DataType { get; }
    }
}
