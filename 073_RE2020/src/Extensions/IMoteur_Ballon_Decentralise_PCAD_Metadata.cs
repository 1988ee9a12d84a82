/*
 * Declares a single read-only string, DataType, as this contract's only member.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Ballon_Decentralise_PCAD_Metadata
    {
        string DataType { get; }
    }
}
