/*
 * Pairs a settable Debit_Massique_Total with a read-only Pib; the Ventil_Specifique contracts
 * receive this object in Calcul_Debit_Massique.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Calcul_Ventil
    {
        double Debit_Massique_Total { get; set; }
        double Pib { get; }
    }
}
