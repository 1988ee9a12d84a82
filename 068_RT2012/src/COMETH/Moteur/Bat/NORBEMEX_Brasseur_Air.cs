using System;
using RT2012.Extensions;

namespace COMETH.Moteur.Bat
{
    /// <summary>
    /// Brasseur d'air de plafond (BP). Les BP peuvent être installés dans les locaux chauffés d’un bâtiment,
    /// sous un plafond bas, de manière à homogénéiser la température de l’air et limiter les gradients verticaux
    /// </summary>
    public interface NORBEMEX_Brasseur_Air
    {
        /// <summary>
        /// Index du groupe
        /// </summary>
        int Index { get; }

        /// <summary>
        /// Nombre de bp installes
        /// </summary>
        int Nb { get; }

        /// <summary>
        /// Rapport surface bp / surface plancher du volume conditionné
        /// </summary>
        double Rat_surf { get; }

        /// <summary>
        /// Indique si le bp est utilise ou non en complement du chauffage/refroidissement
        /// </summary>
        int Us { get; }

        /// <summary>
        /// Protocole de gestion : 0 : Regulation seulement en chauffage, 1 : Regulation seulement en refroidissement, 2 : Regulation en chauffage et refroidissement
        /// </summary>
        int Mode_gestion_brasseur { get; }

        /// <summary>
        /// Ecart de temperature associe au mode de gestion 0 (variateur)
        /// </summary>
        double DTheta_op1 { get; }

        /// <summary>
        /// Ecart de temperature associe au mode de gestion 1 (vitesse 1)
        /// </summary>
        double DTheta_op2 { get; }

        /// <summary>
        /// Ecart de temperature associe au mode de gestion 2 (vitesse 2)
        /// </summary>
        double DTheta_op3 { get; }
        
        /// <summary>
        /// Temperature operative associee au mode de gestion 2 (Vitesse 2)
        /// </summary>
        double Theta_op_dec_auto { get; }

        /// <summary>
        /// Débit d'air internes des bp en fonction du mode de gestion choisi
        /// </summary>
        double Qv_air_int { get; }

        /// <summary>
        /// Débit d'air max des bp
        /// </summary>
        double Qv_air_max { get; }

        /// <summary>
        /// Internal electrical power of the fans, paired with the internal airflow Qv_air_int.
        /// </summary>
        double P_elec_int { get; }

        /// <summary>
        /// Puissance électrique des bp
        /// </summary>
        double P_elec_max { get; }

        /// <summary>
        /// Indique si les bp sont activables ou non selon la valeur de leur Rat_Surf
        /// </summary>
        bool Is_activable { get; }
    }
}
