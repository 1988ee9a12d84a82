/*
 * Simulates hourly hot water in two four-zone tanks in series: mains water enters the storage tank
 * bottom, its top zone feeds the stratified tank bottom, and the stratified tank's top zone serves
 * the taps; zone 1 is the bottom and zone 4 the top. Initialise sizes the zones and loss
 * coefficients and, for Jalvaviksystem, the solar loop and heat-pump tables. Each hour
 * Init_OnNewHour shifts temperatures, losses and unmet energy into history fields. Run_Ecs then
 * draws the demand in slices, applies heat-pump energy to both tanks and asks the backup for the
 * rest. Every step writes slice columns of Tz_strat_i and Tz_stock_i addressed by the shared field
 * i, so their order matters.
 */
using System;
using System.Collections.Generic;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Hourly hot-water model with a stratified tank and a storage tank of four zones each. In
    /// Jalvaviksystem the heat pump and its solar loop are modelled here; in Geopacsystem the heat
    /// pump is Generateur_Ballon[0]. The backup is always Generateur_Ballon[1] and heats only the
    /// top two strat zones.
    /// </summary>
    internal class Jalvaviksystem_SS_Moteur_ECS : COMETH_Objet, IMoteur_Boucle_Solaire, IMoteur_Generateur, IMoteur_Generateur_Extension, IMoteur_Extension, IMoteur_Service_ECS, IMoteur_Jalvavik
    {

        #region Constantes
        public const double Rho_w = 1.0;
        /// <summary>
        /// Every storage balance here uses C_w as the factor from volume times temperature
        /// difference to energy, so 10 volume units cooled by 45 K carry 1.163 × 10 × 45 = 523.35.
        /// </summary>
        public const double C_w = 1.163;
        #endregion

        #region Modèle stockage
        /// <summary>
        /// Setpoint for both tanks. Every zone starts at this value, and the reheat requests below
        /// aim to bring mean zone temperatures back to it.
        /// </summary>
        private const double Tcons_ball = 55.0;
        /// <summary>
        /// Volume drawn in each slice of the current hour. Index 0 is unused and slices start at 1,
        /// matching the temperature columns they produce.
        /// </summary>
        private double[] Vp_i;
        private double[] Qw_sto_unit_i;
        /// <summary>
        /// Counts hours whose draw ends with more than 0.1 still unmet. It is set to zero only in
        /// Initialise and is never decremented, so it counts across the whole run, and the 25th
        /// such hour throws in Calcul_puisage_ECS.
        /// </summary>
        private int Nbh_report = 0;
        private const double DeltaT_hyst = 5.0;
        /// <summary>
        /// Share of the stratified volume held by zones 3 and 4, the part the backup reheats. Zones
        /// 1 and 2 split the remaining share.
        /// </summary>
        private const double f_aux = 0.33;
        private double Vp;
        private double[] Qw_sto_unit_report_i;
        private double Qw_sto_unit_report_h_moins_1;
        /// <summary>
        /// Current slice column in Tz_strat_i and Tz_stock_i. Calcul_melange_zones and the request
        /// and temperature steps read it instead of taking a parameter, so it must point at the
        /// column just written when they run.
        /// </summary>
        private int i;
        /// <summary>
        /// Upper bound on the draw loop: the draw stops after at most Nb_iter + 1 slices even if
        /// demand is still unmet.
        /// </summary>
        private double Nb_iter;
        /// <summary>
        /// The h_moins_1 arrays hold last hour's final zone temperatures, and the h_moins_2 arrays
        /// the hour before. The request tests use both to see whether a zone warmed over the
        /// previous hour.
        /// </summary>
        private double[] Tz_strat_h_moins_1;
        private double[] Tz_strat_h_moins_2;
        private double[] Tz_stock_h_moins_1;
        private double[] Tz_stock_h_moins_2;
        private double[] Vz_strat;
        private double[] Vz_stock;
        /// <summary>
        /// Smallest zone volume across both tanks. Capping each slice at this volume keeps a slice
        /// from being larger than any zone it passes through.
        /// </summary>
        private double Vz_min;
        private double UA_stock_utile;
        private double[] Uz_stock;
        private double UA_strat_utile;
        private double[] Uz_strat;
        private double[] Pez_stock;
        private double[] Pez_stock_h_moins_1;
        private double[] Pez_strat;
        private double[] Pez_strat_h_moins_1;
        /// <summary>
        /// Zone temperatures per slice, indexed [zone, slice]. Column 0 is seeded from last hour's
        /// end state, and row 0 is unused.
        /// </summary>
        private double[,] Tz_strat_i;
        private double[,] Tz_stock_i;
        /// <summary>
        /// Energy still unmet when this hour's draw ends. Init_OnNewHour copies it so the next hour
        /// adds it to its own demand.
        /// </summary>
        private double Qw_sto_unit_report;
        private double[] Tz_strat;
        private double[] Tz_stock;
        private double Pe_stock;
        private double Pe_strat;
        /// <summary>
        /// Energies requested from the heat pump for each tank and from the backup for the upper
        /// strat zones. They are recomputed each hour before the generators run.
        /// </summary>
        private double Qreq_strat_PAC;
        private double Qreq_stock_PAC;
        private double Qreq_strat_app;

        #region Initialisation de la boucle solaire
        public int Id_Parent_Production_Stockage { get; set; }

        public int[] Id_Mas { get; set; }

        public int Id_Ori { get; set; }

        public double Isr_star { get; set; }

        public IMoteur_Masque_Collection Masque_Collection { get; set; }

        public double p_p { get; internal set; }

        public double p_sol { get; internal set; }

        /// <summary>
        /// Splits both tanks into zones, sets every zone to Tcons_ball, spreads each tank's UA over
        /// its zones by volume and seeds first-hour losses. It must run before any hourly call
        /// because every array used later is allocated here.
        /// </summary>
        private void Initialise_Ballons_Stockage()
        {
            Vz_strat = new double[5];
            Vz_stock = new double[5];

            // Example: Vtot_strat 300 gives zones 1 and 2 of 300 × 0.67 / 2 = 100.5 each, and
            // zones 3 and 4 of 300 × 0.33 / 2 = 49.5 each.
            Vz_strat[1] = _Data.Vtot_strat * (1 - f_aux) / 2;
            Vz_strat[2] = Vz_strat[1];
            Vz_strat[3] = _Data.Vtot_strat * f_aux / 2;
            Vz_strat[4] = Vz_strat[3];

            // The storage tank is cut into four equal zones, e.g. 100 each for Vtot_stock 400.
            for (int j = 1; j < 5; j++)
            {
                Vz_stock[j] = _Data.Vtot_stock / 4;
            }

            // Strat zone 4 equals zone 3 and zone 2 equals zone 1, and storage zones are all
            // equal, so these two Min calls cover every zone. With the examples above Vz_min is
            // 49.5.
            Vz_min = Math.Min(Vz_strat[1], Vz_strat[4]);
            Vz_min = Math.Min(Vz_min, Vz_stock[1]);

            // Example: (300 + 400) / 49.5 = 14.14, floored to 14, so up to 15 slices of 49.5, or
            // 742.5, can be drawn in one hour, which exceeds both tanks together.
            Nb_iter = Math.Floor((_Data.Vtot_strat + _Data.Vtot_stock) / Vz_min);

            Tz_strat = new double[5];
            Tz_stock = new double[5];
            Tz_strat_h_moins_1 = new double[5];
            Tz_strat_h_moins_2 = new double[5];
            Tz_stock_h_moins_1 = new double[5];
            Tz_stock_h_moins_2 = new double[5];

            // With every zone at the setpoint in the first hour, the request tests start from a
            // full, hot tank.
            for (int j = 1; j < 5; j++)
            {
                Tz_strat[j] = Tcons_ball;
                Tz_strat_h_moins_1[j] = Tcons_ball;
                Tz_strat_h_moins_2[j] = Tcons_ball;
                Tz_stock[j] = Tcons_ball;
                Tz_stock_h_moins_1[j] = Tcons_ball;
                Tz_stock_h_moins_2[j] = Tcons_ball;
            }

            Uz_stock = new double[5];
            Uz_strat = new double[5];

            // A certified UA is used as given and a justified one is raised by 10 %. Any other
            // status throws, so a bad input stops the run during initialisation.
            switch (_Data.Statut_UA_stock)
            {
                case E_Statut_UA_stock_Jalvavik.Certifiee:
                    UA_stock_utile = _Data.UA_stock;
                    break;
                case E_Statut_UA_stock_Jalvavik.Justifiee:
                    UA_stock_utile = _Data.UA_stock * 1.1;
                    break;
                default:
                    throw new Exception($"Statut_UA_stock non valide dans {_Data.Name}. Voulu : 0 (Justifiée) ou 1 (Certifiée).");
            }

            for (int j = 1; j < 5; j++)
            {
                // Each zone gets UA in proportion to its volume, so four equal zones receive UA/4
                // each, and the zone coefficients add up to the whole tank UA.
                Uz_stock[j] = UA_stock_utile * Vz_stock[j] / _Data.Vtot_stock;
            }

            switch (_Data.Statut_UA_strat)
            {
                case E_Statut_UA_strat_Jalvavik.Certifiee:
                    UA_strat_utile = _Data.UA_strat;
                    break;
                case E_Statut_UA_strat_Jalvavik.Justifiee:
                    UA_strat_utile = _Data.UA_strat * 1.1;
                    break;
                default:
                    throw new Exception($"Statut_UA_strat non valide dans {_Data.Name}. Voulu : 0 (Justifiée) ou 1 (Certifiée).");
            }

            for (int j = 1; j < 5; j++)
            {
                Uz_strat[j] = UA_strat_utile * Vz_strat[j] / _Data.Vtot_strat;
            }

            Pez_strat = new double[5];
            Pez_strat_h_moins_1 = new double[5];

            Pez_stock = new double[5];
            Pez_stock_h_moins_1 = new double[5];

            Pe_strat = 0;
            Pe_stock = 0;

            // First-hour losses use a fixed 50 instead of zone temperatures, because
            // Calcul_pertes_stockage skips hour 0. Copying them into the h_moins_1 arrays gives
            // the first-hour request tests a value. Theta_amb must already be set when Initialise
            // runs.
            for (int j = 1; j < 5; j++)
            {
                Pez_strat[j] = Uz_strat[j] * (50 - Theta_amb);
                Pe_strat = Pe_strat + Pez_strat[j];
                Pez_strat_h_moins_1[j] = Pez_strat[j];

                Pez_stock[j] = Uz_stock[j] * (50 - Theta_amb);
                Pe_stock = Pe_stock + Pez_stock[j];
                Pez_stock_h_moins_1[j] = Pez_stock[j];
            }

            Nbh_report = 0;
        }
        #endregion

        /// <summary>
        /// Rolls the histories forward once per hour before Run_Ecs. Clone copies the arrays, so
        /// the in-place writes made later in the hour cannot change the history. The current arrays
        /// become h_moins_1 and the old h_moins_1 becomes h_moins_2.
        /// </summary>
        private void Init_OnNewHour_Ballons_Stockage()
        {
            Tz_stock_h_moins_2 = (double[])Tz_stock_h_moins_1.Clone();
            Tz_stock_h_moins_1 = (double[])Tz_stock.Clone();
            Pez_stock_h_moins_1 = (double[])Pez_stock.Clone();

            Tz_strat_h_moins_2 = (double[])Tz_strat_h_moins_1.Clone();
            Tz_strat_h_moins_1 = (double[])Tz_strat.Clone();
            Pez_strat_h_moins_1 = (double[])Pez_strat.Clone();
            // Hands the energy left unmet last hour to this hour's first draw slice.
            Qw_sto_unit_report_h_moins_1 = Qw_sto_unit_report;
        }

        #region Calcul stockage
        /// <summary>
        /// Draws the demand from the top of the stratified tank in slices of at most Vz_min,
        /// shifting each zone up by the slice volume. Water drawn at a temperature above Teau pays
        /// off part of the energy. The loop ends when nothing is left or the slice limit is
        /// reached, and whatever remains is carried to the next hour.
        /// </summary>
        private void Calcul_puisage_ECS(double Qreq_ecs, double Tecs_max_gen)
        {
            // Columns run from 0 to Nb_iter + 2: the loop writes Qw_sto_unit_i[i + 1] with i up to
            // Nb_iter + 1, and the heat-pump step later adds one more temperature column.
            Qw_sto_unit_i = new double[(int)(Nb_iter + 3)];
            Qw_sto_unit_report_i = new double[(int)(Nb_iter + 3)];
            Vp_i = new double[(int)(Nb_iter + 3)];
            Tz_stock_i = new double[5, (int)(Nb_iter + 3)];
            Tz_strat_i = new double[5, (int)(Nb_iter + 3)];

            // The first slice must cover this hour's demand plus the energy left unmet last hour.
            Qw_sto_unit_i[1] = Qreq_ecs + Qw_sto_unit_report_h_moins_1;
            Vp = 0;
            // Column 0 is last hour's end state, so the draw starts from the temperatures the
            // previous hour finished with.
            for (int j = 1; j < 5; j++)
            {
                Tz_stock_i[j, 0] = Tz_stock_h_moins_1[j];
                Tz_strat_i[j, 0] = Tz_strat_h_moins_1[j];
            }

            i = 0;
            do
            {
                i = i + 1;
                // Water is drawn only while the top strat zone is at least Tecs_max_gen. Otherwise
                // the slice draws nothing, temperatures stay put, and the loop idles until the
                // limit, carrying the whole remainder over.
                if (Tz_strat_i[4, i - 1] >= Tecs_max_gen)
                {
                    // Example: remaining 5000, top 55, Teau 10. 5000 / (1.163 × 45) = 95.5, capped
                    // to 49.5, which delivers 2590.6 and leaves 2409.4. The next slice draws 46.04
                    // and leaves 0, so the loop stops after two slices.
                    Vp_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_strat_i[4, i - 1] - Teau.Valeur)), Vz_min);
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i] - C_w * Vp_i[i] * (Tz_strat_i[4, i - 1] - Teau.Valeur);
                }
                else
                {
                    Vp_i[i] = 0;
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }

                // Plug flow through the series: the strat bottom zone takes the slice from the
                // storage top zone, and the storage bottom zone takes mains water at Teau.
                Tz_strat_i[1, i] = (Tz_strat_i[1, i - 1] * (Vz_strat[1] - Vp_i[i]) + Tz_stock_i[4, i - 1] * Vp_i[i]) / Vz_strat[1];
                Tz_stock_i[1, i] = (Tz_stock_i[1, i - 1] * (Vz_stock[1] - Vp_i[i]) + Teau.Valeur * Vp_i[i]) / Vz_stock[1];
                // Each upper zone keeps its volume minus the slice and gains the slice from the
                // zone below, using the temperatures before this slice. Vp_i never exceeds Vz_min,
                // so no weight goes negative.
                for (int j = 2; j < 5; j++)
                {
                    Tz_strat_i[j, i] = (Tz_strat_i[j, i - 1] * (Vz_strat[j] - Vp_i[i]) + Tz_strat_i[j - 1, i - 1] * Vp_i[i]) / Vz_strat[j];
                    Tz_stock_i[j, i] = (Tz_stock_i[j, i - 1] * (Vz_stock[j] - Vp_i[i]) + Tz_stock_i[j - 1, i - 1] * Vp_i[i]) / Vz_stock[j];
                }
                Vp = Vp + Vp_i[i];
                // Mixing after every slice puts any cold-over-hot inversion right before the next
                // slice reads the top zone temperature.
                Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
                Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);
                Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];
            } while (i <= Nb_iter && Qw_sto_unit_report_i[i] > 0.0);
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

            // Remainders of 0.1 or less are still carried over but do not count as a failing hour.
            if (Qw_sto_unit_report_i[i] > 0.1)
            {
                Nbh_report++;
            }

            // Raised on the 25th failing hour of the run, counted by Nbh_report.
            if (Nbh_report > 24)
            {
                throw new Exception($"La production ECS {_Data.Name} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.");
            }

            Qw_sto_unit_report = Qw_sto_unit_report_i[i];
        }

        /// <summary>
        /// Mixes any zones at column i that are warmer than the zone above them into one
        /// volume-weighted temperature. It rescans from zone 1 after each merge until zones 1 to 4
        /// no longer decrease going up. The array is changed in place and also returned.
        /// </summary>
        private double[,] Calcul_melange_zones(double[,] Tz_i, double[] Vz)
        {
            int j = 1;
            // The || chain short-circuits. When j has moved past a non-inverted pair, the
            // inversion that kept the loop going sits in the first or second test, so Tz_i[5, i],
            // which lies outside the array, is never read.
            while (Tz_i[j, i] > Tz_i[j + 1, i] || Tz_i[j + 1, i] > Tz_i[j + 2, i] || Tz_i[j + 2, i] > Tz_i[j + 3, i])
            {
                if (j + 1 <= 4 && Tz_i[j, i] > Tz_i[j + 1, i])
                {
                    // A merged pair that is still warmer than the next zone pulls that zone in,
                    // and then the fourth, so one pass can level up to four zones.
                    if (j + 2 <= 4 && (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]) > Tz_i[j + 2, i])
                    {
                        if (j + 3 <= 4 && (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]) > Tz_i[j + 3, i])
                        {
                            // Example with equal volumes and zones 60, 50, 55, 55: the first pair
                            // averages to 55, which is not above zone 3, so only zones 1 and 2
                            // become 55 and the rescan finds no inversion.
                            double temp_zone = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i] + Vz[j + 3] * Tz_i[j + 3, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2] + Vz[j + 3]);
                            Tz_i[j + 3, i] = temp_zone;
                            Tz_i[j + 2, i] = temp_zone;
                            Tz_i[j + 1, i] = temp_zone;
                            Tz_i[j, i] = temp_zone;
                            // Restarting from zone 1 rechecks lower pairs that a merge may have
                            // made warmer than their upper neighbour.
                            j = 1;
                        }
                        else
                        {
                            double temp_zone = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]);
                            Tz_i[j + 2, i] = temp_zone;
                            Tz_i[j + 1, i] = temp_zone;
                            Tz_i[j, i] = temp_zone;
                            j = 1;
                        }
                    }
                    else
                    {
                        double temp_zone = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]);
                        Tz_i[j + 1, i] = temp_zone;
                        Tz_i[j, i] = temp_zone;
                        j = 1;
                    }
                }
                else
                {
                    // Zone j is not warmer than zone j + 1, so the search moves up to the next
                    // pair.
                    j = j + 1;
                }
            }
            return Tz_i;
        }

        /// <summary>
        /// Recomputes each zone's hourly loss from last hour's end temperatures and the ambient
        /// temperature. Hour 0 keeps the 50-based values from Initialise. Pe_strat and Pe_stock
        /// must be fresh before the request methods add them in.
        /// </summary>
        private void Calcul_pertes_stockage()
        {
            if (T_Simul != 0)
            {
                Pe_strat = 0;
                Pe_stock = 0;
                for (int j = 1; j < 5; j++)
                {
                    Pez_strat[j] = Uz_strat[j] * (Tz_strat_h_moins_1[j] - Theta_amb);
                    Pe_strat = Pe_strat + Pez_strat[j];

                    Pez_stock[j] = Uz_stock[j] * (Tz_stock_h_moins_1[j] - Theta_amb);
                    Pe_stock = Pe_stock + Pez_stock[j];
                }
            }
        }

        /// <summary>
        /// Sets the heat-pump energy for the stratified tank from last hour's bottom zone
        /// temperature, whether water was drawn, and the post-draw mean temperature at column i. It
        /// needs Calcul_puisage_ECS and Calcul_pertes_stockage to have run this hour.
        /// </summary>
        private void Calcul_puissance_requise_ballon_strat_PAC()
        {
            double Temp_moy_part = 0;

            // Heating is considered only if the bottom zone would drop below the setpoint after
            // one hour of its own loss, e.g. a loss of 50 over 1.163 × 100.5 = 116.9 gives a
            // threshold of 55.43.
            if (Tz_strat_h_moins_1[1] < Tcons_ball + Pez_strat_h_moins_1[1] / (C_w * Vz_strat[1]))
            {
                // With no draw this hour, a request starts only below 50. Between 50 and
                // Tcons_ball it continues only if the zone warmed over the previous hour, so a
                // cooling tank waits until it falls below 50. Exactly 50 requests nothing without
                // a draw.
                if (Vp > 0.0 || Tz_strat_h_moins_1[1] < 50.0 || (50.0 < Tz_strat_h_moins_1[1] && Tz_strat_h_moins_1[1] < Tcons_ball && Tz_strat_h_moins_2[1] < Tz_strat_h_moins_1[1]))
                {
                    for (int j = 1; j < 5; j++)
                    {
                        // Volume-weighted mean of the zones after this hour's draw, read from the
                        // current column i.
                        Temp_moy_part = Temp_moy_part + Vz_strat[j] * Tz_strat_i[j, i] / _Data.Vtot_strat;
                    }
                    // Energy to lift the whole tank to the setpoint plus this hour's losses,
                    // floored at zero. Example: Vtot 300, mean 52, losses 60 gives 1.163 × 300 × 3
                    // + 60 = 1106.7.
                    Qreq_strat_PAC = Math.Max(C_w * _Data.Vtot_strat * (Tcons_ball - Temp_moy_part) + Pe_strat, 0);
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
        /// Same test and formula as the stratified request, applied to the storage tank with its
        /// own zones, volume and losses.
        /// </summary>
        private void Calcul_puissance_requise_ballon_stock_PAC()
        {
            double Temp_moy_part = 0;

            if (Tz_stock_h_moins_1[1] < (Tcons_ball + Pez_stock_h_moins_1[1] / (C_w * Vz_stock[1])))
            {
                if (Vp > 0.0 || Tz_stock_h_moins_1[1] < 50.0 || (50.0 < Tz_stock_h_moins_1[1] && Tz_stock_h_moins_1[1] < Tcons_ball && Tz_stock_h_moins_2[1] < Tz_stock_h_moins_1[1]))
                {
                    for (int j = 1; j < 5; j++)
                    {
                        Temp_moy_part = Temp_moy_part + Vz_stock[j] * Tz_stock_i[j, i] / _Data.Vtot_stock;
                    }
                    Qreq_stock_PAC = Math.Max(C_w * _Data.Vtot_stock * (Tcons_ball - Temp_moy_part) + Pe_stock, 0);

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
        /// Applies the heat-pump energy and this hour's losses in a new column, mixes, and stores
        /// the final storage temperatures. The strat values are final only after the backup step,
        /// so Tz_strat is written later.
        /// </summary>
        private void Calcul_temperatures_apres_apports_PAC_et_pertes()
        {
            // Opens column i + 1, which is at most Nb_iter + 2 and still fits the arrays sized in
            // Calcul_puisage_ECS.
            i = i + 1;
            // Only zone 1 of each tank receives heat-pump energy; mixing then carries it upward if
            // zone 1 ends up warmer than the zones above it.
            Tz_strat_i[1, i] = Tz_strat_i[1, i - 1] + (Qfou_PAC_strat - Pez_strat[1]) / (C_w * Vz_strat[1]);
            Tz_stock_i[1, i] = Tz_stock_i[1, i - 1] + (Qfou_PAC_stock - Pez_stock[1]) / (C_w * Vz_stock[1]);
            for (int j = 2; j < 5; j++)
            {
                Tz_strat_i[j, i] = Tz_strat_i[j, i - 1] - Pez_strat[j] / (C_w * Vz_strat[j]);
                Tz_stock_i[j, i] = Tz_stock_i[j, i - 1] - Pez_stock[j] / (C_w * Vz_stock[j]);
            }

            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

            // Storage temperatures are final here because the backup heats only the stratified
            // tank.
            for (int j = 1; j < 5; j++)
            {
                Tz_stock[j] = Tz_stock_i[j, i];
            }
        }

        /// <summary>
        /// Backup request: same trigger as the heat-pump tests but on strat zone 3, topping up
        /// zones 3 and 4 to the setpoint with no loss term added. It reads column i as left by the
        /// heat-pump step.
        /// </summary>
        private void Calcul_puissance_requise_ballon_strat_appoint()
        {
            double Temp_moy_part = 0;
            if (Tz_strat_h_moins_1[3] < Tcons_ball + Pez_strat_h_moins_1[3] / (C_w * Vz_strat[3]))
            {
                if (Vp > 0.0 || Tz_strat_h_moins_1[3] < 50.0 || (50.0 < Tz_strat_h_moins_1[3] && Tz_strat_h_moins_1[3] < Tcons_ball && Tz_strat_h_moins_2[3] < Tz_strat_h_moins_1[3]))
                {
                    for (int j = 3; j < 5; j++)
                    {
                        Temp_moy_part = Temp_moy_part + Vz_strat[j] * Tz_strat_i[j, i] / (Vz_strat[3] + Vz_strat[4]);
                    }
                    // Example: zones 3 and 4 of 49.5 each at a mean of 50 give 1.163 × 99 × 5 =
                    // 575.7.
                    Qreq_strat_app = Math.Max(C_w * (Vz_strat[3] + Vz_strat[4]) * (Tcons_ball - Temp_moy_part), 0);
                }
                else
                {
                    Qreq_strat_app = 0;
                }
            }
            else
            {
                Qreq_strat_app = 0;
            }
        }

        /// <summary>
        /// Adds the backup energy to zone 3 in column i itself, without opening a new column, then
        /// mixes so zone 4 shares the heat if zone 3 becomes warmer. The result becomes this hour's
        /// final strat state.
        /// </summary>
        private void Calcul_temperatures_apres_apports_appoint()
        {
            Tz_strat_i[3, i] = Tz_strat_i[3, i] + Qfou_app_strat / (C_w * Vz_strat[3]);
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            for (int j = 1; j < 5; j++)
            {
                Tz_strat[j] = Tz_strat_i[j, i];
            }
        }
        #endregion

        #endregion

        #region Boucle solaire
        #region Constantes
        /// <summary>
        /// Fluid constants of the solar loop. Their product with the loop flow rate, Dv × Rho_wg ×
        /// C_wg, is the flow heat capacity that every loop temperature change below divides by.
        /// </summary>
        public const double Rho_wg = 1.039;
        public const double C_wg = 1.038;

        /// <summary>
        /// Coefficient of the sky exchange term used in Calcul_boucle_solaire.
        /// </summary>
        private const double hre = 5.5;
        #endregion

        private double Tentree_capteur;
        private double Tsortie_capteur;
        private double Dv_boucle_sol;
        private double Qer_star;
        private double Tsortie_boucle_sol;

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

        private void Initialise_Boucle_Solaire()
        {
            // Loop flow grows with Rdim, e.g. Rdim 2 gives 3000.
            Dv_boucle_sol = (_Data.Rdim + 1) * 1000;
        }

        private void Init_OnNewHour_Boucle_Solaire()
        {
        }

        /// <summary>
        /// Computes the loop temperature reaching the heat pump. Last hour's heat-pump outlet runs
        /// through the supply pipe, then the collector, then the return pipe. Each pipe leg loses
        /// half of Ue times its excess over outdoor air. The result is the heat pump's upstream
        /// temperature for this hour.
        /// </summary>
        private double Calcul_boucle_solaire()
        {
            // In hour 0, Init_OnNewHour_PAC sets the previous outlet to the outdoor temperature,
            // so the pipe loss term starts at zero.
            Tentree_capteur = Tsortie_PAC_h_moins_1 - _Data.Ue * (Tsortie_PAC_h_moins_1 - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);

            // Sky long-wave exchange is counted only with the sun at or below 0.01. Beta is in
            // degrees, and a negative cosine counts as 0.
            if (Hauteur_soleil.Valeur > 0.01)
            {
                Qer_star = 0;
            }
            else
            {
                Qer_star = hre * (Te_ciel.Valeur - Theta_ext.Valeur) * Math.Max(Math.Cos(_Data.Beta * Math.PI / 180), 0);
            }

            // Closed-form collector balance, with the loss driven by the mean of inlet and outlet:
            // flow × (Tout − Tin) = gains + S × (b1 + b2 × V) × (Theta_ext − (Tin + Tout) / 2).
            // Solved for Tout, this gives the half terms in numerator and denominator.
            // Rat_capt_masq is a percentage of collector area removed from the gains.
            Tsortie_capteur = (_Data.S_capteur * (1 - _Data.Rat_capt_masq / 100) * (Qer_star + Isr_star * _Data.Eta_0 * _Data.K_theta * (1 - _Data.bu * V_vent.Valeur)) + _Data.S_capteur * (_Data.b1 + _Data.b2 * V_vent.Valeur) * (Theta_ext.Valeur - Tentree_capteur / 2) + Dv_boucle_sol * Rho_wg * C_wg * Tentree_capteur) / (Dv_boucle_sol * Rho_wg * C_wg + (_Data.b1 + _Data.b2 * V_vent.Valeur) * _Data.S_capteur / 2);
            // Return leg: same half-Ue pipe loss as the supply leg, applied to the collector
            // outlet.
            Tsortie_boucle_sol = Tsortie_capteur - _Data.Ue * (Tsortie_capteur - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);

            return Tsortie_boucle_sol;
        }
        #endregion

        #region Modèle PAC
        #region Constantes
        /// <summary>
        /// Theta_min_am and Theta_max_am bound the upstream temperature at which the heat pump
        /// runs; outside this range the calculation methods produce no heat.
        /// </summary>
        public const double COP_util_max = 3.4;
        public const double Theta_min_am = -10.0;
        public const double Theta_max_am = 75.0;
        #endregion

        #region Variables locales spécifiques
        private double Tcharge_PAC;
        private double COP_pc;
        private double Pabs_pc;
        private double Paux;
        private double Qreq_act;
        #endregion

        public double[] TableauValTempAmont { get; private set; }

        public double[] TableauValTempAval { get; private set; }

        public double[,] TableauPerformance { get; private set; }

        public double[,] TableauPabs { get; private set; }

        #region Variables protégées
        /// <summary>
        /// Row and column of the pivot cell, set to 1 and 2, which on the axes set in
        /// Initialise_PAC stand for aval 32.5 and amont 8.5.
        /// </summary>
        protected int Ind_pivot_lign;
        protected int Ind_pivot_coll;
        /// <summary>
        /// Cap on the pivot COP derived from a declared value.
        /// </summary>
        protected const double Val_util_max = 4.7;
        protected double[,] _TableauPabs;
        protected double[,] _TableauPerformance;
        protected double[,] _TableauCOR;
        #endregion
        #region Constantes protégées
        /// <summary>
        /// Fill factors applied from the pivot cell. The am factors scale amont columns 0, 1, 3 and
        /// 4 (−6.5, −1.5, 18.5, 48.5) from column 2. The av factors scale aval rows 0, 2, 3 and 4
        /// (23.5, 42.5, 51, 60) from row 1.
        /// </summary>
        protected const double Cnn_COP_am_10_moins5 = 0.7;
        protected const double Cnn_COP_am_10_0 = 0.8;
        protected const double Cnn_COP_am_10_20 = 1.2;
        protected const double Cnn_COP_am_10_50 = 1.8;

        protected const double Cnn_COP_av_35_25 = 1.1;
        protected const double Cnn_COP_av_35_45 = 0.8;
        protected const double Cnn_COP_av_35_55 = 0.6400000000000001;
        protected const double Cnn_COP_av_35_65 = 0.5120000000000001;

        protected const double Cnn_Pabs_am_10_moins5 = 0.8;
        protected const double Cnn_Pabs_am_10_0 = 0.9;
        protected const double Cnn_Pabs_am_10_20 = 1.1;
        protected const double Cnn_Pabs_am_10_50 = 1.4;

        protected const double Cnn_Pabs_av_35_25 = 1.09;
        protected const double Cnn_Pabs_av_35_45 = 0.9;
        protected const double Cnn_Pabs_av_35_55 = 0.8235;
        protected const double Cnn_Pabs_av_35_65 = 0.74938500000000010;
        #endregion

        /// <summary>
        /// Loads or builds the raw tables, checks their shape, fixes the temperature axes and then
        /// builds the full COP and Pabs tables. The order matters because
        /// Construire_Matrices_COP_Pabs reads the raw tables and the axes. It also sets the standby
        /// power Paux.
        /// </summary>
        private void Initialise_PAC()
        {
            InitialiserMatriceDepuisEntree();
            VerifierEntree();
            // Both axes are ascending. PointInterpolationTheta's search and the pivot indices
            // depend on that order.
            TableauValTempAmont = new double[] { -6.5, -1.5, 8.5, 18.5, 48.5 };
            TableauValTempAval = new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };
            TableauPerformance = new double[5, 5];
            TableauPabs = new double[5, 5];
            Construire_Matrices_COP_Pabs();
            double lFact_Taux;
            // The rate is taken as declared when certified, raised by 10 % when justified, or
            // fixed at 0.02 by default; any other status throws.
            switch (_Data.Statut_Taux)
            {
                case E_Valeur_Certifie_Justifiee_Defaut_Jalvavik.Valeur_Certifiee:
                    lFact_Taux = _Data.Taux;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut_Jalvavik.Valeur_Justifiee:
                    lFact_Taux = _Data.Taux * 1.1;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut_Jalvavik.Valeur_Par_Defaut:
                    lFact_Taux = 0.02;
                    break;
                default:
                    throw new Exception($"Statut_Taux non valide dans {_Data.Name}. Voulu : 0 (Certifie) ou 1 (Justifie) ou 2 (Par défaut).");
            }
            // Standby power as a fraction of the pivot power, e.g. a pivot of 2000 with the
            // default rate gives 40.
            Paux = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * lFact_Taux;
        }

        /// <summary>
        /// Gives the solar loop a previous heat-pump outlet temperature. Hour 0 starts from outdoor
        /// air; later hours take last hour's results.
        /// </summary>
        private void Init_OnNewHour_PAC()
        {
            if (this.Cadenceur.T_Simul.Valeur == 0)
            {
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
        /// Heat-pump model for a single request, scaled per unit by Rdim. Capacity is Pabs × COP
        /// interpolated at the given temperatures, and the load rate is the delivered share of it.
        /// Consumption adds a term proportional to load, a start-stop term shaped like T × (1 − T)
        /// divided by the emitter divisor, and standby. The outlet temperature drops by the heat
        /// taken from the loop.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_ECS(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {

            Qreq_act = ipQreq / _Data.Rdim;

            double laux;
            double lQfou;
            double lTcharge;

            // Stop case: no request, or an upstream temperature outside [−10, 75]. The unit still
            // draws standby power Paux and delivers nothing.
            if (Qreq_act == 0 || ipTheta_amont < Theta_min_am || ipTheta_amont > Theta_max_am)
            { // Condition d'arrêt
                lTcharge = 0;
                laux = Paux;
                lQfou = 0;
            }
            else
            { // Régime nominal
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, ipTheta_amont, ipTheta_aval);

                // Full-load heat output at these temperatures: absorbed power times COP.
                double lBlocer = Pabs_pc * COP_pc;
                lQfou = Math.Min(Qreq_act, lBlocer);

                // Load rate between 0 and 1: 1 when the request meets or exceeds capacity.
                lTcharge = lQfou / lBlocer;
                // Nominal
                double lConsoNormNom = lBlocer * 1.0;
                // Global
                double lDegPabs = Pabs_pc - Paux;
                double lCOP2 = lBlocer / lDegPabs;
                double lRdis1 = 1.0 * lDegPabs * 1.0 / (1.0 * Pabs_pc - 1.0 * Paux);
                double lCOP1 = lCOP2 * lRdis1;
                // With lRdis1 equal to 1 and lCOP1 equal to lCOP2, this reduces to Pabs_pc − Paux,
                // the power above standby.
                double lConsoNormGlob = lConsoNormNom / lCOP1;
                // Pertes de charge
                double lWpmp = lConsoNormGlob * (1 - (1 - lTcharge) / 1.0);
                // Mise en route et arrêt
                double Dfou0 = _listeCorrespondanceTypoEmetteurDfou0[_Data.Typo_Emetteur_Ch];
                // The indexer throws KeyNotFoundException for an emitter type missing from the
                // dictionary. A larger divisor gives a smaller start-stop term.
                double lWsup = lConsoNormGlob * (0.5 * lTcharge * (1 - lTcharge)) / Dfou0;
                double lQcons = lWpmp + lWsup + Paux;
                double lCOPac = lQfou / lQcons;

                laux = lQcons;
            }

            // Outputs are scaled back up by Rdim. The heat taken from the loop is delivered heat
            // minus consumption, never negative.
            Qcons_PAC = _Data.Rdim * laux;
            Qfou_PAC = _Data.Rdim * lQfou;
            Tcharge_PAC = lTcharge;
            Pmax = lQfou;
            Phi_sout_PAC = _Data.Rdim * Math.Max(0, lQfou - laux);
            Waux_pro_PAC = 0;
            // Example: 3000 taken from a 3000 flow gives a drop of 3000 / (3000 × 1.039 × 1.038) =
            // 0.93 K.
            Tsortie_PAC = ipTheta_amont - Phi_sout_PAC / (Dv_boucle_sol * Rho_wg * C_wg);
        }

        /// <summary>
        /// Same model as Calcul_puissance_fournie_PAC_ECS with a fixed start-stop divisor of 26. It
        /// serves the stratified tank first and leaves the unused capacity share in Rpuis_dispo for
        /// the storage tank, so it must run before Calcul_puissance_fournie_ballon_stock_PAC.
        /// </summary>
        private void Calcul_puissance_fournie_ballon_strat_PAC(double aQreq, double aTheta_aval, double aTheta_amont)
        {
            Qreq_act = aQreq / _Data.Rdim;

            double laux;
            double lQfou;
            double lTcharge;

            if (Qreq_act == 0 || aTheta_amont < Theta_min_am || aTheta_amont > Theta_max_am)
            { // Condition d'arrêt
                lTcharge = 0;
                laux = Paux;
                lQfou = 0;
            }
            else
            { // Régime nominal
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval);

                double lBlocer = Pabs_pc * COP_pc;
                lQfou = Math.Min(Qreq_act, lBlocer);

                lTcharge = lQfou / lBlocer;
                // Nominal
                double lConsoNormNom = lBlocer * 1.0;
                // Global
                double lDegPabs = Pabs_pc - Paux;
                double lCOP2 = lBlocer / lDegPabs;
                double lRdis1 = 1.0 * lDegPabs * 1.0 / (1.0 * Pabs_pc - 1.0 * Paux);
                double lCOP1 = lCOP2 * lRdis1;
                double lConsoNormGlob = lConsoNormNom / lCOP1;
                // Pertes de charge
                double lWpmp = lConsoNormGlob * (1 - (1 - lTcharge) / 1.0);
                // Mise en route et arrêt
                double lWsup = lConsoNormGlob * (0.5 * lTcharge * (1 - lTcharge)) / 26.0;
                // Example: Pabs 2000, COP 3, Paux 40, request 3000 gives capacity 6000 and load
                // 0.5. Consumption is 1960 × 0.5 + 40 + 1960 × 0.125 / 26 = 1029.4.
                double lQcons = lWpmp + Paux + lWsup;
                double lCOPac = lQfou / lQcons;

                laux = lQcons;
            }

            Qcons_PAC_strat = _Data.Rdim * laux;
            Qfou_PAC_strat = _Data.Rdim * lQfou;
            Tcharge_PAC_strat = lTcharge;
            // A fully loaded strat call leaves 0, which stops the storage call.
            Rpuis_dispo = 1 - lTcharge;
            Phi_sout_PAC_strat = _Data.Rdim * Math.Max(0, lQfou - laux);
            // Secondary circulation power runs in proportion to the load rate.
            Waux_pro_PAC_strat = lTcharge * _Data.Pcirc_second;
        }

        /// <summary>
        /// Storage-tank share of the same heat pump, limited to the capacity left by the strat
        /// call. Standby is left out so Paux is counted once per hour. It also sets the heat-pump
        /// outlet from both tanks' extractions.
        /// </summary>
        private void Calcul_puissance_fournie_ballon_stock_PAC(double aQreq, double aTheta_aval, double aTheta_amont)
        {
            Qreq_act = aQreq / _Data.Rdim;

            double laux;
            double lQfou;
            double lTcharge;

            // Stop case also when no capacity is left, and unlike the strat call it charges no
            // standby.
            if (Qreq_act == 0 || aTheta_amont < Theta_min_am || aTheta_amont > Theta_max_am || Rpuis_dispo == 0)
            { // Condition d'arrêt
                lTcharge = 0;
                laux = 0;
                lQfou = 0;
            }
            else
            { // Régime nominal
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval);

                double lBlocer = Pabs_pc * COP_pc;
                // Example: capacity 6000 and 0.5 left allows at most 3000.
                lQfou = Math.Min(Qreq_act, Rpuis_dispo * lBlocer);

                // Load is measured against full capacity, so the strat and storage load rates add
                // up to at most 1.
                lTcharge = lQfou / lBlocer;
                // Nominal
                double lConsoNormNom = lBlocer * 1.0;
                // Global
                double lDegPabs = Pabs_pc - Paux;
                double lCOP2 = lBlocer / lDegPabs;
                double lRdis1 = 1.0 * lDegPabs * 1.0 / (1.0 * Pabs_pc - 1.0 * Paux);
                double lCOP1 = lCOP2 * lRdis1;
                double lConsoNormGlob = lConsoNormNom / lCOP1;
                // Pertes de charge
                double lWpmp = lConsoNormGlob * (1 - (1 - lTcharge) / 1.0);
                // Mise en route et arrêt
                double lWsup = lConsoNormGlob * (0.5 * lTcharge * (1 - lTcharge)) / 26.0;
                double lQcons = lWpmp + lWsup;
                double lCOPac = lQfou / lQcons;

                laux = lQcons;
            }

            Qcons_PAC_stock = _Data.Rdim * laux;
            Qfou_PAC_stock = _Data.Rdim * lQfou;
            Tcharge_PAC_stock = lTcharge;
            Phi_sout_PAC_stock = _Data.Rdim * Math.Max(0, lQfou - laux);
            Waux_pro_PAC_stock = lTcharge * _Data.Pcirc_second;
            // Uses Phi_sout_PAC_strat from the strat call made just before, so the outlet reflects
            // both tanks' extractions.
            Tsortie_PAC = aTheta_amont - (Phi_sout_PAC_strat + Phi_sout_PAC_stock) / (Dv_boucle_sol * Rho_wg * C_wg);
        }

        /// <summary>
        /// Parses a matrix written as rows separated by ';' and values separated by single spaces.
        /// The column count comes from the first row, so a shorter row leaves trailing zeros and a
        /// longer one throws IndexOutOfRangeException. A null or empty text returns null, which
        /// VerifierEntree then rejects.
        /// </summary>
        private T[,] LireMatriceTexte<T>(string ipMatriceTexte)
        {
            T[,] lMatrice;

            if (!string.IsNullOrEmpty(ipMatriceTexte))
            {
                string[] lChaineLignes = ipMatriceTexte.Split(';');

                int lNombreColonnes = lChaineLignes[0].Trim().Split(' ').Length;

                lMatrice = new T[lChaineLignes.Length, lNombreColonnes];

                // This loop's i is a local that hides the field i, so parsing leaves the slice
                // index untouched.
                for (int i = 0; i < lChaineLignes.Length; i++)
                {
                    string[] lChaineValeurs = lChaineLignes[i].Trim().Split(' ');

                    for (int j = 0; j < lChaineValeurs.Length; j++)
                    {
                        lMatrice[i, j] = ConvertirChaine<T>(lChaineValeurs[j]);
                    }
                }
            }
            else
            {
                lMatrice = null;
            }

            return lMatrice;
        }

        /// <summary>
        /// Converts one token to double or int, returning 0 when parsing fails and default(T) for
        /// any other type. Doubles are tried as written in the current culture, then with '.'
        /// turned into ',', then ',' into '.'. So where the culture uses a comma, "3.5" fails the
        /// first try and parses on the second.
        /// </summary>
        private T ConvertirChaine<T>(string ipChaine)
        {
            T lValeur;

            if (typeof(T) == typeof(double))
            {
                double lValeurConvertie;
                if (!double.TryParse(ipChaine, out lValeurConvertie))
                {
                    if (!double.TryParse(ipChaine.Replace('.', ','), out lValeurConvertie)) // Teste avec la virgule
                    {
                        if (!double.TryParse(ipChaine.Replace(',', '.'), out lValeurConvertie)) // Teste avec la point
                        {
                            lValeurConvertie = 0; // Met à 0 si toutes les conversions échouent.
                        }
                    }
                }
                lValeur = (T)(object)lValeurConvertie;
            }
            else if (typeof(T) == typeof(int))
            {
                int lValeurConvertie;
                if (!int.TryParse(ipChaine, out lValeurConvertie))
                {
                    lValeurConvertie = 0;
                }
                lValeur = (T)(object)lValeurConvertie;
            }
            else
            {
                lValeur = default;
            }
            return lValeur;
        }

        /// <summary>
        /// Clears every cell except the pivot, so a table declared at one temperature pair keeps
        /// only that value.
        /// </summary>
        private void MettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
            for (int i = 0; i < iopMatrice.GetLength(0); i++)
            {
                for (int j = 0; j < iopMatrice.GetLength(1); j++)
                {
                    if (i != Ind_pivot_lign || j != Ind_pivot_coll)
                    {
                        iopMatrice[i, j] = 0;
                    }
                }
            }
        }

        /// <summary>
        /// Produces the raw Pabs, COP and COR tables. Without measured data it builds them from the
        /// pivot declarations; with measured data it parses the text inputs. The pivot position is
        /// set here and used by every later table step.
        /// </summary>
        protected void InitialiserMatriceDepuisEntree()
        {
            Ind_pivot_lign = 1;
            Ind_pivot_coll = 2;

            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree_Jalvavik.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                _TableauPabs = new double[5, 5];
                if (_Data.Val_Pabs <= 0)
                {
                    throw new Exception($"La valeur Val_Pabs de la matrice des puissances absorbées à pleine charge est nulle dans {_Data.Name}, la valeur doit être positive non nulle");
                }
                // Pabs is scaled by 1000 here; in the measured branch the same scaling happens at
                // the end of Construire_Matrices_COP_Pabs.
                _TableauPabs[Ind_pivot_lign, Ind_pivot_coll] = _Data.Val_Pabs * 1000.0;
                _TableauPerformance = new double[5, 5];
                if (_Data.Statut_Val_Pivot == E_Valeur_Declaree_Defaut_Jalvavik.Valeur_Declaree)
                {
                    if (_Data.Val_Cop <= 0)
                    {
                        throw new Exception($"La valeur Val_Cop de la matrice des performances (COP) est nulle dans {_Data.Name}, la valeur doit être positive non nulle");
                    }

                    // Example: a declared 4 gives 4 × 0.8 = 3.2, while 6 gives 4.8, which is
                    // capped to 4.7.
                    _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] = Math.Min(_Data.Val_Cop * Cnn_COP_am_10_0, Val_util_max);
                }
                else
                {
                    _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] = 3.7600000000000002;
                }

                // An all-zero COR lets VerifierEntree pass in this branch.
                _TableauCOR = new double[5, 5];
            }
            else
            {
                // Tables are parsed only when still null, so a table set earlier is kept as is.
                if (_TableauPabs == null)
                {
                    _TableauPabs = LireMatriceTexte<double>(_Data.Pabs);
                    // When the declared temperature ranges are the single 8.5 amont and 32.5 aval
                    // levels, every cell except the pivot is dropped from the parsed text.
                    if (_Data.Theta_Amont == E_Temperatures_Amont_Jalvavik.Huit_et_demi_celsius && _Data.Theta_Aval == E_Temperatures_Aval_Jalvavik.Trente_deux_et_demi_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs);
                    }
                }
                if (_TableauPerformance == null)
                {
                    _TableauPerformance = LireMatriceTexte<double>(_Data.Performance);
                    if (_Data.Theta_Amont == E_Temperatures_Amont_Jalvavik.Huit_et_demi_celsius && _Data.Theta_Aval == E_Temperatures_Aval_Jalvavik.Trente_deux_et_demi_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance);
                    }
                }
                if (_TableauCOR == null)
                {
                    _TableauCOR = LireMatriceTexte<double>(_Data.COR);
                    if (_Data.Theta_Amont == E_Temperatures_Amont_Jalvavik.Huit_et_demi_celsius && _Data.Theta_Aval == E_Temperatures_Aval_Jalvavik.Trente_deux_et_demi_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR);
                    }
                }
            }
        }

        /// <summary>
        /// Stops the run unless all three raw tables exist and are 5 × 5. With measured data, both
        /// temperature range selectors must also be non-zero.
        /// </summary>
        protected void VerifierEntree()
        {
            if (_TableauCOR == null || _TableauPerformance == null || _TableauPabs == null)
            {
                throw new Exception($"Au moins une matrice d'entrée de la PAC dans {_Data.Name} n'est pas spécifiée");
            }

            if (_TableauPerformance.GetLength(0) != 5)
            {
                throw new Exception($"La matrice Performance dans {_Data.Name} doit comporter 5 lignes.");
            }

            if (_TableauPerformance.GetLength(1) != 5)
            {
                throw new Exception($"La matrice Performance dans {_Data.Name} doit comporter 5 colonnes.");
            }

            if (_TableauPabs.GetLength(0) != 5)
            {
                throw new Exception($"La matrice Pabs dans {_Data.Name} doit comporter 5 lignes.");
            }

            if (_TableauPabs.GetLength(1) != 5)
            {
                throw new Exception($"La matrice Pabs dans {_Data.Name} doit comporter 5 colonnes.");
            }

            if (_TableauCOR.GetLength(0) != 5)
            {
                throw new Exception($"La matrice COR dans {_Data.Name} doit comporter 5 lignes.");
            }

            if (_TableauCOR.GetLength(1) != 5)
            {
                throw new Exception($"La matrice COR dans {_Data.Name} doit comporter 5 colonnes.");
            }

            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree_Jalvavik.Val_Perf_Certifiee_ou_Mesuree)
            {
                if (_Data.Theta_Amont == 0 || _Data.Theta_Aval == 0)
                {
                    throw new Exception($"Une des balises Theta_Amont ou Theta_Aval dans {_Data.Name} n'est pas spécifiée");
                }
            }
        }

        /// <summary>
        /// Builds the full 5 × 5 COP and Pabs tables used by the interpolation. Without measured
        /// data every cell is the pivot times one am factor and one av factor. With measured data
        /// the cells outside the declared ranges must be zero, COR adjusts COP, and empty cells are
        /// filled from the pivot.
        /// </summary>
        protected void Construire_Matrices_COP_Pabs()
        {
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree_Jalvavik.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                // Example with pivot COP 3.2: cell [4,4] is 3.2 × 1.8 × 0.512 = 2.949 and cell
                // [0,0] is 3.2 × 0.7 × 1.1 = 2.464.
                double lCefModCOP_Bl = _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll];
                TableauPerformance = new double[,]
                {
                    { lCefModCOP_Bl * Cnn_COP_am_10_moins5*1.1, lCefModCOP_Bl*Cnn_COP_am_10_0*1.1, lCefModCOP_Bl * 1.1, lCefModCOP_Bl *Cnn_COP_am_10_20*1.1, lCefModCOP_Bl *Cnn_COP_am_10_50*1.1},
                    { lCefModCOP_Bl * Cnn_COP_am_10_moins5, lCefModCOP_Bl*Cnn_COP_am_10_0, lCefModCOP_Bl, lCefModCOP_Bl *Cnn_COP_am_10_20, lCefModCOP_Bl *Cnn_COP_am_10_50},
                    { lCefModCOP_Bl * Cnn_COP_am_10_moins5*Cnn_COP_av_35_45, lCefModCOP_Bl*Cnn_COP_am_10_0*Cnn_COP_av_35_45, lCefModCOP_Bl * Cnn_COP_av_35_45, lCefModCOP_Bl *Cnn_COP_am_10_20*Cnn_COP_av_35_45, lCefModCOP_Bl *Cnn_COP_am_10_50*Cnn_COP_av_35_45},
                    { lCefModCOP_Bl * Cnn_COP_am_10_moins5*Cnn_COP_av_35_55, lCefModCOP_Bl*Cnn_COP_am_10_0*Cnn_COP_av_35_55, lCefModCOP_Bl * Cnn_COP_av_35_55, lCefModCOP_Bl *Cnn_COP_am_10_20*Cnn_COP_av_35_55, lCefModCOP_Bl *Cnn_COP_am_10_50*Cnn_COP_av_35_55},
                    { lCefModCOP_Bl * Cnn_COP_am_10_moins5*Cnn_COP_av_35_65, lCefModCOP_Bl*Cnn_COP_am_10_0*Cnn_COP_av_35_65, lCefModCOP_Bl * Cnn_COP_av_35_65, lCefModCOP_Bl *Cnn_COP_am_10_20*Cnn_COP_av_35_65, lCefModCOP_Bl *Cnn_COP_am_10_50*Cnn_COP_av_35_65}
                };

                double lCefModPabs_Bl = _TableauPabs[Ind_pivot_lign, Ind_pivot_coll];

                TableauPabs = new double[,]
                {
                    { lCefModPabs_Bl * Cnn_Pabs_am_10_moins5*Cnn_Pabs_av_35_25, lCefModPabs_Bl*Cnn_Pabs_am_10_0*Cnn_Pabs_av_35_25, lCefModPabs_Bl * Cnn_Pabs_av_35_25, lCefModPabs_Bl *Cnn_Pabs_am_10_20*Cnn_Pabs_av_35_25, lCefModPabs_Bl *Cnn_Pabs_am_10_50*Cnn_Pabs_av_35_25},

                    { lCefModPabs_Bl * Cnn_Pabs_am_10_moins5, lCefModPabs_Bl*Cnn_Pabs_am_10_0, lCefModPabs_Bl, lCefModPabs_Bl*Cnn_Pabs_am_10_20, lCefModPabs_Bl*Cnn_Pabs_am_10_50},

                    { lCefModPabs_Bl * Cnn_Pabs_am_10_moins5*Cnn_Pabs_av_35_45, lCefModPabs_Bl*Cnn_Pabs_am_10_0*Cnn_Pabs_av_35_45, lCefModPabs_Bl * Cnn_Pabs_av_35_45, lCefModPabs_Bl *Cnn_Pabs_am_10_20*Cnn_Pabs_av_35_45, lCefModPabs_Bl *Cnn_Pabs_am_10_50*Cnn_Pabs_av_35_45},

                    { lCefModPabs_Bl * Cnn_Pabs_am_10_moins5*Cnn_Pabs_av_35_55, lCefModPabs_Bl*Cnn_Pabs_am_10_0*Cnn_Pabs_av_35_55, lCefModPabs_Bl * Cnn_Pabs_av_35_55, lCefModPabs_Bl *Cnn_Pabs_am_10_20*Cnn_Pabs_av_35_55, lCefModPabs_Bl *Cnn_Pabs_am_10_50*Cnn_Pabs_av_35_55},

                    { lCefModPabs_Bl * Cnn_Pabs_am_10_moins5*Cnn_Pabs_av_35_65, lCefModPabs_Bl*Cnn_Pabs_am_10_0*Cnn_Pabs_av_35_65, lCefModPabs_Bl * Cnn_Pabs_av_35_65, lCefModPabs_Bl *Cnn_Pabs_am_10_20*Cnn_Pabs_av_35_65, lCefModPabs_Bl *Cnn_Pabs_am_10_50*Cnn_Pabs_av_35_65}
                };
            }
            else
            {
                // The extract methods return null for selector values other than 1 to 5, and
                // Array.Sort in VerifierValeursDefauts then throws ArgumentNullException.
                double[] lTemps_Amont = ExtraireTemps_Amont((int)_Data.Theta_Amont);
                double[] lTemps_Aval = ExtraireTemps_Aval((int)_Data.Theta_Aval);
                // Cells outside the declared temperature levels must be zero, because they are
                // filled from the pivot below and input values there would be overwritten.
                if (!VerifierValeursDefauts(_TableauPerformance, TableauValTempAval, TableauValTempAmont, lTemps_Aval, lTemps_Amont))
                {
                    throw new Exception($"Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles dans {_Data.Name}");
                }
                if (!VerifierValeursDefauts(_TableauPabs, TableauValTempAval, TableauValTempAmont, lTemps_Aval, lTemps_Amont))
                {
                    throw new Exception($"Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles dans {_Data.Name}");
                }
                if (!VerifierValeursDefauts(_TableauCOR, TableauValTempAval, TableauValTempAmont, lTemps_Aval, lTemps_Amont))
                {
                    throw new Exception($"Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles dans {_Data.Name}");
                }

                // Copies into the 5 × 5 arrays allocated in Initialise_PAC; shapes already match
                // because VerifierEntree ran first.
                for (int iLigne = 0; iLigne < TableauPabs.GetLength(0); iLigne++)
                {
                    for (int iColonne = 0; iColonne < TableauPabs.GetLength(1); iColonne++)
                    {
                        TableauPabs[iLigne, iColonne] = _TableauPabs[iLigne, iColonne];
                    }
                }
                for (int iLigne = 0; iLigne < _TableauPerformance.GetLength(0); iLigne++)
                {
                    for (int iColonne = 0; iColonne < _TableauPerformance.GetLength(1); iColonne++)
                    {
                        TableauPerformance[iLigne, iColonne] = _TableauPerformance[iLigne, iColonne];
                    }
                }

                // A COR of 2 lowers that COP cell by 10 %. Any value other than 1 or 2 throws
                // unless the COP cell is zero. This runs before filling, so filled cells inherit
                // the reduction through the pivot and column 2.
                for (int iLigne = 0; iLigne < _TableauCOR.GetLength(0); iLigne++)
                {
                    for (int iColonne = 0; iColonne < _TableauCOR.GetLength(1); iColonne++)
                    {
                        if (_TableauCOR[iLigne, iColonne] == 2)
                        {
                            TableauPerformance[iLigne, iColonne] *= 0.9;
                        }
                        else if (_TableauCOR[iLigne, iColonne] != 1 && TableauPerformance[iLigne, iColonne] != 0)
                        {
                            throw new Exception($"La valeur de la matrice COR située en ligne {iLigne} et colonne {iColonne} doit valoir 1 ou 2 dans {_Data.Name}");
                        }
                    }
                }

                // Column 2 is filled first, down the aval rows from the pivot, because the next
                // loop fills each row from its column 2.
                if (TableauPerformance[0, 2] == 0)
                {
                    TableauPerformance[0, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * Cnn_COP_av_35_25;
                }
                if (TableauPerformance[2, 2] == 0)
                {
                    TableauPerformance[2, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * Cnn_COP_av_35_45;
                }
                if (TableauPerformance[3, 2] == 0)
                {
                    TableauPerformance[3, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * Cnn_COP_av_35_55;
                }
                if (TableauPerformance[4, 2] == 0)
                {
                    TableauPerformance[4, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * Cnn_COP_av_35_65;
                }

                // Example: pivot 3.5 and an empty [3,2] give 3.5 × 0.64 = 2.24, and then an empty
                // [3,0] gives 2.24 × 0.7 = 1.568.
                for (int i = 0; i < TableauValTempAval.Length; i++)
                {
                    if (TableauPerformance[i, 0] == 0)
                    {
                        TableauPerformance[i, 0] = TableauPerformance[i, Ind_pivot_coll] * Cnn_COP_am_10_moins5;
                    }
                    if (TableauPerformance[i, 1] == 0)
                    {
                        TableauPerformance[i, 1] = TableauPerformance[i, Ind_pivot_coll] * Cnn_COP_am_10_0;
                    }
                    if (TableauPerformance[i, 3] == 0)
                    {
                        TableauPerformance[i, 3] = TableauPerformance[i, Ind_pivot_coll] * Cnn_COP_am_10_20;
                    }
                    if (TableauPerformance[i, 4] == 0)
                    {
                        TableauPerformance[i, 4] = TableauPerformance[i, Ind_pivot_coll] * Cnn_COP_am_10_50;
                    }
                }

                // Pabs follows the same two-step fill as COP, with the Pabs factors.
                if (TableauPabs[0, 2] == 0)
                {
                    TableauPabs[0, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_25;
                }
                if (TableauPabs[2, 2] == 0)
                {
                    TableauPabs[2, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_45;
                }
                if (TableauPabs[3, 2] == 0)
                {
                    TableauPabs[3, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_55;
                }
                if (TableauPabs[4, 2] == 0)
                {
                    TableauPabs[4, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_65;
                }

                for (int i = 0; i < TableauValTempAval.Length; i++)
                {
                    if (TableauPabs[i, 0] == 0)
                    {
                        TableauPabs[i, 0] = TableauPabs[i, Ind_pivot_coll] * Cnn_Pabs_am_10_moins5;
                    }
                    if (TableauPabs[i, 1] == 0)
                    {
                        TableauPabs[i, 1] = TableauPabs[i, Ind_pivot_coll] * Cnn_Pabs_am_10_0;
                    }
                    if (TableauPabs[i, 3] == 0)
                    {
                        TableauPabs[i, 3] = TableauPabs[i, Ind_pivot_coll] * Cnn_Pabs_am_10_20;
                    }
                    if (TableauPabs[i, 4] == 0)
                    {
                        TableauPabs[i, 4] = TableauPabs[i, Ind_pivot_coll] * Cnn_Pabs_am_10_50;
                    }
                }

                // Scaling comes after filling, so pivot-derived cells and supplied cells end up in
                // the same units.
                for (int i = 0; i < TableauValTempAval.Length; i++)
                {
                    for (int j = 0; j < TableauValTempAmont.Length; j++)
                    {
                        TableauPabs[i, j] *= 1000.0;
                    }
                }
            }
        }

        /// <summary>
        /// Each selector level adds one aval temperature to the list. Order within the list does
        /// not matter because VerifierValeursDefauts sorts it.
        /// </summary>
        public double[] ExtraireTemps_Aval(int etempAval)
        {
            switch (etempAval)
            {
                case 1:
                    return new double[] { 32.5 };
                case 2:
                    return new double[] { 32.5, 42.5 };
                case 3:
                    return new double[] { 32.5, 42.5, 51.0 };
                case 4:
                    return new double[] { 32.5, 42.5, 51.0, 60.0 };
                case 5:
                    return new double[] { 32.5, 42.5, 51.0, 60.0, 23.5 };
                default:
                    return null;
            }
        }

        public double[] ExtraireTemps_Amont(int etempAmont)
        {
            switch (etempAmont)
            {
                case 1:
                    return new double[] { 8.5 };
                case 2:
                    return new double[] { 8.5, 18.5 };
                case 3:
                    return new double[] { 8.5, 18.5, -1.5 };
                case 4:
                    return new double[] { 8.5, 18.5, -1.5, 48.5 };
                case 5:
                    return new double[] { 8.5, 18.5, -1.5, 48.5, -6.5 };
                default:
                    return null;
            }
        }

        /// <summary>
        /// Builds a copy holding only the cells at declared (aval, amont) pairs, zero elsewhere,
        /// and compares it with the full table. Equality means every undeclared cell is zero.
        /// Example: amont level 2 and aval level 1 allow only [1,2] and [1,3].
        /// </summary>
        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {
            // The axis arrays are sorted in place, but they are already ascending, so their order,
            // which the interpolation relies on, does not change.
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);

            double[,] Matrice_Verif = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];
            for (int i = 0; i < ipTemps_Aval.Length; i++)
            {
                // Exact lookup: every temperature the extract methods return is an entry of the
                // matching axis.
                int ind_aval = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
                for (int j = 0; j < ipTemps_Amont.Length; j++)
                {
                    int ind_amont = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    Matrice_Verif[ind_aval, ind_amont] = Matrice_Comp[ind_aval, ind_amont];
                }
            }
            return Comparer_Matrices(Matrice_Verif, Matrice_Comp);
        }

        /// <summary>
        /// Returns false on a different shape or on the first cell that differs; the comparison
        /// uses exact equality.
        /// </summary>
        private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
        {
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
            {
                return false;
            }
            else
            {
                for (int i = 0; i < Matrice_1.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_1.GetLength(1); j++)
                    {
                        if (Matrice_1[i, j] != Matrice_2[i, j])
                        {
                            return false;
                        }
                    }
                }
                return true;
            }
        }

        /// <summary>
        /// Bilinear interpolation over the aval rows and amont columns. Beyond either end of an
        /// axis the edge value is held. Example: amont 13.5 lies halfway between 8.5 and 18.5, and
        /// aval 32.5 puts full weight on row 1, so the result is the mean of cells [1,2] and [1,3].
        /// </summary>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            PointInterpolationTheta lAmont = new PointInterpolationTheta(TableauValTempAmont, ipTheta_Amont);
            PointInterpolationTheta lAval = new PointInterpolationTheta(TableauValTempAval, ipTheta_Aval);

            return (1 - lAmont.C) * (1 - lAval.C) * ipMatriceAvalAmont[lAval.I1, lAmont.I1] + (lAmont.C) * (1 - lAval.C) * ipMatriceAvalAmont[lAval.I1, lAmont.I2] + (lAval.C) * (1 - lAmont.C) * ipMatriceAvalAmont[lAval.I2, lAmont.I1] + (lAmont.C) * (lAval.C) * ipMatriceAvalAmont[lAval.I2, lAmont.I2];
        }
        #endregion

        #region IMoteur_ECS
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public int drapeau_Q_cef_ECS { get; set; } = 0;
        #endregion

        #region Systèmes PAC ?
        private double Tsortie_PAC_h_moins_1;

        private double Tsortie_PAC;

        private double Tcharge_PAC_h_moins_1;

        private double Qcons_PAC_strat;

        private double Qfou_PAC_strat;

        private double Tcharge_PAC_strat;

        private double Phi_sout_PAC_strat;

        private double Waux_pro_PAC_strat;

        private double Qcons_PAC_stock;

        private double Qcons_PAC;

        private double Qfou_PAC;

        private double Qfou_PAC_stock;

        private double Tcharge_PAC_stock;

        private double Phi_sout_PAC_stock;

        private double Phi_sout_PAC;

        private double Waux_pro_PAC_stock;

        private double Waux_pro_PAC;

        private double Rpuis_dispo;

        public Jalvaviksystem_SS_Data_ECS _Data;

        private double Tentree_PAC;

        private int T_Simul;

        private E_Id_En_Gen Id_En_Gen_PAC;

        private double Pmax_Geopac;

        private double Paux_Geopac;

        /// <summary>
        /// Divisor of the start-stop term in Calcul_puissance_fournie_PAC_ECS, chosen by heating
        /// emitter type. At load 0.5 the term is the net consumption × 0.125 / 32 for the first
        /// type and / 2 for air systems.
        /// </summary>
        private Dictionary<E_Type_Emetteur_Jalvavik, double> _listeCorrespondanceTypoEmetteurDfou0 = new Dictionary<E_Type_Emetteur_Jalvavik, double>
        {
            { E_Type_Emetteur_Jalvavik.Plancher_et_plafond_chauffant_ou_rafraichissants_integres_au_bati_inertie_forte, 32.0 },
            { E_Type_Emetteur_Jalvavik.Radiateurs_et_plafonds_chauffants_ou_rafraichissants_inertie_moyenne, 19.0 },
            { E_Type_Emetteur_Jalvavik.VCV_et_plafonds_chauffants_ou_rafraichissants_inertie_faible, 6.0 },
            { E_Type_Emetteur_Jalvavik.Systemes_a_air, 2 }
        };

        /// <summary>
        /// T_Simul is read here and refreshed by every Init_OnNewHour.
        /// </summary>
        public Jalvaviksystem_SS_Moteur_ECS()
        {
            drapeau_Q_cef_ECS = 0;

            Q_Cef_Ecs = new RT_Consommations_Energies();

            T_Simul = this.Cadenceur.T_Simul.Valeur;

            int lMois = (int)this.Cadenceur.IMOIS.Valeur;
            int lHeure = this.Cadenceur.Heure_Legal.Valeur;
        }

        ~Jalvaviksystem_SS_Moteur_ECS()
        {
            Q_Cef_Ecs = null;
        }

        public E_Statut_UA_stock_Jalvavik Statut_UA_stock { get; set; }
        public NORBEMEX_Data_Generateur Data
        {
            get
            {
                return _Data;
            }
            set
            {
                // Any other NORBEMEX_Data_Generateur type throws InvalidCastException here.
                _Data = (Jalvaviksystem_SS_Data_ECS)value;
            }
        }

        public int IdEcs_Seul { get; set; }
        public double R_fonctecs { get; internal set; }
        public E_Id_En_Gen Id_En_Gen { get; internal set; }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return _Data.Id_Fou_Gen;
            }
        }

        E_Id_En_Gen IMoteur_Generateur.Id_En_Gen { get { return Id_En_Gen; } }

        /// <summary>
        /// Gives interface callers a setter for Q_fou, whose own setter is internal.
        /// </summary>
        double IMoteur_Generateur.Q_fou { get { return Q_fou; } set { Q_fou = value; } }

        public double Phi_vc { get; internal set; }
        public double Pmax { get; internal set; }
        public double Pn_Gen_Ecs { get; set; }
        public double PIdEcs_Seul { get; set; }
        public double Qprelec { get; internal set; }
        public double Qrest { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }
        public double Q_cons { get; internal set; }
        public double Q_fou { get; internal set; }
        public double Taux_Charge { get; internal set; }
        public double Theta_amb { get; set; }
        public double Waux_Pro { get; internal set; }
        #endregion

        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }
        public int IdGnr_ecs_saisonnier { get; set; } = 0;

        #region Modèle générateur


        private RT_Types_Fonctionnements_Generateur Id_Fou_Gen_app;

        private E_Id_En_Gen Id_En_Gen_app;

        private double Qpr_elec_app;

        private double Theta_aval_app;

        private double Qcons_app_strat;

        private double Qfou_app_strat;

        private double Tcharge_app;

        private double Waux_pro_app;

        private double Pmax_app;

        /// <summary>
        /// Jalvaviksystem sets up the tanks, the solar loop and the heat-pump tables. Geopacsystem
        /// sets up only the tanks because its heat pump is an external generator. Any other type
        /// throws.
        /// </summary>
        public void Initialise()
        {

            Id_En_Gen_PAC = E_Id_En_Gen.Electricite;

            switch (_Data.Type_Systeme)
            {
                case E_Type_systeme_Jalvavik.Jalvaviksystem:
                    Initialise_Ballons_Stockage();
                    Initialise_Boucle_Solaire();
                    Initialise_PAC();
                    break;
                case E_Type_systeme_Jalvavik.Geopacsystem:
                    Initialise_Ballons_Stockage();
                    break;
                default:
                    throw new Exception($"Type_Systeme non valide dans {_Data.Name}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).");
            }
        }

        /// <summary>
        /// Runs once per hour before Run_Ecs. It refreshes T_Simul, rolls the tank histories and,
        /// for Jalvaviksystem, the heat-pump outlet. In hour 0 it checks the connected generators,
        /// and each hour it passes IdEcs_Seul to the backup.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            T_Simul = this.Cadenceur.T_Simul.Valeur;
            switch (_Data.Type_Systeme)
            {
                case E_Type_systeme_Jalvavik.Jalvaviksystem:
                    Init_OnNewHour_Ballons_Stockage();
                    Init_OnNewHour_Boucle_Solaire();
                    Init_OnNewHour_PAC();
                    break;
                case E_Type_systeme_Jalvavik.Geopacsystem:
                    // The external heat pump is checked once, in hour 0; it must run on
                    // electricity and serve hot water only.
                    if (T_Simul == 0)
                    {
                        string PAC_Geopac = Generateur_Ballon[0].Generateur_Pour_Stockage.Data.Name;
                        if (Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen != E_Id_En_Gen.Electricite || Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.ECS)
                        {
                            throw new Exception($"Le générateur {PAC_Geopac} connecté au Titre V Geopacsystem doit être un générateur thermodynamique à compression électrique simple service (ECS uniquement) de marque Jalsarel.");
                        }
                    }
                    Init_OnNewHour_Ballons_Stockage();
                    break;
                default:
                    throw new Exception($"Type_Systeme non valide dans {_Data.Name}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).");
            }

            // A missing backup is rejected in hour 0, before Run_Ecs reads Generateur_Ballon[1].
            if (T_Simul == 0 && _Data.Source_Ballon_Appoint_Collection.Count == 0)
            {
                throw new Exception($"Aucun générateur d'appoint n'est connecté à {_Data.Name}. L'association d'un générateur d'appoint à {_Data.Name} est obligatoire.");
            }

            // A backup serving hot water only is flagged 1. A backup serving both heating and hot
            // water gets this system's own flag when this system is also combined.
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
        /// Runs one hour. It draws, computes losses and tank requests, gets heat-pump output for
        /// the stratified then the storage tank, applies it, and then runs the backup on strat
        /// zones 3 and 4. Finally it totals energy by carrier and returns the delivered energy.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // aTheta_aval is the minimum top-zone temperature at which water can be drawn.
            Calcul_puisage_ECS(aQreq, aTheta_aval);
            Calcul_pertes_stockage();
            Calcul_puissance_requise_ballon_strat_PAC();
            Calcul_puissance_requise_ballon_stock_PAC();
            switch (_Data.Type_Systeme)
            {
                case E_Type_systeme_Jalvavik.Jalvaviksystem:
                    // The solar loop outlet is the heat pump's upstream temperature for both
                    // tanks.
                    Tentree_PAC = Calcul_boucle_solaire();
                    // The aval temperature is the mean of the bottom zone after the draw and at
                    // the end of last hour.
                    Calcul_puissance_fournie_ballon_strat_PAC(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, Tentree_PAC);
                    Calcul_puissance_fournie_ballon_stock_PAC(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, Tentree_PAC);
                    break;
                case E_Type_systeme_Jalvavik.Geopacsystem:
                    if (T_Simul == 0)
                    {
                        // In hour 0 a zero request to the external heat pump reads its standby
                        // consumption into Paux_Geopac, which is later subtracted from the storage
                        // share.
                        Generateur_Ballon[0].Run_Ecs(0, 10, 1);
                        Paux_Geopac = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                        Waux_pro_PAC_stock = 0;
                    }
                    Qfou_PAC_strat = Generateur_Ballon[0].Run_Ecs(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, 1);
                    Qcons_PAC_strat = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                    Tcharge_PAC_strat = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
                    // Capacity share left for the storage tank once the strat load is served.
                    Rpuis_dispo = 1 - Tcharge_PAC_strat;
                    Qfou_PAC_stock = Generateur_Ballon[0].Run_Ecs(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, Rpuis_dispo);
                    // The delivered heat and the consumption reported by the storage call are both
                    // scaled by the remaining share, and standby is removed from the consumption,
                    // floored at zero.
                    Qfou_PAC_stock *= Rpuis_dispo;
                    Qcons_PAC_stock = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                    Qcons_PAC_stock = Math.Max((Qcons_PAC_stock * Rpuis_dispo) - Paux_Geopac, 0);
                    // Skipping the load calculation when no share is left also avoids reading Pmax
                    // for a call that delivered nothing.
                    if (Rpuis_dispo == 0)
                    {
                        Tcharge_PAC_stock = 0;
                    }
                    else
                    {
                        Pmax_Geopac = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
                        Tcharge_PAC_stock = Qfou_PAC_stock / Pmax_Geopac;
                    }
                    break;
                default:
                    throw new Exception($"Type_Systeme non valide dans {_Data.Name}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).");
            }
            // Storage temperatures become final here, and column i moves one step past the draw.
            Calcul_temperatures_apres_apports_PAC_et_pertes();
            Calcul_puissance_requise_ballon_strat_appoint();
            // First backup call: its returned energy is discarded. It is made so that Pmax and
            // Id_Fou_Gen can be read for this hour. Column i − 1 is the post-draw state before
            // heat-pump energy.
            Generateur_Ballon[1].Run_Ecs(Qreq_strat_app, (Tz_strat_i[3, i - 1] + (Tz_strat_h_moins_1[3])) / 2, 1);
            Pmax_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
            Id_Fou_Gen_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen;

            // A backup that also serves heating gets an aval temperature raised by the energy it
            // can deliver, capped at Pmax_app, divided by lMcp, which is computed from Vtot_strat.
            // Otherwise the aval temperature is the plain mean of zone 3.
            if (Id_Fou_Gen_app == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            {
                double lMcp = 6 * _Data.Vtot_strat - 1111;
                Theta_aval_app = (Tz_strat_i[3, i - 1] + (Tz_strat_h_moins_1[3])) / 2 + Math.Min(Qreq_strat_app, Pmax_app) / lMcp;
            }
            else
            {
                Theta_aval_app = (Tz_strat_i[3, i - 1] + (Tz_strat_h_moins_1[3])) / 2;
            }

            // Second backup call; its output is the energy actually applied to zone 3.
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
                    // Jalvaviksystem adds the primary circulation pump, scaled by Tcharge_PAC, to
                    // the heat pump's secondary pumps and the backup's auxiliaries. Geopacsystem
                    // counts only the backup's auxiliaries.
                    Waux_Pro = Waux_pro_PAC_strat + Waux_pro_PAC_stock + _Data.Pcirc_prim * Tcharge_PAC + Waux_pro_app;
                    break;
                case E_Type_systeme_Jalvavik.Geopacsystem:
                    Waux_Pro = Waux_pro_app;
                    break;
                default:
                    throw new Exception($"Type_Systeme non valide dans {_Data.Name}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).");
            }

            Q_cons = Qcons_PAC_strat + Qcons_PAC_stock + Qcons_app_strat;

            // When both generators use the same carrier, all consumption and auxiliaries go to one
            // entry. Otherwise the backup's consumption goes to its own carrier, and heat-pump
            // consumption and auxiliaries go to electricity.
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

            // The reported maximum power is the backup's.
            Pmax = Pmax_app;

            // Total heat-pump load for the hour, the sum of the strat and storage load rates.
            Tcharge_PAC = Tcharge_PAC_strat + Tcharge_PAC_stock;

            Taux_Charge = Tcharge_PAC;
            R_fonctecs = 1;
            // Total tank losses of the hour, as computed by Calcul_pertes_stockage.
            Phi_vc = Pe_stock + Pe_strat;
            Qprelec = Qpr_elec_app;
            Qrest = 0;
            return Q_fou;
        }

        /// <summary>
        /// Heating requests produce nothing here.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            return 0;
        }

        public void Termine(object sender, EventArgs e)
        {

        }

        // Classe interne pour les valeurs interpolées différentes selon la température aval ou amont
        internal class PointInterpolationTheta
        {
            /// <summary>
            /// Finds the two axis entries that bracket ThetaH and stores them for C. Below the
            /// first entry, or above the last, both indices point at that edge entry. On an exact
            /// match with an interior entry, that entry becomes the upper bound.
            /// </summary>
            public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
            {
                ThetaH = ipThetaH;
                // Below range: Theta1 equals ThetaH, so C is 0.
                if (ipThetaH < ipTableauValTheta[0])
                {
                    I1 = 0;
                    I2 = 0;
                    Theta1 = ThetaH;
                    Theta2 = ipTableauValTheta[0];
                    return;
                }

                // Above range: Theta2 equals ThetaH, so C is 1. Both indices are equal, so the
                // edge value is used either way.
                if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
                {
                    I1 = ipTableauValTheta.Length - 1;
                    I2 = ipTableauValTheta.Length - 1;
                    Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                    Theta2 = ipThetaH;
                    return;
                }

                // Example on the amont axis: 13.5 stops at index 3 (18.5), giving I1 = 2 and I2 =
                // 3; 8.5 itself stops at index 2, giving I1 = 1 and C = 1.
                for (int i = 1; i < ipTableauValTheta.Length; i++)
                {
                    if (ipThetaH <= ipTableauValTheta[i])
                    {
                        I1 = i - 1;
                        I2 = i;
                        Theta1 = ipTableauValTheta[I1];
                        Theta2 = ipTableauValTheta[I2];
                        return;
                    }
                }
            }

            public double ThetaH { get; private set; }
            public int I1 { get; private set; }
            public double Theta1 { get; private set; }
            public int I2 { get; private set; }
            public double Theta2 { get; private set; }

            public double C
            {
                get
                {
                    // Fraction of the way from Theta1 to Theta2, used as the weight of I2 in the
                    // bilinear sum; 13.5 between 8.5 and 18.5 gives 0.5.
                    return (ThetaH - Theta1) / (Theta2 - Theta1);
                }
            }
        }
        #endregion
    }
}
