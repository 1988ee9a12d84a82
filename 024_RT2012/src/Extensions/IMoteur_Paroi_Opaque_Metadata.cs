/*
 * Read-only metadata with a single DataType string for opaque wall engines.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Paroi_Opaque_Metadata
    {
        string DataType { get; }
    }
}
