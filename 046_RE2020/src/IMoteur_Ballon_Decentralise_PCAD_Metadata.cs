/*
 * Metadata contract with a single member, a read-only DataType string.
 */
namespace RE2020
{
    public interface IMoteur_Ballon_Decentralise_PCAD_Metadata
    {
        string DataType { get; }
    }
}
