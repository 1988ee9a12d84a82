using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.EspaceTampon;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS
{
    /// <summary>
    /// Interface du moteur de calcul de distribution d’ECS entre les groupes
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_ECS : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Properties
        /// <summary>
        /// Read-only here. The extension interface redeclares Index with a setter.
        /// </summary>
        int Index { get; }
        /// <summary>
        /// Puissance réseau tuyauterie ECS effective secondaire intergroupe
        /// </summary>
        double Phi_Sys_Prim_Ecs { get; }
        /// <summary>
        /// Température moyenne réseau distribution intergroupe de tuyauterie primaire ECS      
        /// </summary>
        double theta_moy_prim_e { get; }
        /// <summary>
        /// Puissance absorbée par la pompe circulateur primaire ECS  
        /// </summary>
        double W_aux_e { get; }
        /// <summary>
        /// Puissance résistance électrique de resurchauffage en tête d’installation tuyauterie distribution primaire ECS
        /// </summary>
        double W_rechauf_e { get; }
        /// <summary>
        /// Déperdition vers le volume chauffé en présence d’un circulateur primaire ECS 
        /// </summary>
        double phi_pertes_vc_prim_e { get; }
        /// <summary>
        /// Déperdition vers le volume non chauffé en présence d’un circulateur primaire ECS  
        /// </summary>
        double phi_pertes_hvc_prim_e { get; }
        /// <summary>
        /// Indexe de l'enclos associé à la distribution primaire ECS       
        /// </summary> 
        int id_encl_e { get; }
        /// <summary>
        /// Ratio dictionaries keyed by group index, matching the entries of List_Gr. Missing keys
        /// are not defined by this contract.
        /// </summary>
        Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }
        Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }
        double Adess_e { get; set; }
        double Sum_Agr_e { get; set; }
        /// <summary>
        /// Settable here, whereas the base contracts expose Id_Et read-only.
        /// </summary>
        int Id_Et { get; set; }
        List<int> List_Gr { get; set; }
        /// <summary>
        /// Liste des circuits secondaires gerant les émeteurs ECS reliés à l'intergroupe primaire
        /// </summary>
        IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }
        #endregion
        #region Methods
        /// <summary>
        /// Prepares the network before the mean temperature is computed and Run is called.
        /// </summary>
        void Init();
        /// <summary>
        /// Takes the primary supply temperature and derives theta_moy_prim_e from it.
        /// </summary>
        void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e);
        void Run();
        #endregion
    }
}
