/*
 * Adds a settable Ind_ByPass and a void Calcul_Debits_PartieII step to
 * IMoteur_Ventilation_Mecanique.
 */
namespace RE2020.Extensions
{
    public interface IMoteur_Ventilation_Mecanique_Multi_Fonctions : IMoteur_Ventilation_Mecanique
    {
        int Ind_ByPass { get; set; }

        void Calcul_Debits_PartieII();
    }
}
