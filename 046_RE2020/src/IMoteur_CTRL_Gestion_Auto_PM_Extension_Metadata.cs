/*
 * Metadata contract that exposes just one read-only DataType string.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface IMoteur_CTRL_Gestion_Auto_PM_Extension_Metadata
    {
        string DataType { get; }
    }
}
