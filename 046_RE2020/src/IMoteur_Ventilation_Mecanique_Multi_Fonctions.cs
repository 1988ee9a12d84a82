/*
 * Extends the ventilation contract with a settable Ind_ByPass and a Calcul_Debits_PartieII step.
 */
namespace RE2020
{
    /// <summary>
    /// Moteur  Ventilation partie 2 
    /// </summary>
    public interface IMoteur_Ventilation_Mecanique_Multi_Fonctions : IMoteur_Ventilation_Mecanique
    {
        int Ind_ByPass { get; set; }


        void Calcul_Debits_PartieII();
    }
}
