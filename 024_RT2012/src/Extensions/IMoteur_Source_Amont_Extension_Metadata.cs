/*
 * Metadata exposing one DataType string, the same shape as the opaque wall metadata.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Source_Amont_Extension_Metadata
    {
        string DataType { get; }
    }
}
