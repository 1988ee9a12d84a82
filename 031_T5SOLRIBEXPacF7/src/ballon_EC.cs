using RT2012.Extensions;
using RentaRo;

namespace T5_SOLRIBEX_PacF7
{
    /// <summary>
    /// Hot-water tank state read and written by the upstream greywater source; only V_c is set from
    /// this module, and it is read back each hour to detect draw-downs.
    /// </summary>
    class ballon_EC
    {
        // statut du coefficient de pertes thermiques du ballon (certifié, déclaré ou par défaut)
        internal T5_SOLRIBEX_PacF7_Data.E_Val_Certifiee_Declaree_Defaut_Ballon Statut_UA_s;

        // le volume total du ballon [m3]
        internal double V_tot { get; set; } // V_tot = V_z_H + V_z_B + V_c

        // le coefficient de pertes thermiques du ballon [W/K]
        internal double UA_s { get; set; } // UA_s = UA_s_h + UA_s_B

        // température d'entrée de l'eau froide [°C]
        internal double T_entrant { get; set; }

        // la température de la zone ECS[°C]
        internal double T_z { get; set; } // Tz = T_z_H+T_z_B

        // Debit de soutirage de l'eau chaude sanitaire [m3/h]
        internal double V_p { get; set; }  // V_p = V_ballon_p = v_p_B + v_p_H + (v_p_BH) : pour l'instant BH=0

        // finalement considéré comme inutile
        internal double Q_i_z { get; set; }

        // Le coefficient de transmission thermique moyen des surfaces de paroi (la surface de plancher étant exclue) [W/(m².K)]
        internal double U_z { get; set; } // U_z =(v_z_H*U_z_H + v_z_B*U_z_B + v_z_Air_Comprime*U_z_Air_Comprime)/(V_z)

        // volumes des ballons [m3]
        internal double V_z { get; set; } // V_z = V_z_H + V_z_B + V_z_Air_Comprimé
        /// <summary>
        /// Upper and lower zone volumes, summed with V_c into V_tot per the comment above.
        /// </summary>
        internal double V_z_H { get; set; }
        internal double V_z_B { get; set; }
        /// <summary>
        /// Set once at the first step to Vtot / 6 by the greywater source; a value of zero switches
        /// the heat pump inlet temperatures to zero.
        /// </summary>
        internal double V_c { get; set; }

        //  UA_s_utile = UA_s + déperdition des tuyauteries.
        internal double UA_s_util { get; set; }
        // Le coefficient de transmission thermique moyen des surfaces de paroi plancher Excluse du ballon HAUT [W/(m².K)]
        internal double U_z_Air_Comprime { get; set; }

        // Déperdition thermique haut et bas, et air comprimé
        internal double Pe_z_H { get; set; }
        /// <summary>
        /// Losses of the lower zone and of the compressed-air zone, kept apart from Pe_z_H so each
        /// can use its own coefficient.
        /// </summary>
        internal double Pe_z_B { get; set; }
        internal double Pe_z_Air_Comprime { get; set; }

        // Température du ballon bas
        internal double T_z_B { get; set; }
        /// <summary>
        /// Upper-zone temperature, the counterpart of T_z_B.
        /// </summary>
        internal double T_z_H { get; set; }

        // Ajout pour la consommation des pertes ECS
        internal double Pe { get; set; }
    }
}
