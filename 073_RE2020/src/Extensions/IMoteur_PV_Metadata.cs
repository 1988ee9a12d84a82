/*
 * Metadata contract holding only a read-only DataType string.
 */
namespace RE2020.Extensions
{
    public interface IMoteur_PV_Metadata
    {
        string DataType { get; }
    }
}
