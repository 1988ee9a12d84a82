// Written from its caller (PostPro_PEBN_Batiment): the columns of the calculation clock's timing table
// (COMETH_CadenceurDuProjetCourant.Data_Cadenceur), by the positions the clock itself reads.
namespace COMETH.Moteur
{
    /// <summary>
    /// Colonnes de la table du cadenceur
    /// </summary>
    public enum E_Colonnes_Std
    {
        /// <summary>
        /// Mois de l'année (1 à 12)
        /// </summary>
        y_m = 8
    }
}
