/*
 * Exposes a single read-only DataType string as metadata.
 */
namespace RT2012.Extensions.Distribution_Intergroupe_ECS
{
    public interface IMoteur_Distribution_Intergroupe_ECS_Extension_Metadata
    {
        string DataType { get; }
    }
}
