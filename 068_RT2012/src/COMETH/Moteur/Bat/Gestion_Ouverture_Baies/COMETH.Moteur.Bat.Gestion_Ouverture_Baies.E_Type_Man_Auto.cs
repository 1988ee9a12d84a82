using COMETH.Moteur.Bat.Gestion_Ouverture_Baies;

namespace COMETH.Moteur.Bat.Gestion_Ouverture_Baies
{
    /// <summary>
    /// Type de gestion ouverture de baies
    /// </summary>
    internal enum E_Type_Man_Auto
    {
        /// <summary>
        /// Gestion manuelle
        /// </summary>
        Manuel = 0,

        /// <summary>
        /// Gestion automatique
        /// </summary>
        Automatique = 1,
    }
}
