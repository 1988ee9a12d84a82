namespace RT2012.Extensions
{
    /// <summary>
    /// Multi-function ventilation exposing a bypass flag and a second flow-calculation stage.
    /// </summary>
    public interface IMoteur_Ventilation_Mecanique_Multi_Fonctions : IMoteur_Ventilation_Mecanique, RT2012.Extensions.EspaceTampon.IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// Drapeau d'indication du bypass [-]
        /// (0) bypass non activé (s'applique à tous les types de bypass)
        /// (1) bypass activé (s'applique à tous les types de bypass)
        int Ind_ByPass { get; set; }

        /// <summary>
        /// Second flow-calculation stage, named as part II.
        /// </summary>
        void Calcul_Debits_PartieII();
    }
}
