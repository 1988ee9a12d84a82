/*
 * Extends the generator engine with collector position Isr_star, orientation, mask identifiers and
 * a mask collection, plus read-only p_sol and p_p.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface IMoteur_Boucle_Solaire : IMoteur_Generateur
    {
        //Position du collecteur Isr*
        double Isr_star { get; set; }

        int Id_Ori { get; set; }

        int[] Id_Mas { get; set; }
        
        IMoteur_Masque_Collection Masque_Collection { get; set; }


        double p_sol { get; }
        double p_p { get; }
    }
}
