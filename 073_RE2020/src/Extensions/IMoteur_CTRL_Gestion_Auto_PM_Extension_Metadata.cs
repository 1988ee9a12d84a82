/*
 * Exposes only a read-only DataType string, the same shape as IMoteur_PV_Metadata and the other
 * Metadata interfaces.
 */
namespace RE2020.Extensions
{
    public interface IMoteur_CTRL_Gestion_Auto_PM_Extension_Metadata
    {
        string DataType { get; }
    }
}
