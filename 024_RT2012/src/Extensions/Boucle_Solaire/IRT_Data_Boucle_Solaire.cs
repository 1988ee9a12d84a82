/*
 * Read-only solar loop data extending the generator data contract with Alpha, Beta and a mask
 * collection.
 */
using RentaRo;
using RT2012.Extensions.PlugOut;

namespace RT2012.Extensions.Boucle_Solaire
{
    public interface IRT_Data_Boucle_Solaire : IRT_Data_Generateur
    {
        double Alpha { get; }
        double Beta { get;}
        Data_Masque_Collection Masque_Collection { get; }
    }
}
