using System;
using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Baie.Gestion.Auto
{
    /// <summary>
    /// Automatic management of movable protections; it shares most members with the manual V
    /// interface through NORBEMEX_First_Protection_Mobile_Autre.
    /// </summary>
    public interface NORBEMEX_CTRL_Gestion_Auto_PM_V
    {
        /// <summary>
        /// Type de gestion des protections mobiles
        /// </summary>
        E_Type_GPM_SE_V Type_GPM_SE_V { get; set; }

        /// <summary>
        /// Seuil de vent à partir duquel la gestion des protections mobiles fermera les protections non déjà fermées par le reste de la gestion pour limiter 
        /// les entrées d'air parasites
        /// </summary>
        double Vvent_Lim_Auto { get; set; }

        /// <summary>
        /// Seuil d'éclairement au dessus duquel la gestion des protections mobiles fermera les protections non déjà fermées par le reste de la gestion pour limiter 
        /// l'inconfort lumineux
        /// </summary>
        double Eclim_Auto { get; set; }

        /// <summary>
        /// Type d'horloge pour l'ensemble de l'année : 0 jour/nuit
        /// </summary>
        E_Type_Horl Type_Horl { get; set; }

        /// <summary>
        /// Matrice qui indique, pour chaque journée type, les heures de passage jour /nuit correspondant
        /// </summary>
        double[,] M_Horl_Jour { get; set; }

        /// <summary>
        /// Matrice qui indique pour chaque heure de l'horloge, pour chaque journées type, le percolateur des protections mobiles positionnées à l'automatique
        /// </summary>
        double[,] M_Rprot1_Auto { get; set; }

        /// <summary>
        /// Température opérative en dessous de laquelle la gestion des protections mobiles ouvrira les protections non déjà ouvertes par le reste de la 
        /// gestion pour limiter l'inconfort thermique d'hiver 
        /// </summary>
        double Temp_Op_Limb { get; set; }

        /// <summary>
        /// Température opérative au dessus de laquelle la gestion des protections mobiles fermera les protections non déjà fermées par le reste de la gestion pour limiter 
        /// l'inconfort thermique d'été
        /// </summary>
        double Temp_Op_Limh { get; set; }
    }
}
