using RentaRo;
using COMETH.Extensions.Enums;
using COMETH.Moteur;
using COMETH.Moteur.Bat.Gestion_Ouverture;

namespace COMETH.Moteur.Bat.Gestion_Ouverture
{
    /// <summary>
    /// Type de Gestion des ouvertures de baies
    /// </summary>
    internal enum E_Type_Gestion_Ouverture_Baie
    {
        /// <summary>
        /// Pas d'ouverture des baies
        /// </summary>
        Pas_Ouverture = 0,

        /// <summary>
        /// Gestion ouverture baies manuelle
        /// </summary>
        Gestion_Manuelle = 1,

        /// <summary>
        /// Gestion ouverture baies automatique
        /// </summary>
        Gestion_Auto = 2,
    }
}
