using RE2020.Extensions.Constantes;
using RE2020.Extensions.Enums;
using System;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Groupe
{
    /// <summary>
    /// Interface de la gestion et régulation du système du réseau de distribution groupe
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Groupe
    {
        #region Properties

        /// <summary>
        /// Type de circuit de distribution groupe
        /// </summary>
        RT_Type_2nd Type_2nd { get; set; }
        /// <summary>
        ///  Besoins résiduel à couvrir par le réseau de distribution intergroupe secondaire 
        /// </summary>
        double Q2nd_Resid { get; set; }
        /// <summary>
        ///  Besoins nominaux à couvrir par le réseau de distribution intergroupe secondaire
        /// </summary>
        double Qnom { get; set; }
        /// <summary>
        /// Taux de correction des pertes liées à l’intermittence de fonctionnement que propose le circuit primaire
        /// </summary>
        double Mod_pertes { get; }
        /// <summary>
        /// Besoins effectifs à couvrir par le réseau de distribution intergroupe secondaire  
        /// </summary>
        double Qeff { get; }
        /// <summary>
        /// Autorisation de relance du système chauffage
        /// </summary>
        bool Irelance { get; }

        /// <summary>
        /// Correction consécutive à la fonction du circuit secondaire
        /// </summary>
        int Delta_Fonc { get; }

        /// <summary>
        /// Température de départ du circuit secondaire   (retour vers primaire) 
        /// </summary>
        double Theta_Depart_2nd { get; }
        /// <summary>
        /// Température de retour du circuit secondaire   (retour depuis le primaire)
        /// </summary>
        double Theta_Retour_2nd { get; }
        #endregion
    }
}
