/*
 * Extends the generator data contract with a settable temperature-regulator flag, mask collection,
 * mask ids and orientation id.
 */
using RentaRo;
using RT2012.Extensions.PlugOut;

namespace RT2012.Extensions.Boucle_Solaire
{
    public interface NORBEMEX_Data_Boucle_Solaire : NORBEMEX_Data_Generateur
    {
        bool Is_regulateur_temperature {get; set;}
        NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }
        int[] Id_Mas { get; set; }
        int Id_Ori { get; set; }
    }
}
