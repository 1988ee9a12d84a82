/*
 * Extends the generator engine contract with a settable orientation id, mask ids and mask
 * collection, and read-only p_sol and p_p values.
 */
using RentaRo;
using RT2012.Extensions.PlugOut;

namespace RT2012.Extensions.Boucle_Solaire
{
    public interface IMoteur_Boucle_Solaire : IMoteur_Generateur
    {
        double Isr_star { get; set; }
        int Id_Ori { get; set; }
        int[] Id_Mas { get; set; }
        IMoteur_Masque_Collection Masque_Collection { get; set; }

        double p_sol { get; }
        double p_p {get;}
    }
}
