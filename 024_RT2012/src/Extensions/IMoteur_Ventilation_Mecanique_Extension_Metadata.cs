/*
 * Metadata with one DataType string, the same shape as the other engine metadata interfaces.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Ventilation_Mecanique_Extension_Metadata
    {
        string DataType { get; }
    }
}
