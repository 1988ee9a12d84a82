using RE2020.Extensions.Distribution_Groupe_Chaud;
using RE2020.Extensions.Enums;
using System;

namespace RE2020.Extensions.Distribution_Intergroupe_Chaud
{
    /// <summary>
    /// Interface de la gestion et régulation de la distribution du réseau intergroupe primaire chauffage
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Intergroupe_Chaud : Distribution_Intergroupe.IMoteur_Gestion_Regulation_Intergroupe
    {
        #region Properties

        /// <summary>
        /// Température max en sortie des collecteurs du groupe parmi les groupes secondaires connectés au réseau primaire
        /// </summary>
        double Theta_Max_Ch { get; set; }

        /// <summary>
        /// Liste des moteurs de calcul de distribution groupe secondaire
        /// </summary>
        IMoteur_Distribution_Groupe_Chaud_Collection Dist_Second_Chaud_Collection { get; set; }

        /// <summary>
        /// Type de circuit primaire chauffage
        /// </summary>
        RT_Type_2nd Type_Prim { get; }
        #endregion
    }
}
