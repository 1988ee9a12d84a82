using RentaRo;
using RE2020.Extensions.Enums;
using System;
using System.Xml.Serialization;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS
{
    /// <summary>
    /// Interface des données de la distribution intergroupe ECS (entrées COMETH)
    /// </summary>
    public interface NORBEMEX_Distribution_Intergroupe_ECS : NORBEMEX_Data_Distribution_Intergroupe_ECS
    {
        #region Properties
        /// <summary>
        /// Longueur primaire retour circulateur - ECS
        /// </summary>
        double l_vc_prim_bcl_e { get; set; }
        /// <summary>
        /// Longueur primaire retour circulateur - ECS - Hors volume chauffé
        /// </summary>
        double l_hvc_prim_bcl_e { get; set; }
        /// <summary>
        /// Longueur aérien traversante primaire - ECS
        /// </summary>
        double l_vc_prim_trac_e { get; set; }
        /// <summary>
        /// Longueur aérien traversante primaire - ECS - Hors Volume chauffé
        /// </summary>
        double l_hvc_prim_trac_e { get; set; }
        /// <summary>
        /// Vitesse de l’air dans la partie aérienne du circuit d'ECS situé en volume chauffé 
        /// </summary>
        double u_prim_e { get; set; }
        /// <summary>
        /// Indicateur de resurchauffe de l’eau dans les canalisations primaire d’ECS
        /// </summary>
        int is_rechauf_prim_e { get; set; }
        /// <summary>
        /// Type de réseau primaire ECS
        /// </summary>
        int type_reseau_primaire_e { get; set; }
        /// <summary>
        /// Type de gestion circulateur primaire ECS
        /// </summary>
        int type_gest_circ_prim_e { get; set; }
        /// <summary>
        /// Puissance circulateur primaire ECS
        /// </summary>
        double p_circ_prim_e { get; set; }
        /// <summary>
        /// Index de l'espace tampon associé à l'élément
        /// </summary>
        int Id_Et { get; set; }
        #endregion
    }
}
