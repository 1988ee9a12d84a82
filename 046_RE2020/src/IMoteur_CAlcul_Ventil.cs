/*
 * Ventilation calculation contract with a settable total mass flow and a read-only Pib.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface IMoteur_Calcul_Ventil
    {
        double Debit_Massique_Total { get; set; }
        double Pib { get; }
    }
}
