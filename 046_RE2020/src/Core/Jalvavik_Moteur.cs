// ReSharper disable PossibleNullReferenceException
using System;
using System.Collections.Generic;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Hourly hot water engine. Generator 0 is the heat pump source (solar loop or connected
    /// generator), and generator 1 is the backup heating stratified zones 3 and 4. Zone arrays use
    /// indices 1 to 4 with zone 1 at the bottom; index 0 is unused.
    /// </summary>
    internal class Jalvavik_Moteur : COMETH_Objet, IMoteur_Jalvavik
    {
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        #region Solver_Ballons_Stockage

        /// <summary>
        /// Masse volumique de l’eau.
        /// </summary>
        public const Double Rho_w = 1.0;

        /// <summary>
        /// Chaleur spécifique de l’eau.
        /// </summary>
        public const Double C_w = 1.163;

        /// <summary>
        /// Température de consigne des ballons.
        /// </summary>
        private const Double Tcons_ball = 55.0;

        /// <summary>
        /// DeltaT Hysteresis for heating demand (K)
        /// </summary>
        private const Double DeltaT_hyst = 5.0;

        /// <summary>
        /// Taux de la consommation annuelle pour l'appoint.
        /// </summary>
        private const Double f_aux = 0.33;

        /// <summary>
        /// Volume de puisage par pas de temps en ECS.
        /// </summary>
        private double[] Vp_i;

        /// <summary>
        /// Volume puisé en ECS net de la zone stratifiée basse du ballon de stockage.
        /// </summary>
        private double Vp;

        /// <summary>
        /// Énergie pour ECS fournie pendant un pas de temps et à destination de la zone stratifiée basse du ballon de stockage.
        /// </summary>
        private double[] Qw_sto_unit_i;

        /// <summary>
        /// Énergie pour ECS non fournie pendant un pas de temps et à destination de la zone stratifiée basse du ballon de stockage.
        /// </summary>
        private double[] Qw_sto_unit_report_i;

        /// <summary>
        /// Nombre d'heures consécutives où la demande en ECS n'est pas fournie.
        /// </summary>
        private int Nbh_report;

        /// <summary>
        /// Énergie non fournie à l'ECS lors de l’heure précédente et à destination de la zone stratifiée basse du ballon de stockage.
        /// </summary>
        private double Qw_sto_unit_report_h_moins_1;

        /// <summary>
        /// Un indice de boucle.
        /// </summary>
        private int i;

        /// <summary>
        /// Nombre d'itérations sur un pas de temps.
        /// </summary>
        private double Nb_iter;

        /// <summary>
        /// Température de l'eau des zones (pas de temps précédent) de la zone stratifiée à l'heure h-1.
        /// </summary>
        private double[] Tz_strat_h_moins_1;

        /// <summary>
        /// Température de l'eau des zones (pas de temps précédent) de la zone stratifiée à l'heure h-2.
        /// </summary>
        private double[] Tz_strat_h_moins_2;

        /// <summary>
        /// Température de l'eau en sortie de chaque zone (pas de temps précédent) de la zone de stockage à l'heure h-1.
        /// </summary>
        private double[] Tz_stock_h_moins_1;

        /// <summary>
        /// Température de l'eau en sortie de chaque zone (pas de temps précédent) de la zone de stockage à l'heure h-2.
        /// </summary>
        private double[] Tz_stock_h_moins_2;

        /// <summary>
        /// Volume d'eau des zones de la zone stratifiée.
        /// </summary>
        private double[] Vz_strat;

        /// <summary>
        /// Volume d'eau des zones de la zone de stockage.
        /// </summary>
        private double[] Vz_stock;

        /// <summary>
        /// Volume minimum d'eau des zones principales des balons (zones 1 et 4).
        /// </summary>
        private double Vz_min;

        /// <summary>
        /// UAT du volume de stockage utile.
        /// </summary>
        private double UA_stock_utile;

        /// <summary>
        /// UAT des zones du volume de stockage.
        /// </summary>
        private double[] Uz_stock;

        /// <summary>
        /// UAT du volume de stratification utile.
        /// </summary>
        private double UA_strat_utile;

        /// <summary>
        /// UAT des zones du volume de stratification.
        /// </summary>
        private double[] Uz_strat;

        /// <summary>
        /// Pertes totales de la zone de stockage.
        /// </summary>
        private double[] Pez_stock;

        /// <summary>
        /// Pertes totales de la zone de stockage à l'heure venant de passer.
        /// </summary>
        private double[] Pez_stock_h_moins_1;

        /// <summary>
        /// Pertes totales de la zone stratifiée.
        /// </summary>
        private double[] Pez_strat;

        /// <summary>
        /// Pertes totales de la zone stratifiée à l'heure venant de passer.
        /// </summary>
        private double[] Pez_strat_h_moins_1;

        /// <summary>
        /// Température de l'eau des zones d’un ballon de stockage pendant un pas de temps.
        /// </summary>
        private double[,] Tz_strat_i;

        /// <summary>
        /// Température de l'eau des zones d’un ballon de stockage pendant un pas de temps.
        /// </summary>
        private double[,] Tz_stock_i;

        /// <summary>
        /// Énergie non fournie à l'ECS et à destination de la zone stratifiée basse du ballon de stockage.
        /// </summary>
        private double Qw_sto_unit_report;

        /// <summary>
        /// Température de l'eau des zones du ballon de stockage de la zone stratifiée.
        /// </summary>
        private double[] Tz_strat;

        /// <summary>
        /// Température de l'eau des zones du ballon de stockage de la zone de stockage.
        /// </summary>
        private double[] Tz_stock;

        /// <summary>
        /// Pertes totales du ballon de stockage de la zone de stockage.
        /// </summary>
        private double Pe_stock;

        /// <summary>
        /// Pertes totales du ballon de stockage de la zone stratifiée.
        /// </summary>
        private double Pe_strat;

        /// <summary>
        /// Quote part de la puissance requise pour la zone stratifiee provenant de la PAC.
        /// </summary>
        private double Qreq_strat_PAC;

        /// <summary>
        /// Quote part de la puissance requise pour la zone de stockage provenant de la PAC.
        /// </summary>
        private double Qreq_stock_PAC;

        /// <summary>
        /// Quote part de la puissance requise pour la zone stratifiée provenant de l'appoint.
        /// </summary>
        private double Qreq_strat_app;

        #endregion Solver_Ballons_Stockage

        #region Solver_Boucle_Solaire

        public const Double Rho_wg = 1.039;

        public const Double C_wg = 1.038;

        /// <summary>
        /// heat exchange coefficient (/m²/K)
        /// </summary>
        private const Double hre = 5.5;


        #region Solver_Eta_boucle_sol

        /// <summary>
        /// pente par rapport au sud du plan des capteurs (degré)
        /// </summary>
        private Double Beta;

        #endregion

        #region Solveur_COP_PAC

        /// <summary>
        /// rayonnement incident projeté sur le plan des capteurs (W/m²)
        /// </summary>
        private Double Isr_star;

        #endregion

        #region Solver_boucleSolaire

        #region Solver_Calcul_Eta_Boucle_Solaire

        /// <summary>
        /// température d'entrée au capteur solaire (°C)
        /// </summary>
        private Double Tentree_capteur;

        /// <summary>
        /// température de sortie au capteur solaire (°C)
        /// </summary>
        private Double Tsortie_capteur;

        #endregion

        /// <summary>
        /// volume d'eau de boucle solaire en litres
        /// </summary>
        private Double Dv_boucle_sol;

        /// <summary>
        /// heat exchange power (W/m²)
        /// </summary>
        private Double Qer_star;

        /// <summary>
        /// température de sortie de la boucle solaire
        /// </summary>
        private Double Tsortie_boucle_sol;

        #endregion

        public int flag;

        #endregion

        public Jalvavik_Data _Data;

        #region Solver_PAC

        private E_Id_En_Gen Id_En_Gen_PAC;

        private Double Tentree_PAC;

        private double Pmax_Geopac;

        private double Paux_Geopac;

        #region mBalClipper pour les appoints
        private E_Id_En_Gen Id_En_Gen_app;
        private RT_Types_Fonctionnements_Generateur Id_Fou_Gen_app;
        private Double Qpr_elec_app;
        private Double Theta_aval_app;
        private Double Qcons_app_strat;
        private Double Qfou_app_strat;
        private Double Tcharge_app;
        private Double Waux_pro_app;
        private double Pmax_app;
        #endregion

        public const Double COP_util_max = 3.4;

        public const Double Theta_min_am = -10;
        public const Double Theta_max_am = 75;


        private Double Tcharge_PAC;
        private double COP_pc;
        private double Pabs_pc;
        private double Paux;
        private Double Qreq_act;

        private Double Rpuis_dispo;
        #region Sous-parties du générateur : stratifié et stockage

        private Double Tsortie_PAC_h_moins_1;
        private Double Tsortie_PAC;
        private Double Tcharge_PAC_h_moins_1;
        private double Qcons_PAC_strat;
        private double Qfou_PAC_strat;
        private double Tcharge_PAC_strat;
        private double Phi_sout_PAC_strat;
        private double Waux_pro_PAC_strat;
        private double Qcons_PAC_stock;
        private double Qfou_PAC_stock;
        private double Tcharge_PAC_stock;
        private double Phi_sout_PAC_stock;
        private double Waux_pro_PAC_stock;
        #endregion
        #endregion

        #region Solver_Ballons_Stockage

        /// <summary>
        /// Crée les ballons de stockage d'eau chaude.
        /// </summary>
        private void Initialise_Ballons_Stockage()
        {
            #region Initialisation des variables

            //volume des 4 zones de la zone stratifié
            Vz_strat = new double[5];
            // The stratified volume is split 67 % / 33 % by f_aux. Example: Vtot_strat = 300 L
            // gives zones 1 and 2 of 100.5 L and zones 3 and 4 of 49.5 L.
            Vz_strat[1] = (1 - f_aux) * this._Data.Vtot_strat / 2.0;
            Vz_strat[2] = Vz_strat[1];
            Vz_strat[3] = f_aux * this._Data.Vtot_strat / 2.0;
            Vz_strat[4] = Vz_strat[3];

            //volume des 4 zones de la zone de stockage (supposé être constant)
            Vz_stock = new double[5];

            for (int number = 1; number <= 4; number++)
            {
                Vz_stock[number] = this._Data.Vtot_stock / 4.0;
            }

            //Volume minimum d'eau des zones principales des balons (zones 1 et 4).
            Vz_min = Math.Min(Vz_strat[1], Vz_strat[4]);
            // The stock zones are all equal, so zone 1 stands for all of them. Example: 300 L
            // stratified and 400 L stock give Vz_min = min(100.5, 49.5, 100) = 49.5 L and Nb_iter
            // = floor(700 / 49.5) = 14.
            Vz_min = Math.Min(Vz_min, Vz_stock[1]);

            //Nombre d'itérations sur un pas de temps
            Nb_iter = Math.Floor(((this._Data.Vtot_strat + this._Data.Vtot_stock) / Vz_min));

            //Température de l'eau des zones du ballon de stockage de la zone stratifiée.
            Tz_strat = new double[5];

            //Température de l'eau des zones du ballon de stockage de la zone de stockage.
            Tz_stock = new double[5];

            //Température de l’eau des zones du ballon de stockage de la zone stratifiée à l’heure h-1
            Tz_strat_h_moins_1 = new double[5];

            //Température de l’eau des zones du ballon de stockage de la zone stratifiée à l’heure h-2
            Tz_strat_h_moins_2 = new double[5];

            //Température de l’eau des zones du ballon de stockage de la zone de stockage à l’heure h-1
            Tz_stock_h_moins_1 = new double[5];

            //Température de l’eau des zones du ballon de stockage de la zone de stockage à l’heure h-2
            Tz_stock_h_moins_2 = new double[5];

            //Tcons_ball Consigns des ballons
            for (int number = 1; number <= 4; number++)
            {
                Tz_strat[number] = Tcons_ball;
                Tz_strat_h_moins_1[number] = Tcons_ball;
                Tz_strat_h_moins_2[number] = Tcons_ball;
                Tz_stock[number] = Tcons_ball;
                Tz_stock_h_moins_1[number] = Tcons_ball;
                Tz_stock_h_moins_2[number] = Tcons_ball;
            }

            //UAT des zones du volume de stockage.
            Uz_stock = new double[5];

            //UAT des zones du volume de stratification.
            Uz_strat = new double[5];

            switch ((int)_Data.Statut_UA_stock)
            {
                case (int)E_Statut_UA_stock_Jalvavik.Certifiee:
                    UA_stock_utile = _Data.UA_stock;
                    break;
                case (int)E_Statut_UA_stock_Jalvavik.Justifiee:
                    // A justified UA is raised by 10 %. Any status other than Declaree or
                    // Justifiee throws.
                    UA_stock_utile = _Data.UA_stock * 1.1;
                    break;
                default:
                    throw new Exception($"Statut_UA_stock non valide dans {_Data.Name}. Voulu : 0 (Justifiée) ou 1 (Certifiée).");
            }
            for (int number = 1; number <= 4; number++)
            {
                Uz_stock[number] = UA_stock_utile * Vz_stock[number] / _Data.Vtot_stock;
            }

            switch ((int)_Data.Statut_UA_strat)
            {
                case (int)E_Statut_UA_strat_Jalvavik.Certifiee:
                    UA_strat_utile = _Data.UA_strat;
                    break;
                case (int)E_Statut_UA_strat_Jalvavik.Justifiee:
                    UA_strat_utile = _Data.UA_strat * 1.1;
                    break;
                default:
                    throw new Exception($"Statut_UA_strat non valide dans {_Data.Name}. Voulu : 0 (Justifiée) ou 1 (Certifiée).");
            }

            for (int number = 1; number <= 4; number++)
            {
                Uz_strat[number] = UA_strat_utile * Vz_strat[number] / _Data.Vtot_strat;
            }

            //Pertes totales de la zone stratifiée
            Pez_strat = new double[5];

            //Pertes totales de la zone stratifiée à l'heure venant de passer.
            Pez_strat_h_moins_1 = new double[5];

            //Pertes totales de la zone de stockage
            Pez_stock = new double[5];

            //Pertes totales de la zone de stockage à l'heure venant de passer.
            Pez_stock_h_moins_1 = new double[5];

            Pe_strat = 0;
            Pe_stock = 0;

            for (int number = 1; number <= 4; number++)
            {
                // First-hour losses assume water at 50 °C rather than Tcons_ball. Theta_amb must
                // already be set when Initialise runs.
                Pez_strat[number] = Uz_strat[number] * (50 - Theta_amb);
                Pe_strat += Pez_strat[number];
                Pez_strat_h_moins_1[number] = Pez_strat[number];
                Pez_stock[number] = Uz_stock[number] * (50 - Theta_amb);
                Pe_stock += Pez_stock[number];
                Pez_stock_h_moins_1[number] = Pez_stock[number];
            }

            //Nombre d’heures consécutives où la demande en ECS n'est pas fournie.
            Nbh_report = 0;
            #endregion
        }

        /// <summary>
        /// initialise les variables pour un nouveau pas de temps.
        /// </summary>
        private void Init_OnNewHour_Ballons_Stockage()
        {
            Array.Copy(Tz_stock_h_moins_1, Tz_stock_h_moins_2, Tz_stock_h_moins_1.Length);
            Array.Copy(Tz_stock, Tz_stock_h_moins_1, Tz_stock.Length);
            Array.Copy(Pez_stock, Pez_stock_h_moins_1, Pez_stock.Length);
            Array.Copy(Tz_strat_h_moins_1, Tz_strat_h_moins_2, Tz_strat_h_moins_1.Length);
            Array.Copy(Tz_strat, Tz_strat_h_moins_1, Tz_strat.Length);
            Array.Copy(Pez_strat, Pez_strat_h_moins_1, Pez_strat.Length);
            Qw_sto_unit_report_h_moins_1 = Qw_sto_unit_report;
        }

        /// <summary>
        /// Calcule les variables liées au puisage d'ECS.
        /// </summary>
        /// <param name="Qreq_ecs"></param>
        /// <param name="Tecs_max_gen"></param>
        private void Calcul_puisage_ECS(Double Qreq_ecs, Double Tecs_max_gen)
        {
            // Each array gets Nb_iter + 3 columns because the draw-off loop can end at i = Nb_iter
            // + 1 after writing Qw_sto_unit_i[i + 1].
            // Calcul_temperatures_apres_apports_PAC_et_pertes then advances i once more, to
            // Nb_iter + 2.
            Qw_sto_unit_i = new double[(int)Nb_iter + 3];
            Qw_sto_unit_report_i = new double[(int)Nb_iter + 3];
            Vp_i = new double[(int)Nb_iter + 3];
            Tz_stock_i = new double[5, (int)Nb_iter + 3];
            Tz_strat_i = new double[5, (int)Nb_iter + 3];

            // The hour's demand plus the energy left unmet at the end of the previous hour.
            Qw_sto_unit_i[1] = Qreq_ecs + Qw_sto_unit_report_h_moins_1;
            Vp = 0;

            for (int zone = 1; zone <= 4; zone++)
            {
                Tz_stock_i[zone, 0] = Tz_stock_h_moins_1[zone];
                Tz_strat_i[zone, 0] = Tz_strat_h_moins_1[zone];
            }

            i = 0;
            do
            {
                // Each sub-step draws at most Vz_min litres, so water moves at most one zone per
                // sub-step. Unmet energy is carried to the next sub-step and, after the loop, to
                // the next hour through Qw_sto_unit_report.
                i++;
                // Water is drawn only when the top stratified zone reaches Tecs_max_gen. Otherwise
                // nothing moves and the whole remaining demand is deferred, so the loop runs to
                // its Nb_iter bound. Example: 2000 Wh with zone 4 at 55 °C and Teau at 10 °C needs
                // 2000 / (1.163 × 45) ≈ 38.2 L, below a Vz_min of 49.5 L, so nothing is left over.
                if (Tz_strat_i[4, i - 1] >= Tecs_max_gen)
                {
                    Vp_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_strat_i[4, i - 1] - Teau.Valeur)), Vz_min);
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i] - C_w * Vp_i[i] * (Tz_strat_i[4, i - 1] - Teau.Valeur);
                }
                else
                {
                    Vp_i[i] = 0;
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }
                // Stratified zone 1 is fed from stock zone 4, the top of the storage tank, and
                // stock zone 1 is fed with mains water at Teau. Each higher zone receives the
                // water of the zone below it.
                Tz_strat_i[1, i] = (Tz_strat_i[1, i - 1] * (Vz_strat[1] - Vp_i[i]) + Tz_stock_i[4, i - 1] * Vp_i[i]) / Vz_strat[1];
                Tz_stock_i[1, i] = (Tz_stock_i[1, i - 1] * (Vz_stock[1] - Vp_i[i]) + Teau.Valeur * Vp_i[i]) / Vz_stock[1];
                for (int zone = 2; zone <= 4; zone++)
                {
                    Tz_strat_i[zone, i] = (Tz_strat_i[zone, i - 1] * (Vz_strat[zone] - Vp_i[i]) + Tz_strat_i[zone - 1, i - 1] * Vp_i[i]) / Vz_strat[zone];
                    Tz_stock_i[zone, i] = (Tz_stock_i[zone, i - 1] * (Vz_stock[zone] - Vp_i[i]) + Tz_stock_i[zone - 1, i - 1] * Vp_i[i]) / Vz_stock[zone];
                }
                Vp = Vp + Vp_i[i];

                Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
                Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);
                Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];
            }
            while ((i <= Nb_iter) & (Qw_sto_unit_report_i[i] > 0));

            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

            // Only an unmet remainder above 0.1 counts as an unmet hour. The 25th consecutive such
            // hour aborts the run.
            if (Qw_sto_unit_report_i[i] > 0.1)
                Nbh_report += 1;
            else
                Nbh_report = 0;

            if (Nbh_report > 24)
            {
                throw new Exception($"La production ECS {_Data.Name} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.");
            }

            Qw_sto_unit_report = Qw_sto_unit_report_i[i];
        }

        /// <summary>
        /// Calcul le melange entre les zones.
        /// </summary>
        /// <param name="Tz_i"></param>
        /// <param name="Vz"></param>
        /// <returns></returns>
        private Double[,] Calcul_melange_zones(double[,] Tz_i, double[] Vz)
        {
            int zone = 1;
            // Restores a stable stack in column i, with temperatures non-decreasing from zone 1
            // (bottom) to zone 4 (top). Any inverted pair is replaced by its volume-weighted mean,
            // taking in the zones above while the mean still exceeds them, and the scan restarts
            // at zone 1. The index zone + 3 can reach 5, but zone only moves past a pair already
            // in order while a later pair is out of order, so the && stops before Tz_i[5, i] is
            // read.
            while (!(Tz_i[zone, i] <= Tz_i[zone + 1, i] && Tz_i[zone + 1, i] <= Tz_i[zone + 2, i] && Tz_i[zone + 2, i] <= Tz_i[zone + 3, i]))
            {
                if (zone + 1 <= 4 && Tz_i[zone, i] > Tz_i[zone + 1, i])
                {
                    if (zone + 2 <= 4 && (Vz[zone] * Tz_i[zone, i] + Vz[zone + 1] * Tz_i[zone + 1, i]) / (Vz[zone] + Vz[zone + 1]) > Tz_i[zone + 2, i])
                    {
                        Double TVz;
                        if (zone + 3 <= 4 && (Vz[zone] * Tz_i[zone, i] + Vz[zone + 1] * Tz_i[zone + 1, i] + Vz[zone + 2] * Tz_i[zone + 2, i]) / (Vz[zone] + Vz[zone + 1] + Vz[zone + 2]) > Tz_i[zone + 3, i])
                        {
                            Tz_i[zone, i] = Tz_i[zone + 1, i] = Tz_i[zone + 2, i] = Tz_i[zone + 3, i] = TVz = (Vz[zone] * Tz_i[zone, i] + Vz[zone + 1] * Tz_i[zone + 1, i] + Vz[zone + 2] * Tz_i[zone + 2, i] + Vz[zone + 3] * Tz_i[zone + 3, i]) / (Vz[zone] + Vz[zone + 1] + Vz[zone + 2] + Vz[zone + 3]);
                            zone = 1;
                        }
                        else
                        {
                            Tz_i[zone, i] = Tz_i[zone + 1, i] = Tz_i[zone + 2, i] = TVz = (Vz[zone] * Tz_i[zone, i] + Vz[zone + 1] * Tz_i[zone + 1, i] + Vz[zone + 2] * Tz_i[zone + 2, i]) / (Vz[zone] + Vz[zone + 1] + Vz[zone + 2]);
                            zone = 1;
                        }
                    }
                    else
                    {
                        Double TVz;
                        Tz_i[zone, i] = Tz_i[zone + 1, i] = TVz = (Vz[zone] * Tz_i[zone, i] + Vz[zone + 1] * Tz_i[zone + 1, i]) / (Vz[zone] + Vz[zone + 1]);
                        zone = 1;
                    }
                }
                else
                {
                    zone += 1;
                }
            }
            return Tz_i;
        }

        /// <summary>
        /// Calcule les pertes du stockage.
        /// </summary>
        private void Calcul_pertes_stockage()
        {
            // At the first hour the losses computed in Initialise_Ballons_Stockage are kept. Later
            // hours use the previous hour's zone temperatures.
            if (Cadenceur.T_Simul.Valeur != 0)
            {
                Pe_strat = 0;
                Pe_stock = 0;

                for (int number = 1; number <= 4; number++)
                {
                    Pez_strat[number] = Uz_strat[number] * (Tz_strat_h_moins_1[number] - Theta_amb);
                    Pe_strat += Pez_strat[number];
                    Pez_stock[number] = Uz_stock[number] * (Tz_stock_h_moins_1[number] - Theta_amb);
                    Pe_stock += Pez_stock[number];
                }
            }
        }

        /// <summary>
        /// Calcule la puissance requise pour le ballon de stratification à partir de la Pac.
        /// </summary>
        private void Calcul_puissance_requise_ballon_strat_PAC()
        {
            Double Tzu_ball = 0;
            // Heating is needed when zone 1 last hour was below the setpoint plus the drop one
            // hour of its own losses would cause. Example: Pez = 5 Wh on 100.5 L gives 5 / (1.163
            // × 100.5) ≈ 0.04 K, so the threshold is about 55.04 °C.
            if (Tz_strat_h_moins_1[1] < Tcons_ball + Pez_strat_h_moins_1[1] / (C_w * Vz_strat[1]))
            {
                // Acts as a hysteresis. Heating runs after any draw-off, below 50 °C, or between
                // 50 and 55 °C while the zone is warming compared with h-2. At exactly 50 °C with
                // no draw-off, no heating is requested.
                if (Vp > 0 || Tz_strat_h_moins_1[1] < 50 || (50 < Tz_strat_h_moins_1[1] && Tz_strat_h_moins_1[1] < Tcons_ball && Tz_strat_h_moins_2[1] < Tz_strat_h_moins_1[1]))
                {
                    for (var number = 1; number <= 4; number++)
                    {
                        Tzu_ball += Vz_strat[number] * Tz_strat_i[number, i] / _Data.Vtot_strat;
                    }
                    // The energy needed to bring the volume-weighted mean of the whole tank to
                    // Tcons_ball, plus all zone losses, never negative. Example: 300 L at a mean
                    // of 50 °C with Pe_strat = 20 gives 1.163 × 300 × 5 + 20 = 1764.5.
                    Qreq_strat_PAC = Math.Max(C_w * _Data.Vtot_strat * (Tcons_ball - Tzu_ball) + Pe_strat, 0);
                }
                else
                {
                    Qreq_strat_PAC = 0;
                }
            }
            else
            {
                Qreq_strat_PAC = 0;
            }
        }

        /// <summary>
        /// Calcule la puissance requise pour le ballon de stockage à partir de la Pac.
        /// </summary>
        private void Calcul_puissance_requise_ballon_stock_PAC()
        {
            Double Tzu_ball = 0;
            if (Tz_stock_h_moins_1[1] < Tcons_ball + Pez_stock_h_moins_1[1] / (C_w * Vz_stock[1]))
            {
                if (Vp > 0 || Tz_stock_h_moins_1[1] < 50 || (50 < Tz_stock_h_moins_1[1] && Tz_stock_h_moins_1[1] < Tcons_ball && Tz_stock_h_moins_2[1] < Tz_stock_h_moins_1[1]))
                {
                    for (var number = 1; number <= 4; number++)
                    {
                        Tzu_ball += Vz_stock[number] * Tz_stock_i[number, i] / _Data.Vtot_stock;
                    }
                    Qreq_stock_PAC = Math.Max(C_w * _Data.Vtot_stock * (Tcons_ball - Tzu_ball) + Pe_stock, 0);
                }
                else
                {
                    Qreq_stock_PAC = 0;
                }
            }
            else
            {
                Qreq_stock_PAC = 0;
            }
        }

        /// <summary>
        /// Calcule les nouvelles températures depuis énergie source.
        /// </summary>
        private void Calcul_temperatures_apres_apports_PAC_et_pertes()
        {
            // Opens a new column after the draw-off one. Heat-pump energy goes into zone 1 of each
            // tank, and losses are taken from every zone.
            i++;
            Tz_strat_i[1, i] = Tz_strat_i[1, i - 1] + (Qfou_PAC_strat - Pez_strat[1]) / (C_w * Vz_strat[1]);
            Tz_stock_i[1, i] = Tz_stock_i[1, i - 1] + (Qfou_PAC_stock - Pez_stock[1]) / (C_w * Vz_stock[1]);
            for (var number = 2; number <= 4; number++)
            {
                Tz_strat_i[number, i] = Tz_strat_i[number, i - 1] - Pez_strat[number] / (C_w * Vz_strat[number]);
                Tz_stock_i[number, i] = Tz_stock_i[number, i - 1] - Pez_stock[number] / (C_w * Vz_stock[number]);
            }

            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

            // Only the stock temperatures are final here. The stratified ones are copied out after
            // the backup heating.
            for (var number = 1; number <= 4; number++)
            {
                Tz_stock[number] = Tz_stock_i[number, i];
            }
        }

        /// <summary>
        /// Calcule la puissance requise pour le ballon de stratification à partir d'appoint(s).
        /// </summary>
        private void Calcul_puissance_requise_ballon_strat_appoint()
        {
            Double Tzu_ball = 0;
            if (Tz_strat_h_moins_1[3] < Tcons_ball + Pez_strat_h_moins_1[3] / (C_w * Vz_strat[3]))
            {
                if (Vp > 0 || Tz_strat_h_moins_1[3] < 50 || (50 < Tz_strat_h_moins_1[3] && Tz_strat_h_moins_1[3] < Tcons_ball && Tz_strat_h_moins_2[3] < Tz_strat_h_moins_1[3]))
                {
                    for (var number = 3; number <= 4; number++)
                    {
                        // The backup only serves zones 3 and 4, and unlike the heat pump demand no
                        // losses are added.
                        Tzu_ball += Vz_strat[number] * Tz_strat_i[number, i] / (Vz_strat[3] + Vz_strat[4]);
                    }
                    Qreq_strat_app = Math.Max(C_w * (Vz_strat[3] + Vz_strat[4]) * (Tcons_ball - Tzu_ball), 0);
                }
                else
                    Qreq_strat_app = 0;
            }
            else
                Qreq_strat_app = 0;
        }

        /// <summary>
        /// Calcule les nouvelles températures depuis l'appoint, pour chaque zone du ballon.
        /// </summary>
        private void Calcul_temperatures_apres_apports_appoint()
        {
            // Backup energy goes into zone 3 in the same column i, not a new one.
            Tz_strat_i[3, i] = Tz_strat_i[3, i] + Qfou_app_strat / (C_w * Vz_strat[3]);
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);

            for (int zone = 1; zone <= 4; zone++)
            {
                Tz_strat[zone] = Tz_strat_i[zone, i];
            }
        }

        #endregion Solver_Ballons_Stockage

        #region Solver_boucleSolaire

        /// <summary>
        /// Crée la boucle solaire
        /// </summary>
        private void Initialise_Boucle_Solaire()
        {
            // Initialisation du volume de la boucle solaire
            Dv_boucle_sol = (_Data.Rdim + 1) * 1000;
        }

        /// <summary>
        /// initialise les variables pour un nouveau pas de temps.
        /// </summary>
        private void Init_OnNewHour_Boucle_Solaire()
        {
            // Generator 0 must be the Jalvavik solar loop; Beta and Isr_star are read from its
            // data and Pmax.
            if (!(Generateur_Ballon[0].Generateur_Pour_Stockage.Data is Jalvavik_Boucle_Solaire_Data))
            {
                throw new ArgumentException("La boucle solaire connectée doit être la boucle solaire du Titre V JALVAVIK.");
            }
            Beta = (Generateur_Ballon[0].Generateur_Pour_Stockage.Data as Jalvavik_Boucle_Solaire_Data).Beta;
            // Running the solar loop with no demand sets its Pmax to this hour's incident
            // radiation on the collector plane, which Isr_star reads.
            Generateur_Ballon[0].Run_Ecs(0, 0, 0);
            Isr_star = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
        }

        /// <summary>
        /// calcul le rendement de la boucle solaire
        /// </summary>
        /// <returns>Température de sortie de la boucle solaire (°C)</returns>
        private Double Calcul_boucle_solaire()
        {
            // Half the loop pipe loss is applied on the way to the collector and half on the way
            // back (the factor 2). The start point is the heat pump outlet temperature from the
            // previous hour.
            Tentree_capteur = Tsortie_PAC_h_moins_1 - _Data.Ue * (Tsortie_PAC_h_moins_1 - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);
            // The sky radiation term Qer_star is used only when the sun is at or below 0.01.
            if (Hauteur_soleil.Valeur > 0.01)
                Qer_star = 0;
            else
                Qer_star = hre * (Te_ciel.Valeur - Theta_ext.Valeur) * Math.Max(Math.Cos(Beta * Math.PI / 180), 0);
            // Collector energy balance: gains on the unshaded area (Rat_capt_masq is a
            // percentage), exchange with outside air, and the loop water's own heat capacity.
            Tsortie_capteur = ((_Data.S_capteur * (1 - _Data.Rat_capt_masq / 100) * (Qer_star + Isr_star * _Data.Eta_0 * _Data.K_theta * (1 - _Data.bu * V_vent.Valeur)) + _Data.S_capteur * (_Data.b1 + _Data.b2 * V_vent.Valeur) * (Theta_ext.Valeur - Tentree_capteur / 2) + Dv_boucle_sol * Rho_wg * C_wg * Tentree_capteur) /
                              (Dv_boucle_sol * Rho_wg * C_wg + (_Data.b1 + _Data.b2 * V_vent.Valeur) * _Data.S_capteur / 2));
            Tsortie_boucle_sol = Tsortie_capteur - _Data.Ue * (Tsortie_capteur - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);
            return Tsortie_boucle_sol;
        }

        #endregion Solver_boucleSolaire
        #region Membres IMoteur_Production_Stockage_Extension

        public int Id_Parent_Production_Stockage { get; set; }
        public Jalvavik_Moteur()
        {
            drapeau_Q_cef_ECS = 0;
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            flag = 0;
        }

        ~Jalvavik_Moteur()
        {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }

        #endregion Membres IMoteur_Production_Stockage_Extension

        #region Membres IMoteur_Generateur

        public int drapeau_Q_cef_ECS { get; set; }
        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            set { _Data = (Jalvavik_Data)value; }
        }

        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }

        public int IdEcs_Seul { get; set; }

        public E_Id_En_Gen Id_En_Gen { get; internal set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return _Data.Id_Fou_Gen; } }

        public double Phi_vc { get; internal set; }

        public double Pmax { get; internal set; }

        public double Pn_Gen_Ch { get; set; }

        public double Pn_Gen_Ecs { get; set; }

        public double Qprelec { get; internal set; }

        public double Qrest { get; internal set; }

        public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }

        public double Q_cons { get; internal set; }

        public double Q_fou { get; set; }

        public double R_fonctecs { get; internal set; }

        public double Taux_Charge { get; internal set; }

        public double Theta_amb { get; set; }

        public double Waux_Pro { get; internal set; }

        /// <summary>
        /// Initialise le moteur.
        /// </summary>
        public void Initialise()
        {
            this.Id_En_Gen_PAC = E_Id_En_Gen.Electricite;
            switch (this._Data.Type_Systeme)
            {
                case E_Type_systeme_Jalvavik.Jalvaviksystem:
                    // Geopacsystem skips the solar loop and heat pump setup; its Run_Ecs path
                    // reads neither.
                    this.Initialise_Ballons_Stockage();
                    this.Initialise_Boucle_Solaire();
                    this.Initialise_PAC();
                    break;
                case E_Type_systeme_Jalvavik.Geopacsystem:
                    this.Initialise_Ballons_Stockage();
                    break;
                default:
                    throw new Exception($"Type_Systeme non valide dans {_Data.Name}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).");
            }
        }

        /// <summary>
        /// Evènement déclenché par le cadenceur pour un nouveau pas d'heure.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            switch (this._Data.Type_Systeme)
            {
                case E_Type_systeme_Jalvavik.Jalvaviksystem:
                    this.Init_OnNewHour_Ballons_Stockage();
                    this.Init_OnNewHour_Boucle_Solaire();
                    this.Init_OnNewHour_PAC();
                    break;
                case E_Type_systeme_Jalvavik.Geopacsystem:
                    // The connected generator is checked at the first hour only.
                    if (this.Cadenceur.T_Simul.Valeur == 0)
                    {
                        //Now check we have the proper System.
                        var g_name = Generateur_Ballon[0].Generateur_Pour_Stockage.Data.Name;
                        if (this.Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen != E_Id_En_Gen.Electricite ||
                            Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.ECS)
                        {
                            throw new Exception($"Le générateur {g_name} connecté au Titre V Geopacsystem doit être un générateur thermodynamique à compression électrique simple service (ECS uniquement) de marque Solerpac.");
                        }
                    }
                    this.Init_OnNewHour_Ballons_Stockage();
                    break;
                default:
                    throw new Exception($"Type_Systeme non valide dans {_Data.Name}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).");
            }
            //Generic operations
            if (Cadenceur.T_Simul.Valeur == 0 && _Data.Source_Ballon_Appoint_Collection.Count == 0)
            {
                throw new Exception($"Aucun générateur d'appoint n'est connecté à {_Data.Name}. L'association d'un générateur d'appoint à {_Data.Name} est obligatoire.");
            }
            if (Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
            {
                (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1;
            }
            else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            {
                (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul;
            }
        }

        /// <summary>
        /// Calcul pour un pas de temps de l'ECS.
        /// </summary>
        /// <param name="aQreq">Quantité d'énergie ECS requise (W).</param>
        /// <param name="aTheta_aval">Température d'eau côté distribution (°C).</param>
        /// <param name="aRat_puiDispo">Puissance disponible de puisage.</param>
        public Double Run_Ecs(Double aQreq, Double aTheta_aval, Double aRat_puiDispo)
        {
            Calcul_puisage_ECS(aQreq, aTheta_aval);
            Calcul_pertes_stockage();
            Calcul_puissance_requise_ballon_strat_PAC();
            Calcul_puissance_requise_ballon_stock_PAC();

            switch (_Data.Type_Systeme)
            {
                case E_Type_systeme_Jalvavik.Jalvaviksystem:
                    //Column 1 is the LOWER part.
                    Tentree_PAC = Calcul_boucle_solaire();
                    // The aval temperature is the mean of the post-draw-off and previous-hour
                    // temperatures of zone 1.
                    Calcul_puissance_fournie_ballon_strat_PAC(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, Tentree_PAC);
                    Calcul_puissance_fournie_ballon_stock_PAC(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, Tentree_PAC);
                    break;
                case E_Type_systeme_Jalvavik.Geopacsystem:
                    // At the first hour, the generator's consumption at zero demand is stored as
                    // Paux_Geopac and later removed from the stock share only.
                    if (Cadenceur.T_Simul.Valeur == 0)
                    {
                        this.Generateur_Ballon[0].Run_Ecs(0, 10, 1);
                        this.Paux_Geopac = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                        Waux_pro_PAC_stock = 0;
                    }
                    Qfou_PAC_strat = this.Generateur_Ballon[0].Run_Ecs(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, 1);
                    this.Qcons_PAC_strat = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                    this.Tcharge_PAC_strat = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
                    this.Rpuis_dispo = 1 - this.Tcharge_PAC_strat;
                    Qfou_PAC_stock = this.Generateur_Ballon[0].Run_Ecs(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, this.Rpuis_dispo);
                    Qfou_PAC_stock *= this.Rpuis_dispo;
                    Qcons_PAC_stock = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                    Qcons_PAC_stock = Math.Max(Qcons_PAC_stock * Rpuis_dispo - Paux_Geopac, 0);
                    // When the strat share took the whole capacity, the stock load is forced to 0.
                    if (this.Rpuis_dispo == 0)
                        this.Tcharge_PAC_stock = 0;
                    else
                    {
                        this.Pmax_Geopac = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
                        this.Tcharge_PAC_stock = Qfou_PAC_stock / this.Pmax_Geopac;
                    }
                    break;
                default:
                    throw new Exception($"Type_Systeme non valide dans {_Data.Name}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).");
            }

            Calcul_temperatures_apres_apports_PAC_et_pertes();

            Calcul_puissance_requise_ballon_strat_appoint();
            // This call is used only to read Pmax_app and Id_Fou_Gen_app before Theta_aval_app is
            // fixed. The recorded outputs come from the second call. Column i - 1 is the state
            // after draw-off and before heat-pump heating.
            Generateur_Ballon[1].Run_Ecs(Qreq_strat_app, (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2, 1);
            Pmax_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
            Id_Fou_Gen_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen;
            // Only a backup serving both heating and hot water gets a raised water temperature, by
            // min(Qreq_strat_app, Pmax_app) / D.
            if (Id_Fou_Gen_app == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            {
                var D = 6 * _Data.Vtot_strat - 1111;
                Theta_aval_app = (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2 + Math.Min(Qreq_strat_app, Pmax_app) / D;
            }
            else
            { Theta_aval_app = (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2; }
            Qfou_app_strat = Generateur_Ballon[1].Run_Ecs(Qreq_strat_app, Theta_aval_app, 1);
            Qcons_app_strat = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
            Id_En_Gen_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;
            Tcharge_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
            Waux_pro_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
            Qpr_elec_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
            Calcul_temperatures_apres_apports_appoint();

            Q_cons = Qcons_PAC_strat + Qcons_PAC_stock + Qcons_app_strat;
            switch (_Data.Type_Systeme)
            {
                case E_Type_systeme_Jalvavik.Jalvaviksystem:
                    // Tcharge_PAC still holds the previous call's load here (0 on the first call);
                    // it is updated further down.
                    Waux_Pro = Waux_pro_PAC_strat + Waux_pro_PAC_stock + _Data.Pcirc_prim * Tcharge_PAC + Waux_pro_app;
                    break;
                case E_Type_systeme_Jalvavik.Geopacsystem:
                    Waux_Pro = Waux_pro_app;
                    break;
                default:
                    throw new Exception($"Type_Systeme non valide dans {_Data.Name}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).");
            }

            Q_cons = Qcons_PAC_strat + Qcons_PAC_stock + Qcons_app_strat;
            // When the backup uses the same energy as the heat pump, everything is booked under
            // one energy type. Otherwise the backup consumption is booked separately. Waux_Pro is
            // always booked under the heat pump energy.
            if (Id_En_Gen_app == Id_En_Gen_PAC)
            {
                Q_Cef_Ecs[Id_En_Gen_PAC] = Q_cons + Waux_Pro;
            }
            else
            {
                Q_Cef_Ecs[Id_En_Gen_PAC] = Qcons_PAC_strat + Qcons_PAC_stock + Waux_Pro;
                Q_Cef_Ecs[Id_En_Gen_app] = Qcons_app_strat;

            }

            Q_fou = Qfou_PAC_strat + Qfou_PAC_stock + Qfou_app_strat;
            Pmax = Pmax_app;
            // In the Jalvavik case the stock load is capped by 1 - strat load, so the sum stays
            // within [0, 1].
            Tcharge_PAC = Tcharge_PAC_strat + Tcharge_PAC_stock;
            Taux_Charge = Tcharge_PAC;
            R_fonctecs = 1;
            Phi_vc = Pe_stock + Pe_strat;
            Qprelec = Qpr_elec_app;
            Qrest = 0;
            return Q_fou;
        }

        /// <summary>
        /// Calcul pour un pas de temps du chauffage.
        /// </summary>
        /// <param name="aQreq">Quantité d’énergie chauffage requise (W).</param>
        /// <param name="aTheta_aval">Température d'eau côté distribution (°C).</param>
        /// <param name="aRat_puiDispo">Puissance disponible de puisage.</param>
        /// <returns></returns>
        public double Run_Ch(Double aQreq, Double aTheta_aval, Double aRat_puiDispo)
        {
            // This engine supplies no space heating.
            return 0;
        }

        #endregion Membres IMoteur_Generateur

        #region Membres IMoteur

        /// <summary>
        /// Termine le moteur.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        { }

        [RT_SortieClimat(RT_Types_SortiesClimat.Hs)]
        public ISortieMoteur<double> Hauteur_soleil { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Vent)]
        public ISortieMoteur<double> V_vent { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ciel)]
        public ISortieMoteur<double> Te_ciel { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Teau { get; set; }

        public double[] TableauGenereValTempAmont { get; private set; }

        public double[] TableauGenereValTempAval { get; private set; }

        public double[,] TableauPerformance { get; private set; }

        public double[,] TableauPabs { get; private set; }

        #endregion Membres IMoteur

        #region Solver_PAC

        /// <summary>
        /// Crée la PAC
        /// </summary>
        private void Initialise_PAC()
        {
            Double COP_pivot_opt, Tpivotsaud = 0, Pabs_pivot_opt, Tpivotopt;
            switch (_Data.Statut_Performances)
            {
                case E_Statut_Performances_Jalvavik.Certifie:
                    COP_pivot_opt = _Data.COP_pivot;
                    Tpivotsaud = _Data.COP_10_65;
                    break;
                case E_Statut_Performances_Jalvavik.Justifie:
                    COP_pivot_opt = _Data.COP_pivot * 0.9;
                    Tpivotsaud = _Data.COP_10_65 * 0.9;
                    break;
                case E_Statut_Performances_Jalvavik.Declare:
                    // Declared values are reduced by 20 % and capped. Example: 4.5 × 0.8 = 3.6
                    // becomes 3.4. Tpivotsaud stays 0 for Declare and Defaut; it is read only in
                    // the Certifie/Justifie branch.
                    COP_pivot_opt = Math.Min(_Data.COP_pivot * 0.8, COP_util_max);
                    break;
                case E_Statut_Performances_Jalvavik.Defaut:
                    // On n'utilise ni de justificatif, ni de déclaration pour les performances.
                    COP_pivot_opt = 2.72;
                    break;
                default:
                    throw new Exception($"Statut_Performances non valide dans {_Data.Name}. Voulu : 0 (Certifie) ou 1 (Justifie).");
            }
            Pabs_pivot_opt = _Data.Pabs_pivot;
            Tpivotopt = _Data.Pabs_10_65;

            // Déclaré les valeurs de température.
            TableauGenereValTempAmont = new Double[] { -6.5, -1.5, 8.5, 18.5, 48.5 };
            // The aval grid is 5, 15, 25, 35, 45, 55, 65. PointInterpolationTheta assumes
            // ascending values, so Tcons_ball must stay between 45 and 65.
            TableauGenereValTempAval = new Double[] { 5, 15, 25, 35, 45, Tcons_ball, 65 };

            // Coefficients correcteurs selon la température amont.
            Double[] Coef_COP_amont = { 0.7, 0.8, 1.0, 1.2, 1.8 };
            Double[] Coef_Pabs_amont = { 0.8, 0.9, 1.0, 1.1, 1.4 };

            // Valeurs de référence et coefficients correcteurs selon la température aval.
            Double[] COP_ref_aval, Coef_COP_aval, Pabs_ref_aval, Coef_Pabs_aval;
            if (_Data.Statut_Performances == E_Statut_Performances_Jalvavik.Certifie || _Data.Statut_Performances == E_Statut_Performances_Jalvavik.Justifie)
            {
                // Interpolation linéaire à Tcons_ball entre les valeurs à 45 °C et à 65 °C.
                Double COP_Tcons_ball = Tcons_ball * (Tpivotsaud - COP_pivot_opt) / 20 - (Tpivotsaud * 45 - COP_pivot_opt * 65) / 20;
                Double Pabs_Tcons_ball = Tcons_ball * (Tpivotopt - Pabs_pivot_opt) / 20 - (Tpivotopt * 45 - Pabs_pivot_opt * 65) / 20;

                COP_ref_aval = new Double[] { COP_pivot_opt, COP_pivot_opt, COP_pivot_opt, COP_pivot_opt, COP_pivot_opt, COP_Tcons_ball, Tpivotsaud };
                Coef_COP_aval = new Double[] { 1.6, 1.5, 1.4, 1.2, 1.0, 1.0, 1.0 };
                Pabs_ref_aval = new Double[] { Pabs_pivot_opt, Pabs_pivot_opt, Pabs_pivot_opt, Pabs_pivot_opt, Pabs_pivot_opt, Pabs_Tcons_ball, Tpivotopt };
                Coef_Pabs_aval = new Double[] { 1.4, 1.3, 1.2, 1.1, 1.0, 1.0, 1.0 };
            }
            else
            {
                COP_ref_aval = new Double[] { COP_pivot_opt, COP_pivot_opt, COP_pivot_opt, COP_pivot_opt, COP_pivot_opt, COP_pivot_opt, COP_pivot_opt };
                Coef_COP_aval = new Double[] { 1.6, 1.5, 1.4, 1.2, 1.0, 0.8, 0.6 };
                Pabs_ref_aval = new Double[] { Pabs_pivot_opt, Pabs_pivot_opt, Pabs_pivot_opt, Pabs_pivot_opt, Pabs_pivot_opt, Pabs_pivot_opt, Pabs_pivot_opt };
                Coef_Pabs_aval = new Double[] { 1.4, 1.3, 1.2, 1.1, 1.0, 0.9, 0.8 };
            }

            // Déclaration du tableau contenant la performance  du systeme de PAC.
            TableauPerformance = new Double[TableauGenereValTempAval.Length, TableauGenereValTempAmont.Length];

            //Déclaration du tableau contenant les puissances absorbées des systèmes de PAC.
            TableauPabs = new Double[TableauGenereValTempAval.Length, TableauGenereValTempAmont.Length];

            for (int aval = 0; aval < TableauGenereValTempAval.Length; aval++)
            {
                for (int amont = 0; amont < TableauGenereValTempAmont.Length; amont++)
                {
                    // Example (Declare/Defaut): at aval 5 °C and amont -6.5 °C the COP is
                    // COP_pivot_opt × 0.7 × 1.6, i.e. 3.36 for 3.0.
                    TableauPerformance[aval, amont] = COP_ref_aval[aval] * Coef_COP_amont[amont] * Coef_COP_aval[aval];
                    TableauPabs[aval, amont] = Pabs_ref_aval[aval] * Coef_Pabs_amont[amont] * Coef_Pabs_aval[aval];
                }
            }

            // Scaled by 1000 like Pabs_pc so that both are in the same unit.
            Paux = Pabs_pivot_opt * _Data.Taux * 1000;
        }

        /// <summary>
        /// Met à jour la PAC.
        /// </summary>

        private void Init_OnNewHour_PAC()
        {
            if (this.Cadenceur.T_Simul.Valeur == 0)
            {
                // At the first hour the heat pump outlet is assumed at outdoor temperature and the
                // load at 0.
                Tsortie_PAC_h_moins_1 = Theta_ext.Valeur;
                Tcharge_PAC_h_moins_1 = 0;
            }
            else
            {
                Tsortie_PAC_h_moins_1 = Tsortie_PAC;
                Tcharge_PAC_h_moins_1 = Tcharge_PAC;
            }
        }

        /// <summary>
        /// calcule la puissance de fournie à la zone strat.
        /// </summary>
        /// <param name="aQreq">Puissance requise pour la PAC.</param>
        /// <param name="aTheta_aval">Température d'eau côté distribution (°C).</param>
        /// <param name="aTheta_amont">Température de l'air entrant (°C)</param>
        private void Calcul_puissance_fournie_ballon_strat_PAC(Double aQreq, Double aTheta_aval, Double aTheta_amont)
        {
            // Demand is divided by Rdim before being capped by COP_util. Energies, consumption and
            // extraction are multiplied back by Rdim. Example: 6000 with Rdim = 2 is compared
            // against 3000.
            Qreq_act = aQreq / _Data.Rdim;
            Double COP_util, Paux_pro, Pabs_util, Qfou_PAC, Tcharge;
            // The heat pump is off when nothing is required or the inlet is outside [-10, 75] °C.
            // Paux is still booked as standby consumption on the strat share. The strat load set
            // here leaves Rpuis_dispo = 1 - Tcharge for the stock zone.
            if (Qreq_act == 0 || aTheta_amont < Theta_min_am || aTheta_amont > Theta_max_am)
            {
                Tcharge = 0;
                Paux_pro = Paux;
                Qfou_PAC = 0; // Énergie mobilisée auprès de la boucle solaire par la PAC.
            }
            else
            {
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);

                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval) * 1000; // N'est pas fonction du taux de charge sur la plage de fonctionnement du générateur
                                                                                                            // calcul sur les valeur de référence de rendement,de conso à pleine charge. 
                COP_util = Pabs_pc * COP_pc; // fournit la puissance utile fournie dont la quantité d’énergie peut varier en fonction du mode d’utilisation du ballon de stockage.

                Qfou_PAC = Math.Min(Qreq_act, COP_util); // Énergie mobilisée auprès de la boucle solaire par la PAC.
                // Lies in [0, 1] because Qfou_PAC never exceeds COP_util, the full-load output
                // Pabs_pc × COP_pc.
                Tcharge = Qfou_PAC / COP_util; // [0,1]
                Double A = COP_util * 1;
                Double B = Pabs_pc - Paux;
                Double CCOP = COP_util / B;
                // DEta is 1 whenever Pabs_pc differs from Paux. Pabs_max_util_tot then equals
                // Pabs_pc - Paux, and Pabs_util_tot equals that times Tcharge.
                Double DEta = 1 * B * 1 / (1 * Pabs_pc - 1 * Paux);
                double Ptotpro = CCOP * DEta;
                Double Pabs_max_util_tot = A / Ptotpro;
                Double Pabs_util_tot = Pabs_max_util_tot * (1 - (1 - Tcharge) / 1); // Puissance absorbée avant d'ajouter les auxiliaires
                // Zero at no load and full load and largest at Tcharge = 0.5: (Pabs_pc - Paux) ×
                // 0.125 / 26 ≈ 0.0048 × (Pabs_pc - Paux).
                Pabs_util = Pabs_max_util_tot * (0.5 * Tcharge * (1 - Tcharge)) / 26; // Puissance absorbée du circulateur prise en compte dans le calcul du rendement utile de l'année.
                Paux_pro = Pabs_util_tot + Paux + Pabs_util;
            } // pour un couple Tamont,Taval donné

            //Énergie primaire consommée par le générateur PAC.
            Qcons_PAC_strat = _Data.Rdim * Paux_pro;

            // Énergie mobilisée auprès de la boucle solaire par la PAC.
            Qfou_PAC_strat = _Data.Rdim * Qfou_PAC;

            // Taux de charge de la PAC.
            Tcharge_PAC_strat = Tcharge; // [0,1]

            // Part de puissance de la PAC restant disponible pour la zone de stockage.
            Rpuis_dispo = 1 - Tcharge;

            // Puissance soutirée par la PAC lors du chauffage.
            Phi_sout_PAC_strat = _Data.Rdim * Math.Max(0, Qfou_PAC - Paux_pro);
            //Énergie consommée par les auxiliaires de la PAC
            Waux_pro_PAC_strat = Tcharge * _Data.Pcirc_second;
        }

        /// <summary>
        /// calcule la puissance de fournie à la zone stock.
        /// </summary>
        /// <param name="aQreq">Puissance requise pour la PAC.</param>
        /// <param name="aTheta_aval">Température d'eau côté distribution (°C).</param>
        /// <param name="aTheta_amont">Température de l'air entrant (°C)</param>
        private void Calcul_puissance_fournie_ballon_stock_PAC(Double aQreq, Double aTheta_aval, Double aTheta_amont)
        {
            // Must run after Calcul_puissance_fournie_ballon_strat_PAC. That method sets
            // Rpuis_dispo and Phi_sout_PAC_strat, and Tsortie_PAC is computed here from both
            // zones' extraction. When idle the stock share books no consumption, so Paux is
            // counted only once, on the strat share.
            Qreq_act = aQreq / _Data.Rdim;
            Double COP_util, Paux_pro, Pabs_util, Qfou_PAC, Tcharge;
            if (Qreq_act == 0 || (aTheta_amont < Theta_min_am || aTheta_amont > Theta_max_am) || Rpuis_dispo == 0)
            {
                Tcharge = 0;
                Paux_pro = 0;
                Qfou_PAC = 0; // Énergie mobilisée auprès de la boucle solaire par la PAC.
            }
            else
            {
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);

                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval) * 1000; // N'est pas fonction du taux de charge sur la plage de fonctionnement du générateur
                                                                                                            // calcul sur les valeur de référence de rendement,de conso à pleine charge. 
                COP_util = Pabs_pc * COP_pc; // fournit la puissance utile fournie dont la quantité d’énergie peut varier en fonction du mode d’utilisation du ballon de stockage.

                Qfou_PAC = Math.Min(Qreq_act, Rpuis_dispo * COP_util); // Énergie mobilisée auprès de la boucle solaire par la PAC.
                // Tcharge cannot exceed Rpuis_dispo here, so strat and stock loads add up to at
                // most 1.
                Tcharge = Qfou_PAC / COP_util; // [0,1]
                Double A = COP_util * 1;
                Double B = Pabs_pc - Paux;
                Double CCOP = COP_util / B;
                Double DEta = 1 * B * 1 / (1 * Pabs_pc - 1 * Paux);
                double Ptotpro = CCOP * DEta;
                Double Pabs_max_util_tot = A / Ptotpro;
                Double Pabs_util_tot = Pabs_max_util_tot * (1 - (1 - Tcharge) / 1); // Puissance absorbée avant d'ajouter les auxiliaires
                Pabs_util = Pabs_max_util_tot * (0.5 * Tcharge * (1 - Tcharge)) / 26; // Puissance absorbée du circulateur prise en compte dans le calcul du rendement utile de l'année.
                Paux_pro = Pabs_util_tot + Pabs_util;
            } // pour un couple Tamont,Taval donné

            //Énergie primaire consommée par le générateur PAC.
            Qcons_PAC_stock = _Data.Rdim * Paux_pro;

            // Énergie mobilisée auprès de la boucle solaire par la PAC.
            Qfou_PAC_stock = _Data.Rdim * Qfou_PAC;

            // Taux de charge de la PAC.
            Tcharge_PAC_stock = Tcharge;

            // Puissance soutirée par la PAC lors du chauffage.
            Phi_sout_PAC_stock = _Data.Rdim * Math.Max(0, Qfou_PAC - Paux_pro);
            //Énergie consommée par les auxiliaires de la PAC
            Waux_pro_PAC_stock = Tcharge * _Data.Pcirc_second;
            // Température de sortie de la PAC côté boucle solaire, après soutirage de la puissance des deux zones.
            Tsortie_PAC = aTheta_amont - (Phi_sout_PAC_strat + Phi_sout_PAC_stock) / (Dv_boucle_sol * Rho_wg * C_wg);
        }

        /// <summary>
        /// Interpolation de la matrice
        /// </summary>
        /// <param name="ipMatriceAvalAmont">La matrice des valeurs à interpoler entre Aval et Amont.</param>
        /// <param name="ipTheta_Amont">Température(s) en amont.</param>
        /// <param name="ipTheta_Aval">Température(s) en aval.</param>
        /// <returns>La valeur interpolée.</returns>
        double interpolerDepuisMatriceAvalAmont(Double[,] ipMatriceAvalAmont, Double ipTheta_Amont, Double ipTheta_Aval)
        {
            var interAmont = new PointInterpolationTheta(TableauGenereValTempAmont, ipTheta_Amont);
            var interAval = new PointInterpolationTheta(TableauGenereValTempAval, ipTheta_Aval);

            // Bilinear interpolation on a matrix indexed [aval, amont]. Example: amont 9 °C falls
            // between 8.5 and 18.5 with C = 0.05.
            var valeurGeneree =
                (1 - interAmont.C) * (1 - interAval.C) * ipMatriceAvalAmont[interAval.I1, interAmont.I1] +
                (interAmont.C) * (1 - interAval.C) * ipMatriceAvalAmont[interAval.I1, interAmont.I2] +
                (interAval.C) * (1 - interAmont.C) * ipMatriceAvalAmont[interAval.I2, interAmont.I1] +
                interAmont.C * interAval.C * ipMatriceAvalAmont[interAval.I2, interAmont.I2];
            return valeurGeneree;
        }

        internal class PointInterpolationTheta
        {
            public PointInterpolationTheta(Double[] ipTableauValTheta, Double ipThetaH)
            {
                // Fonction pour determiner les index de la tables d'interpolation.
                // Exemple : le cas ou on doit calculer le COP de la PAC avec Amont=9°C  on doit obtenir que X entre Amont (8.5 et 18.5)
                ThetaH = ipThetaH;
                //Suivant la valeur Thêta déterminer si on est dans un cas particulier(avec valeur min ou max)
                if (ipThetaH < ipTableauValTheta[0])
                {
                    //valeur de thêta plus petite que la plus petite valeur de la table L'interpol se fera pour la prochaine valeur de thêta sup à la prochaine
                    I1 = 0;
                    // Below the table both indices point to the first entry and C is 0, so the
                    // first value is returned.
                    I2 = 0;
                    Theta1 = ThetaH;
                    Theta2 = ipTableauValTheta[0];
                }
                else if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
                {
                    // Above the table both indices point to the last entry and C is 1, so the last
                    // value is returned.
                    I1 = ipTableauValTheta.Length - 1;
                    I2 = ipTableauValTheta.Length - 1;
                    Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                    Theta2 = ipThetaH;
                }
                else
                {
                    for (int i = 1; i < ipTableauValTheta.Length; i++)
                    {
                        if (ipThetaH <= ipTableauValTheta[i])
                        {
                            I1 = i - 1;
                            I2 = i;
                            Theta1 = ipTableauValTheta[I1];
                            Theta2 = ipTableauValTheta[I2];
                            break;
                        }
                    }
                }
            }


            /// <summary>
            /// Température H objectif.
            /// </summary>
            public Double ThetaH { get; private set; }

            /// <summary>
            /// Indice dans le tableau de la première valeur de température inférieure.
            /// </summary>
            public int I1 { get; private set; }

            /// <summary>
            /// Température de référence inférieur.
            /// </summary>
            public Double Theta1 { get; private set; }

            /// <summary>
            /// Indice dans le tableau de la première valeur de température supérieure.
            /// </summary>
            public int I2 { get; private set; }

            /// <summary>
            /// Température de référence supérieure.
            /// </summary>
            public Double Theta2 { get; private set; }

            /// <summary>
            /// Coefficient d'interpolation linéaire : donne la valeur @ Temp requis
            /// </summary>
            public Double C
            {
                get
                {
                    // A value equal to the first entry falls into the loop and gives I1 = 0, I2 =
                    // 1, C = 0.
                    return ((ThetaH - Theta1) / (Theta2 - Theta1));
                }
            }
        }

        #endregion Solver_PAC

        public int IdGnr_ecs_saisonnier { get; set; }
    }
}
