using System;

namespace RE2020.Core {
    /// <summary>
    /// ***************************************************************************
    /// Gestion de la régulation de la charge du ballon dans le cadre d'une base avec ballon d'appoint
    /// ***************************************************************************/
    // PAC eaux grises
    // Sous fichier de gestion du préchauffage séparé
    internal class T5_gestion_regulation_base_ballon {
        #region [A.C.2.1] constantes...
        internal const double c_w = 1.163;     // Capacité massique de l'eau en Wh.kg-1.K-1
        internal const double rho_w = 1.0;     // Masse volumique de l'eau en kg.L-1
        #endregion

        #region [A.C.2.2] champs...
        internal int Nbiter_vp;      // Nombre d'itérations pour le calcul des débits de puisage sur les zones haute ou basse du ballon
        internal double V_p;                // Volume total de puisage pour recharger le ballon (en litres)
        internal double Vp_i;               // Volume sur l'itération
        internal double Qw_sto_unit_report; //
        #endregion
        // A.C.2.6 Propriétés
        internal double Qreq_sto_base { get; set; }                      // Energie à mettre à disposition dans le ballon pour compenser les pertes de la cuve (en Wh)

        #region [A.C.2.3] Propriétés ... en écriture
        #endregion

        #region [A.C.2.6] ... en lecture
        #endregion

        #region [A.C.2.7] fonctions...
        // * Comparaison de T_z_B à Theta_max ... + Boucle d'itérations
        internal void Run_ballon_appoint_separe(
            // En E/S
            T5_Ballon_EC ballon,                                                // Objet ballon à mettre à jour pendant le calcul
                                                                                // En entrée
            double Qw_sto_unit,                                                 // Energie requise pour le ECS à stocker dans la zone basse de température de ce ballon (en Wh)
            double theta_cw,                                                    // Température d'arrivée de l’eau froide dans le système évolutif d'E/C (en °C)
            double Theta_Max                                                    // Limite d'ECS sanitaire (en °C)
        ) {
            // 8.4 Régulation de la charge du ballon dans le cadre d’une base sans ballon d’appoint
            ////////////////////////
            /// VALEURS INITIALES
            ////////////////////////
            Qreq_sto_base = 0.0;                                                          // On initialise les besoins de chauffe en base stockés dans la partie basse à 0.
            Vp_i = 0.0;                                                                   // Initialisation du volume de puisage combiné au débit de recirculation à 0.
            // There are at most four draws: the first below, then up to three more while energy
            // remains.
            Nbiter_vp = 4;                                                                // Nombre de boucles de calcul : convergence sur le volume puisé au début du Service.
            int k = 1;
            V_p = 0.0;                                                                    // On initialise à 0 le volume de puisage total sur 1 pas de temps horaire.

            // Drawn volume is the energy divided by c_w × temperature rise, capped by both zone
            // volumes. For example, 1163 Wh with a 60 °C zone and 10 °C cold water gives 1163 /
            // (1.163 × 50) = 20 L, with nothing carried over.
            if (ballon.T_z_B > Theta_Max) {
                Vp_i = Math.Min((Qw_sto_unit / (c_w * (ballon.T_z_B - theta_cw))), ballon.V_z_B); // Volume de l'eau chaude puisée dans la partie basse pour chaque itération
                Vp_i = Math.Min(Vp_i, ballon.V_z_H);
                Qw_sto_unit_report = Qw_sto_unit - (c_w * Vp_i * (ballon.T_z_B - theta_cw));  // On rapporte la différence
            } else if (ballon.T_z_B <= Theta_Max && ballon.T_z_B > theta_cw) {
                Vp_i = Math.Min((Qw_sto_unit / (c_w * (Theta_Max - theta_cw))), ballon.V_z_B); // Volume de l'eau chaude puisée dans la partie basse pour chaque itération
                Vp_i = Math.Min(Vp_i, ballon.V_z_H);
                Qw_sto_unit_report = Qw_sto_unit - (c_w * Vp_i * (ballon.T_z_B - theta_cw));
            } else {
                // A zone no warmer than the cold water gives no draw and
                // carries all the energy over.
                Vp_i = 0.0;
                Qw_sto_unit_report = Qw_sto_unit;
            }
            V_p = V_p + Vp_i;                                                            // On ajoute le volume de la première itération
            // Each draw is applied to the tank before the next, so the following pass reads the
            // zone state it leaves.
            ballon.iteration(Nbiter_vp, Vp_i);                                            // On réalise une itération avec le volume de départ puisé pour vérifier si la puisance totale sur le pas de temps est satisfait
            k++;

            // The loop stops once the carried energy is exactly zero; otherwise it runs until
            // Nbiter_vp draws.
            for (; k <= Nbiter_vp & Qw_sto_unit_report != 0; k++) {
                Qw_sto_unit = Qw_sto_unit_report;
                if (ballon.T_z_B > Theta_Max) {
                    Vp_i = Math.Min((Qw_sto_unit / (c_w * (ballon.T_z_B - theta_cw))), ballon.V_z_B); // Volume de l'eau chaude puisée dans la partie basse pour chaque itération
                    Vp_i = Math.Min(Vp_i, ballon.V_z_H);
                    Qw_sto_unit_report = Qw_sto_unit - (c_w * Vp_i * (ballon.T_z_B - theta_cw));  // On rapporte la différence
                } else if (ballon.T_z_B <= Theta_Max && ballon.T_z_B > theta_cw) {
                    Vp_i = Math.Min((Qw_sto_unit / (c_w * (Theta_Max - theta_cw))), ballon.V_z_B); // Volume de l'eau chaude puisée dans la partie basse pour chaque itération
                    Vp_i = Math.Min(Vp_i, ballon.V_z_H);
                    Qw_sto_unit_report = Qw_sto_unit - (c_w * Vp_i * (ballon.T_z_B - theta_cw));
                } else {
                    Vp_i = 0.0;
                    Qw_sto_unit_report = Qw_sto_unit;
                }
                V_p = V_p + Vp_i;                                                  // On ajoute le volume de l'itération
                ballon.iteration(Nbiter_vp, Vp_i);                                  // On réalise une itération avec le volume puisé pour vérifier si la puisance totale sur le pas de temps est satisfait
            }

            // calcul des besoins en chaud à réaliser
            double WArecup = 0;                                                                                            // Variable utilisée pour compenser la compensation
            // Reheat is computed only if something was drawn or the tank is not full; otherwise
            // the need stays zero.
            if (V_p > 0 | ballon.V_z < ballon.V_tot) {
                WArecup = 0;
                // The reheat need is the volume missing from both zones, raised from cold water to
                // 55 °C and floored at zero. For example, 50 L missing with 10 °C cold water gives
                // 1.163 × 50 × 45 ≈ 2617 Wh.
                WArecup = ballon.V_tot - (ballon.V_z_B + ballon.V_z_H);                                     // On prend le volume restant dans la partie Basse
                Qreq_sto_base = Math.Max(c_w * ((WArecup * (55 - theta_cw))), 0);                      // Passer en valeur positive les besoins pour compenser les apports gratuits => utile pour le calcul en chaudière
            } else {                                                                                                        // Pour les autres systèmes
                Qreq_sto_base = 0.0;
            }
        }
        #endregion
        internal void Initialize() { }
    }
}
