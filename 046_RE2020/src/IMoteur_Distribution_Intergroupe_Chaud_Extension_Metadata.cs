/*
 * Metadata contract with only one member, a read-only DataType string.
 */
using COMETH.Moteur;

namespace RE2020
{
    public interface IMoteur_Distribution_Intergroupe_Chaud_Extension_Metadata
    {
        string DataType { get;  }
    }
}
