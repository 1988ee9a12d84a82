using System;
using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Baie.Gestion.Auto
{
    /// <summary>
    /// Gestion des protections mobiles
    /// </summary>
    public interface NORBEMEX_CTRL_Gestion_Auto_PM_SV
    {

        /// <summary>
        /// Type de gestion des protections mobiles
        /// </summary>
        E_Type_GPM_SV Type_GPM_SV { get; set; }

        /// <summary>
        /// Seuil de vent à partir duquel la gestion des protections mobiles fermera les protections non déjà fermées par le reste de la gestion pour 
        /// limiter les entrées d'air parasites
        /// </summary>
        double Vvent_Lim_Auto { get; set; }

        /// <summary>
        /// Seuil d'éclairement a partir duquel la gestion des protections mobiles fermera les protections non déjà fermées par le reste de la gestion 
        /// pour limiter le inconfort lumineux
        /// </summary>
        double Eclim_Auto { get; set; }

        /// <summary>
        /// Température opérative au dessus de laquelle la gestion des protections mobiles fermera les protections non déjà fermées par le reste 
        /// de la gestion pour limiter l'inconfort thermique d'été si le type de gestion est Type_GestionPM.T_GPM_SV_TO_TO_ECL_VENT_INTER
        /// </summary>
        double Temp_Op_Limh { get; set; }

        /// <summary>
        /// Température opérative en dessous de laquelle la gestion des protections mobiles ouvrira les protections non déjà ouvertes par le reste 
        /// de la gestion pour limiter l'inconfort thermique d'hiver si le type de gestion est Type_GestionPM.T_GPM_SV_TO_TO_ECL_VENT_INTER
        /// </summary>
        double Temp_Op_Limb { get; set; }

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
        /// Angle de pose par rapport à la verticale des protections solaires mobiles positionnées à l'automatique (0 : verticales)
        /// </summary>
        double Alpha_sv { get; set; }

        /// <summary>
        /// Détermine si la valeur de Alpha a déjà été corrigé par le latitude du projet
        /// </summary>
        bool Is_Alpha_sv_Cor { get; set; }
    }
}
