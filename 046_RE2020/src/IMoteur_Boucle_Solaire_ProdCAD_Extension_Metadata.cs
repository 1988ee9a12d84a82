/*
 * Metadata contract that carries only a read-only DataType string.
 */
namespace RE2020
{
    public interface IMoteur_Boucle_Solaire_ProdCAD_Extension_Metadata
    {
        string DataType { get; }
    }
}
