using RE2020.Extensions.Distribution_Groupe;
using RE2020.Extensions.EspaceTampon;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Intergroupe
{
    /// <summary>
    /// Interface des moteurs de distribution intergroupe chauffage et ECS
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Properties

        /// <summary>
        /// Liste des numéros indexes des groupes de distribution reliées à l'intergroupe
        /// </summary>
        List<int> List_Gr { get; set; }

        /// <summary>
        /// Index du calcul de distribution intergroupe
        /// </summary>
        int Index { get; }

        /// <summary>
        /// Index de l'espace tampon associé 
        /// </summary>
        int Id_Et { get; }
        /// <summary>
        /// Température moyenne réseau de distribution primaire         
        /// </summary>
        double Theta_moy { get; }
        /// <summary>
        /// Puissance réseau de distribution primaire 
        /// </summary>
        double Phi_Sys_Prim { get; }
        /// <summary>
        /// Puissance de perte de chaleur de l'interface primaire en volume chauffé
        /// </summary>
        double Phi_Pertes_Vc { get; }
        /// <summary>
        /// Puissance absorbée par la pompe circulateur primaire chauffage   
        /// </summary>
        double Phi_Aux_Vc { get; }
        /// <summary>
        /// Puisance Auxiliaire ECS nécessaire à être fournie pour compenser les pertes de charge de circulation
        /// </summary>
        double Waux { get; }
        #endregion

        #region Methods
        /// <summary>
        /// Méthode de calcul de distribuion intergroupe globale
        /// </summary>
        void Run();
        #endregion
    }
}
