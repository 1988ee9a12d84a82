/*
 * Metadata contract exposing a single read-only DataType string.
 */
namespace RT2012.Extensions
{
    public interface IRT_Source_Amont_Metadata
    {
        string DataType { get; }
    }
}
