/*
 * Metadata contract that exposes only a read-only data type string.
 */
using RentaRo;

namespace RT2012.Extensions.Boucle_Solaire
{
    public interface IMoteur_Boucle_Solaire_ProdCAD_Extension_Metadata
    {
        string DataType { get; }
    }
}
