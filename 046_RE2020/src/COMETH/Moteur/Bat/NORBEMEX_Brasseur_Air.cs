using RE2020.Data.Conteneur.Batiments;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Utilitaires.Enums;
using System;

namespace COMETH.Moteur.Bat
{
    /// <summary>
    /// Air circulation fan inputs. Only Rat_Us can be set. Index starts at 0 ([0 ; nbmax]) while Nb
    /// starts at 1 ([1 ; nbmax]).
    /// </summary>
    public interface NORBEMEX_Brasseur_Air
    {
        /// <summary>
        /// Non [0 ; nbmax]  numéro du système de brasseur async
        /// </summary>
        int Index { get; }

        /// <summary>
        /// Oui [1 ; nbmax] async
        /// </summary>
        int Nb { get; }

        /// <summary>
        /// Oui Rapport entre surface couverte par les brasseurs et surface de plancher unitaire async
        /// </summary>
        double Rat_surf { get; }

         /// <summary>
         /// Oui  0,1,2 (3 ou 6<=> utilisé à l'aide du Rat_Us;(au global), données par 'altitude Adidnif V4') async
         /// </summary>
        double Rat_Us { get; set; }

        /// <summary>
        /// Oui statut du brasseur d'air au global (sur la zone) async
        /// </summary>
        E_Jour_Nuit Us { get; }

        /// <summary>
        /// Oui  mode gestion du brasseur async
        /// </summary>
        E_Mode_gestion_brasseur Mode_gestion_brasseur { get; }

        /// <summary>
        /// Oui  Consigne de dépassement de la température de consigne, mode 1 async
        /// </summary>
        double DTheta_op1 { get; }

        /// <summary>
        /// Oui  Consigne de dépassement de la température de consigne, mode 2 async
        /// </summary>
        double DTheta_op2 { get; }

        /// <summary>
        /// Oui Consigne de dépassement de la température de consigne, mode 3 async
        /// </summary>
        double DTheta_op3 { get; }

        /// <summary>
        /// Oui Consigne des températures opératives, plafond auto async
        /// </summary>
        double Theta_op_dec_auto { get; }

        /// <summary>
        /// Oui   Valeur intrinsèque du débit d’air async
        /// </summary>
        double Qv_air_int { get; }

        /// <summary>
        /// Oui   Valeur intrinsèque du débit maxi d’air async
        /// </summary>
        double Qv_air_max { get; }

        /// <summary>
        /// Oui   Valeur intrinsèque de la puissance électrique async
        /// </summary>
        double P_elec_int { get; }

        /// <summary>
        /// Oui   Valeur intrinsèque de la puissance électrique maxi async
        /// </summary>
        double P_elec_max { get; }

        /// <summary>
        /// Défini si c'est un brasseur d'air électrique, qui prend en compte un régime d'activation pour le différencier des brasseurs d'air simple ?
        /// learn from Tv et debit
        /// </summary>
        bool Is_activable { get; } //Input
    }
}
