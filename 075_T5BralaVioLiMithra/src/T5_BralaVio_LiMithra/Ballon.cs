/*
 * Simulates hot-water storage in four zones held in 1-based arrays of length 5 (index 0 unused),
 * where zone 1 takes incoming water and zone 4 is drawn from. Initialise must run first: it
 * allocates the arrays, sizes the zones from V_tot, f_aux and V_tot_ch, and sets thresholds and
 * loss coefficients. Each step, a caller chains losses, the draw with its carried shortfall,
 * hysteresis flags, required power and per-zone gains into new zone temperatures. Every update
 * ends in a mixing pass that keeps temperatures non-decreasing from zone 1 to zone 4. Members
 * ending in _ch repeat this for a second tank.
 */
using System;
using System.Linq;
using System.Xml.Serialization;
using static T5_BralaVio_LiMithra.T5_BralaVio_LiMithra_Data;
using T5_BralaVio_TorviTia;
using RT2012.Extensions;


namespace T5_BralaVio_LiMithra
{
    public class Ballon
    {
        #region Constantes

        /// <summary>
        /// Being 1, it makes litres and kilograms interchangeable in the energy terms V × rhow × cw
        /// × ΔT, so those terms come out in W.h.
        /// </summary>
        const double rhow = 1; // en kg/l
        /// <summary>
        /// Dividing an energy in W.h by cw × volume gives a temperature change in K; for example,
        /// 100 W.h into 50 l is 100 / 58.15 ≈ 1.72 K.
        /// </summary>
        const double cw = 1.163; // chaleur volumique de l'eau en W.h/(kg.K)

        #endregion

        #region Pompe à chaleur

        PAC m_PAC;

        #endregion

        #region Constructeur, Initialiseur

        /// <summary>
        /// Only creates the PAC instance; the zone arrays stay null until Initialise runs, so any
        /// calculation method called earlier throws on a null array.
        /// </summary>
        public Ballon()
        {
            m_PAC = new PAC();
        }

        ~Ballon()
        {
            m_PAC = null;
        }
        /// <summary>
        /// Reads V_tot, f_aux, theta_b_max, theta_b_ch_max, T_consigne_ballon_ch, the UA inputs and
        /// ECS_et_chauffage, so those properties must be set first; values changed later are not
        /// picked up until Initialise runs again. Running it again also replaces every array,
        /// dropping the zone temperatures held so far.
        /// </summary>
        public void Initialise()
        {
            // Fixed hysteresis band for the first tank's base heating: regul_base1 switches on
            // below 55 and keeps running up to 57 if it was on in the previous step. The bonus
            // target is the mixing cap theta_b_max.
            T_decl_base = 57;
            T_decl_base_bonus = theta_b_max;
            T_arret_base = 55;
            // The second tank's band is centred on the setpoint read at this moment: with
            // T_consigne_ballon_ch = 45, it switches on below 43 and holds up to 47.
            T_decl_base_ch = T_consigne_ballon_ch + 2;
            T_decl_base_ch_bonus = theta_b_ch_max;
            T_arret_base_ch = T_consigne_ballon_ch - 2;


            Vz = new double[5];
            Vz_ch = new double[5];

            h_zone = new double[5];
            h_max_zone = new double[5];
            h_min_zone = new double[5];

            Uz = new double[5];
            Uz_ch = new double[5];

            Apport = new double[5];
            Apport_neg = new double[5];
            Apport_ch = new double[5];
            Apport_appoint = new double[5];
            Apport_appoint_ch = new double[5];

            Pez = new double[5];

            T_ballon_i_it = new double[5];
            T_ballon_i = new double[5];
            T_ballon_i_ch = new double[5];
            T_bal_ch_i_it = new double[5];
            T_bal_ch_i = new double[5];
            T_ballon_i_bonus = new double[5];
            T_bal_ch_i_bonus = new double[5];
            Pez_ch = new double[5];

            // More passes are allowed when the smaller zone pair is small: f_aux = 0.25 gives
            // floor(2 / 0.25) = 8 passes, and f_aux = 0.5 gives 4. Values at or outside 0 and 1
            // fall back to 4, which avoids dividing by zero here.
            if ((f_aux > 0) & (f_aux < 1))
            {
                Nb_iter_ecs = Math.Floor(2 / Math.Min(f_aux, 1 - f_aux));
            }
            else
            {
                Nb_iter_ecs = 4;
            }
            // Vz_ch and Uz_ch are only filled for avec_chauffage, so the _ch methods, which divide
            // by Vz_ch, need this setting.
            if (ECS_et_chauffage == E_ECS_et_chauffage.avec_chauffage)
            {
                for (int i = 1; i < 5; i++)
                {
                    // Four equal zones: V_tot_ch = 300 gives 75 l each, and the per-pass draw cap
                    // for the second tank is then 75 l.
                    Vz_ch[i] = V_tot_ch / 4;
                }
                V_ballon_zone_min_PAC_ch = Math.Min(Vz_ch[1], Vz_ch[3]);
                Nb_iter_ch = 4;
            }

            // Zones 1–2 share (1 − f_aux) of V_tot and zones 3–4 share f_aux. V_tot = 200 with
            // f_aux = 0.25 gives 75, 75, 25 and 25 l, so V_ballon_zone_min_PAC = 25 l caps each
            // draw pass in Calcul_puis_ecs.
            for (int i = 1; i < 3; i++)
            {
                Vz[i] = (1 - f_aux) * V_tot / 2;
            }
            for (int i = 3; i < 5; i++)
            {
                Vz[i] = f_aux * V_tot / 2;
            }
            V_ballon_zone_min_PAC = Math.Min(Vz[1], Vz[3]);
            V_ballon_zone_min = V_ballon_zone_min_PAC;


            // These are the volumes whose mean temperature the calc_puiss_requise methods raise:
            // the whole tank for base heating and zones 3–4 only for the appoint heating, for
            // example 200 l and 50 l with the split above.
            V_reg_base1 = V_tot;
            V_reg_base_ch = V_tot_ch;
            V_reg_appoint = Vz[3] + Vz[4];
            V_reg_appoint_ch = Vz_ch[3] + Vz_ch[4];


            // Zone heights as fractions of the tank, then cumulative bounds. With 75/75/25/25 l,
            // h_zone is 0.375, 0.375, 0.125 and 0.125; h_max_zone is 0.375, 0.75, 0.875 and 1; and
            // h_min_zone is 0, 0.375, 0.75 and 0.875.
            for (int i = 1; i < 5; i++)
            {
                h_zone[i] = Vz[i] / V_tot;
            }

            h_max_zone[1] = h_zone[1];
            h_min_zone[1] = 0;
            for (int i = 2; i < 5; i++)
            {
                h_max_zone[i] = h_zone[i] + h_max_zone[i - 1];
                h_min_zone[i] = h_max_zone[i - 1];
            }
            // Finds the zone that contains height 0.1 + 0.3 = 0.4. The loop stops at the first
            // zone whose top reaches it (setting i = 5 ends the for), which is zone 2 in the split
            // above. The remainder inside that zone is 0.4 − 0.375 = 0.025.
            h_min_HX_base = 0.1;
            h_rel_HX_base = 0.3;
            z_HX_base = 1;
            z_max_HX_base = z_HX_base;
            h_rel_HX_base_rest = 0;

            for (int i = z_HX_base; i < 5; i++)
            {
                if (h_min_HX_base + h_rel_HX_base <= h_max_zone[i])
                {
                    z_max_HX_base = i;
                    i = 5;
                }
            }

            h_rel_HX_base_rest = h_min_HX_base + h_rel_HX_base - h_min_zone[z_max_HX_base];
        
            // UA SI ou UA justifié
            double UAconv_sto;
            // Tank loss coefficient in W/K: a certified value is taken as given, a justified value
            // is raised by 10 %, and otherwise a default comes from the volume, for example 0.16 ×
            // √200 ≈ 2.26 W/K.
            if (statut_donnee_UA == E_statut_donnee_UA.Valeur_certifiee_ballon)
            {
                UAconv_sto = UA_s;
            }
            else if (statut_donnee_UA == E_statut_donnee_UA.Valeur_justifiee_ballon)
            {
                UAconv_sto = 1.1 * UA_s;
            }
            else
            {
                UAconv_sto = 0.16 * Math.Pow(V_tot, 0.5);
            }
            // UA Chauffage si ballon chauffage
            if (ECS_et_chauffage == E_ECS_et_chauffage.avec_chauffage)
            {
                double UAconv_sto_ch;
                // Same three-way choice for the second tank, using V_tot_ch for the default.
                if (statut_donnee_UA_ch == E_statut_donnee_UA_chauffage.Valeur_certifiee_ballon)
                {
                    UAconv_sto_ch = UA_chauffage;
                }
                else if (statut_donnee_UA_ch == E_statut_donnee_UA_chauffage.Valeur_justifiee_ballon)
                {
                    UAconv_sto_ch = 1.1 * UA_chauffage;
                }
                else
                {
                    UAconv_sto_ch = 0.16 * Math.Pow(V_tot_ch, 0.5);
                }
                // Shares the loss coefficient out by zone volume, so the four Uz_ch values add
                // back up to UAconv_sto_ch.
                for (int i = 1; i < 5; i++)
                {
                    Uz_ch[i] = UAconv_sto_ch * Vz_ch[i] / V_tot_ch;
                }
            }

            // With 75/75/25/25 l and 2.26 W/K, this gives about 0.85, 0.85, 0.28 and 0.28 W/K.
            for (int i = 1; i < 5; i++)
            {
                Uz[i] = UAconv_sto * Vz[i] / V_tot;
            }

        }
        #endregion


        #region Méthodes locales
        /// <summary>
        /// Méthode pour calculer le mélange dû à la stratification
        /// </summary>
        /// <param name="Tz">Vecteur des températures</param>
        /// <returns>Vecteur des températures avec stratification</returns>
        private double[] Calcul_melange_zone(double[] Tz)
        {
            // Modifies Tz in place and returns the same array, so any caller holding Tz sees the
            // mixed values. The scan starts at zone 1 and runs until the four temperatures are
            // non-decreasing from zone 1 to zone 4.
            int i = 1;
            while (!(Tz[i] <= Tz[i + 1] && Tz[i + 1] <= Tz[i + 2] && Tz[i + 2] <= Tz[i + 3]))
            {
                // A warmer zone under a cooler one is merged with it into their volume-weighted
                // mean. The merge grows to a third and then a fourth zone while that mean still
                // exceeds the next zone up, and the scan then restarts at zone 1. With equal
                // volumes and 60, 50, 55, 58, zones 1–2 give 55, which does not exceed zone 3's
                // 55, so the result is 55, 55, 55, 58.
                if ((i + 1 <= 4) && Tz[i] > Tz[i + 1])
                {
                    double w, z;
                    w = 0;
                    z = 0;

                    for (int j = i; j <= i + 1; j++)
                    {
                        w = w + Vz[j] * Tz[j];
                        z = z + Vz[j];
                    }

                    if (((i + 2) <= 4) && (w / z) > Tz[i + 2])
                    {
                        w = 0;
                        z = 0;
                        for (int j = i; j <= i + 2; j++)
                        {
                            w = w + Vz[j] * Tz[j];
                            z = z + Vz[j];
                        }

                        if (((i + 3) <= 4) && (w / z > Tz[i + 3]))
                        {
                            w = 0;
                            z = 0;
                            for (int j = i; j <= i + 3; j++)
                            {
                                w = w + Vz[j] * Tz[j];
                                z = z + Vz[j];
                            }
                            Tz[i] = Tz[i + 1] = Tz[i + 2] = Tz[i + 3] = w / z;
                            i = 1;
                        }
                        else
                        {
                            Tz[i] = Tz[i + 1] = Tz[i + 2] = w / z;
                            i = 1;
                        }
                    }
                    else
                    {
                        Tz[i] = Tz[i + 1] = w / z;
                        i = 1;
                    }
                }
                else
                {
                    // Zones i and i + 1 are already in order, so the scan moves up one zone.
                    i = i + 1;
                }
            }
            // Caps every zone at theta_b_max after ordering; because the cap is the same for all
            // zones, the order is kept.
            Tz[1] = Math.Min(Tz[1], theta_b_max);
            Tz[2] = Math.Min(Tz[2], theta_b_max);
            Tz[3] = Math.Min(Tz[3], theta_b_max);
            Tz[4] = Math.Min(Tz[4], theta_b_max);
            return Tz;
        }

        /// <summary>
        /// Same merging and restart as Calcul_melange_zone, but weighted by Vz_ch; the final cap
        /// also uses theta_b_max.
        /// </summary>
        private double[] Calcul_melange_zone_ch(double[] Tz_sol)
        {
            int i = 1;
            while (!(Tz_sol[i] <= Tz_sol[i + 1] && Tz_sol[i + 1] <= Tz_sol[i + 2] && Tz_sol[i + 2] <= Tz_sol[i + 3]))
            {
                if ((i + 1 <= 4) && Tz_sol[i] > Tz_sol[i + 1])
                {
                    double w, z;
                    w = 0;
                    z = 0;

                    for (int j = i; j <= i + 1; j++)
                    {
                        w = w + Vz_ch[j] * Tz_sol[j];
                        z = z + Vz_ch[j];
                    }

                    if (((i + 2) <= 4) && w / z > Tz_sol[i + 2])
                    {
                        w = 0;
                        z = 0;
                        for (int j = i; j <= i + 2; j++)
                        {
                            w = w + Vz_ch[j] * Tz_sol[j];
                            z = z + Vz_ch[j];
                        }

                        if (((i + 3) <= 4) && (w / z > Tz_sol[i + 3]))
                        {
                            w = 0;
                            z = 0;
                            for (int j = i; j <= i + 3; j++)
                            {
                                w = w + Vz_ch[j] * Tz_sol[j];
                                z = z + Vz_ch[j];
                            }
                            Tz_sol[i] = Tz_sol[i + 1] = Tz_sol[i + 2] = Tz_sol[i + 3] = w / z;
                            i = 1;
                        }
                        else
                        {
                            Tz_sol[i] = Tz_sol[i + 1] = Tz_sol[i + 2] = w / z;
                            i = 1;
                        }
                    }
                    else
                    {
                        Tz_sol[i] = Tz_sol[i + 1] = w / z;
                        i = 1;
                    }
                }
                else
                {
                    i = i + 1;
                }
            }
            Tz_sol[1] = Math.Min(Tz_sol[1], theta_b_max);
            Tz_sol[2] = Math.Min(Tz_sol[2], theta_b_max);
            Tz_sol[3] = Math.Min(Tz_sol[3], theta_b_max);
            Tz_sol[4] = Math.Min(Tz_sol[4], theta_b_max);

            return Tz_sol;
        }

        /// <summary>
        /// Volume-weighted mean temperature of Vp litres taken from zone 4 downward, using the
        /// previous step's temperatures. With Vz[4] = Vz[3] = 40, T4 = 55, T3 = 45 and Vp = 60, the
        /// result is (55 × 40 + 45 × 20) / 60 ≈ 51.7. A draw larger than the tank gives the
        /// whole-tank mean.
        /// </summary>
        public void calcul_temperature_puisee(double Vp, double[] T_hmoins1)
        {
            if (Vz[4] > Vp)
            {
                T_puisee = T_hmoins1[4];
            }
            else if (Vp < Vz[4] + Vz[3])
            {
                T_puisee = (T_hmoins1[4] * Vz[4] + T_hmoins1[3] * (Vp - Vz[4])) / Vp;
            }
            else if (Vp < Vz[4] + Vz[3] + Vz[2])
            {
                T_puisee = (T_hmoins1[4] * Vz[4] + T_hmoins1[3] * Vz[3] + T_hmoins1[2] * (Vp - Vz[4] - Vz[3])) / Vp;
            }
            else if (Vp < Vz[4] + Vz[3] + Vz[2] + Vz[1])
            {
                T_puisee = (T_hmoins1[4] * Vz[4] + T_hmoins1[3] * Vz[3] + T_hmoins1[2] * Vz[2] + T_hmoins1[1] * (Vp - Vz[4] - Vz[3] - Vz[2])) / Vp;
            }
            else
            {
                T_puisee = (T_hmoins1[4] * Vz[4] + T_hmoins1[3] * Vz[3] + T_hmoins1[2] * Vz[2] + T_hmoins1[1] * Vz[1]) / (Vz[4] + Vz[3] + Vz[2] + Vz[1]);
            }
        }

        /// <summary>
        /// Same top-down weighting for the second tank, using Vz_ch and writing T_puisee_ch.
        /// </summary>
        public void calcul_temperature_puisee_ch(double Vp_ch, double[] T_hmoins1)
        {
            if (Vz_ch[4] > Vp_ch)
            {
                T_puisee_ch = T_hmoins1[4];
            }
            else if (Vp_ch < Vz_ch[4] + Vz_ch[3])
            {
                T_puisee_ch = (T_hmoins1[4] * Vz_ch[4] + T_hmoins1[3] * (Vp_ch - Vz_ch[4])) / Vp_ch;
            }
            else if (Vp_ch < Vz_ch[4] + Vz_ch[3] + Vz_ch[2])
            {
                T_puisee_ch = (T_hmoins1[4] * Vz_ch[4] + T_hmoins1[3] * Vz_ch[3] + T_hmoins1[2] * (Vp_ch - Vz_ch[4] - Vz_ch[3])) / Vp_ch;
            }
            else if (Vp_ch < Vz_ch[4] + Vz_ch[3] + Vz_ch[2] + Vz_ch[1])
            {
                T_puisee_ch = (T_hmoins1[4] * Vz_ch[4] + T_hmoins1[3] * Vz_ch[3] + T_hmoins1[2] * Vz_ch[2] + T_hmoins1[1] * (Vp_ch - Vz_ch[4] - Vz_ch[3] - Vz_ch[2])) / Vp_ch;
            }
            else
            {
                T_puisee_ch = (T_hmoins1[4] * Vz_ch[4] + T_hmoins1[3] * Vz_ch[3] + T_hmoins1[2] * Vz_ch[2] + T_hmoins1[1] * Vz_ch[1]) / (Vz_ch[4] + Vz_ch[3] + Vz_ch[2] + Vz_ch[1]);
            }
        }

        /// <summary>
        /// Meets an energy demand aQreq in W.h, plus the shortfall carried in from earlier, by
        /// drawing water from zone 4 in passes of at most V_ballon_zone_min_PAC litres. After each
        /// pass, water at theta_cw enters zone 1, each zone takes the same volume from the zone
        /// below, and the zones are remixed. Passes stop when the demand is met or after
        /// Nb_iter_ecs passes; what is left becomes Qw_sto_unit_report, and Vp totals the litres
        /// drawn.
        /// </summary>
        public void Calcul_puis_ecs(double aQreq, double[] T_hmoins1, double m_Qw_sto_unit_report)
        {
            #region Variables Locales
            // Variable de débit à soutirer au réseau
            double Vs = 0.0;
            double Qw_sto_unit_n = 0.0;
            double V_ch = 0.0;
            // Températures de l'itération précédente
            double[] T_prec = new double[5];
            #endregion

            // Vp accumulates the volume over the passes below, so it starts from zero on each
            // call.
            Vp = 0.0;

            for (int i = 1; i <= 4; i++)
            {
                // T_ballon_i_it ends up holding the post-draw temperatures exposed to the caller;
                // T_prec is the state each pass starts from.
                T_ballon_i_it[i] = T_hmoins1[i];
                T_prec[i] = T_hmoins1[i];
            }

            // en fonction de la méthode deux types de réservoirs avec un report + ou - important
            Qw_sto_unit_n = m_Qw_sto_unit_report;

            Vs = aQreq + Qw_sto_unit_n;

            int it_ecs = 1;

            do
            {
                // When the top is hot enough, the pass draws just the volume that covers the
                // remaining energy, capped per pass. With Vs = 2000 W.h, a top at 60 and theta_cw
                // = 10, that is 2000 / (1.163 × 50) ≈ 34.4 l. With a 25 l cap, 25 × 58.15 =
                // 1453.75 W.h is delivered and 546.25 W.h is left for the next pass.
                if (T_ballon_i_it[4] >= theta_depart_ecs)
                {
                    V_ch = Math.Min(Vs / (cw * (T_ballon_i_it[4] - theta_cw)), this.V_ballon_zone_min_PAC);
                    Qw_sto_unit_n = Vs - V_ch * rhow * cw * (T_ballon_i_it[4] - theta_cw);
                }
                else if (appoint_en_serie == 1) // apport en serie
                {
                    // With appoint_en_serie = 1 and a top at or above theta_cw, the energy per
                    // litre is counted at no less than 55. For example, a top at 45 with theta_cw
                    // = 10 still counts 1.163 × 45 ≈ 52.3 W.h per litre.
                    if (T_ballon_i_it[4] >= theta_cw)
                    {
                        if (T_ballon_i_it[4] >= 55)
                        {
                            V_ch = Math.Min(Vs / (cw * (T_ballon_i_it[4] - theta_cw)), this.V_ballon_zone_min_PAC);
                            Qw_sto_unit_n = Vs - V_ch * rhow * cw * (T_ballon_i_it[4] - theta_cw);
                        }
                        else
                        {
                            V_ch = Math.Min(Vs / (cw * (55 - theta_cw)), this.V_ballon_zone_min_PAC);
                            Qw_sto_unit_n = Vs - V_ch * rhow * cw * (55 - theta_cw);
                        }
                    }
                    else
                    {
                        // A top colder than theta_cw yields nothing, so the whole remainder is
                        // carried on.
                        V_ch = 0.0;
                        Qw_sto_unit_n = Vs;
                    }
                }
                else
                {
                    // A top below theta_depart_ecs without the series setting draws nothing in
                    // this pass, and all of Vs is carried on.
                    V_ch = 0.0;
                    Qw_sto_unit_n = Vs;
                }

                Vp += V_ch;

                Vs = Qw_sto_unit_n;

                // Shifts the zones by V_ch litres: zone 1 blends in inlet water, and zone i blends
                // in water from zone i − 1 of the previous pass. For example, Vz[1] = 75 at 40
                // with V_ch = 25 and theta_cw = 10 gives (40 × 50 + 10 × 25) / 75 = 30. The cap at
                // the smallest zone volume keeps Vz[i] − V_ch from going below zero.
                T_ballon_i_it[1] = (T_prec[1] * (Vz[1] - V_ch) + theta_cw * V_ch) / Vz[1];
                for (int i = 2; i <= 4; i++)
                {
                    T_ballon_i_it[i] = (T_prec[i] * (Vz[i] - V_ch) + T_prec[i - 1] * V_ch) / Vz[i];
                }

                // Mixing runs after every pass, so the next pass reads an ordered top temperature.
                T_ballon_i_it = Calcul_melange_zone(T_ballon_i_it);

                for (int i = 1; i <= 4; i++)
                {
                    T_prec[i] = T_ballon_i_it[i];
                }
                it_ecs++;
            }
            while (it_ecs < Nb_iter_ecs + 1 && Qw_sto_unit_n > 0.0);

            // This is the energy still unmet after the last pass. It is added to the demand when
            // given back as m_Qw_sto_unit_report in a later call.
            Qw_sto_unit_report = Qw_sto_unit_n;

            // Nbh_report counts calls that end with more than 0.1 W.h unmet; nothing here resets
            // it.
            if (Qw_sto_unit_report > 0.1)
            {
                Nbh_report = Nbh_report + 1;
            }

        }


        /// <summary>
        /// Same pass scheme for the second tank, with these differences: water returns at
        /// theta_retour_ch instead of theta_cw, and the top must reach theta_depart_ch. The series
        /// floor is the T_consigne_ballon_ch parameter, which hides the property of that name,
        /// rather than 55. Passes are capped by V_ballon_zone_min_PAC_ch and Nb_iter_ch.
        /// </summary>
        public void Calcul_puis_ch(double aQreq, double[] T_hmoins1, double m_Qw_sto_unit_report_ch, double theta_retour_ch, double T_consigne_ballon_ch)
        {
            #region Variables Locales
            // Variable de débit à soutirer au réseau
            double Vs_ch = 0.0;
            double Qw_sto_unit_n_ch = 0.0;
            double V_ch_ch = 0.0;
            // Températures de l'itération précédente
            double[] T_prec = new double[5];

            #endregion
            Vp_ch = 0.0;
            for (int i = 1; i <= 4; i++)
            {
                T_bal_ch_i_it[i] = T_hmoins1[i];
                T_prec[i] = T_hmoins1[i];
            }
            // en fonction de la méthode deux types de réservoirs avec un report + ou - important
            Qw_sto_unit_n_ch = m_Qw_sto_unit_report_ch;

            Vs_ch = aQreq + Qw_sto_unit_n_ch;

            int it_ecs = 1;
            do
            {

                if (T_bal_ch_i_it[4] >= theta_depart_ch)
                {
                    V_ch_ch = Math.Min(Vs_ch / (cw * (T_bal_ch_i_it[4] - theta_retour_ch)), this.V_ballon_zone_min_PAC_ch);
                    Qw_sto_unit_n_ch = Vs_ch - V_ch_ch * rhow * cw * (T_bal_ch_i_it[4] - theta_retour_ch);
                }
                else if (appoint_en_serie == 1)
                {
                    if (T_bal_ch_i_it[4] >= theta_retour_ch)
                    {
                        if (T_bal_ch_i_it[4] >= T_consigne_ballon_ch)
                        {
                            V_ch_ch = Math.Min(Vs_ch / (cw * (T_bal_ch_i_it[4] - theta_retour_ch)), this.V_ballon_zone_min_PAC_ch);
                            Qw_sto_unit_n_ch = Vs_ch - V_ch_ch * rhow * cw * (T_bal_ch_i_it[4] - theta_retour_ch);
                        }
                        else
                        {
                            V_ch_ch = Math.Min(Vs_ch / (cw * (T_consigne_ballon_ch - theta_retour_ch)), this.V_ballon_zone_min_PAC_ch);
                            Qw_sto_unit_n_ch = Vs_ch - V_ch_ch * rhow * cw * (T_consigne_ballon_ch - theta_retour_ch);
                        }
                    }
                    else
                    {
                        V_ch_ch = 0.0;
                        Qw_sto_unit_n_ch = Vs_ch;
                    }
                }
                else
                {
                    V_ch_ch = 0.0;
                    Qw_sto_unit_n_ch = Vs_ch;
                }


                Vp_ch = Vp_ch + V_ch_ch;


                Vs_ch = Qw_sto_unit_n_ch;
                // Return water at theta_retour_ch enters zone 1, and each higher zone takes
                // V_ch_ch litres from the zone below, as for the first tank.
                T_bal_ch_i_it[1] = (T_prec[1] * (Vz_ch[1] - V_ch_ch) + theta_retour_ch * V_ch_ch) / Vz_ch[1];
                for (int i = 2; i <= 4; i++)
                {

                    T_bal_ch_i_it[i] = (T_prec[i] * (Vz_ch[i] - V_ch_ch) + T_prec[i - 1] * V_ch_ch) / Vz_ch[i];

                }

                T_bal_ch_i_it = Calcul_melange_zone_ch(T_bal_ch_i_it);

                for (int i = 1; i <= 4; i++)
                {
                    T_prec[i] = T_bal_ch_i_it[i];
                }

                it_ecs++;
            }
            while (it_ecs < Nb_iter_ch + 1 && Qw_sto_unit_n_ch > 0.0);

            Qw_sto_unit_report_ch = Qw_sto_unit_n_ch;

            // Counted in Nbh_report_ch with the same 0.1 W.h threshold.
            if (Qw_sto_unit_report_ch > 0.1)
            {
                Nbh_report_ch = Nbh_report_ch + 1;
            }

        }


        /// <summary>
        /// Losses over the step, computed from the previous temperatures: Pertes_ballon sums Uz ×
        /// (T − Theta_amb) in W.h, and Pez holds each zone's resulting drop in K. For Uz = 0.28
        /// W/K, a 25 l zone at 55 and ambient at 20, that is 9.8 W.h and a drop of 9.8 / 29.075 ≈
        /// 0.34 K. A zone colder than ambient gives negative values, that is, a gain.
        /// </summary>
        public void Calcul_pertes(double Theta_amb, double[] T_hmoins1)
        {
            Pertes_ballon = 0;

            for (int i = 1; i <= 4; i++)
            {
                Pez[i] = Uz[i] * (T_hmoins1[i] - Theta_amb) / (cw * Vz[i]);
                Pertes_ballon = Pertes_ballon + Uz[i] * (T_hmoins1[i] - Theta_amb);
            }
        }

        /// <summary>
        /// Same loss split for the second tank, using Uz_ch and Vz_ch.
        /// </summary>
        public void Calcul_pertes_ch(double Theta_amb, double[] T_hmoins1)
        {
            Pertes_ballon_ch = 0;

            for (int i = 1; i <= 4; i++)
            {
                Pez_ch[i] = Uz_ch[i] * (T_hmoins1[i] - Theta_amb) / (cw * Vz_ch[i]);
                Pertes_ballon_ch = Pertes_ballon_ch + Uz_ch[i] * (T_hmoins1[i] - Theta_amb);
            }
        }

        /// <summary>
        /// Same computation as Calcul_pertes_ch, writing Pez_ch and Pertes_ballon_ch.
        /// </summary>
        public void Calcul_pertes_bal_ch(double Theta_amb, double[] T_hmoins1)
        {
            Pertes_ballon_ch = 0;

            for (int i = 1; i <= 4; i++)
            {
                Pez_ch[i] = Uz_ch[i] * (T_hmoins1[i] - Theta_amb) / (cw * Vz_ch[i]);
                Pertes_ballon_ch = Pertes_ballon_ch + Uz_ch[i] * (T_hmoins1[i] - Theta_amb);
            }
        }
        /// <summary>
        /// Sets marche_base1 from zone 2 of the previous temperatures; the flag starts at 0 and
        /// only the branches below turn it on.
        /// </summary>
        public void regul_base1(int marche_base1_h_moins1, double Vp, double Pertes_ballon, double[] T_ballon_i_moins1)
        {
            #region Variables Locales
            int z_base = 2;
            #endregion
            marche_base1 = 0;
            // An outdoor temperature Text below −15 keeps base heating off.
            if (this.Text < -15)
            {
                marche_base1 = 0;
            }
            else
            {
                // The trigger is raised by the step's losses, expressed as a whole-tank
                // temperature drop: 80 W.h in 200 l adds 80 / 232.6 ≈ 0.34 K to 57. Above this
                // raised trigger, the flag stays 0.
                if (T_ballon_i_moins1[z_base] < T_decl_base + Pertes_ballon / (cw * V_tot))
                {
                    // Any draw during this step turns heating on, whatever the temperature.
                    if (Vp > 0.0)
                    {
                        marche_base1 = 1;
                    }


                    else if (T_ballon_i_moins1[z_base] < T_arret_base)
                    {
                        // Below T_arret_base, heating runs. Between T_arret_base and T_decl_base,
                        // it keeps the previous step's state, which gives the hysteresis. From
                        // T_decl_base up to the raised trigger with no draw, it is off.
                        marche_base1 = 1;
                    }
                    else if (T_arret_base <= T_ballon_i_moins1[z_base] && T_ballon_i_moins1[z_base] < T_decl_base && marche_base1_h_moins1 == 1)
                    {
                        marche_base1 = 1;
                    }
                    else
                    {
                        marche_base1 = 0;
                    }
                }
            }
        }

        /// <summary>
        /// Same hysteresis for the second tank but without the draw rule: with a setpoint of 45,
        /// zone 2 below 43 turns it on, and 43 to 47 keeps the previous state.
        /// </summary>
        public void regul_base_ch(int marche_base_ch_h_moins1, double Vp_ch, double Pertes_ballon_ch, double[] T_ballon_i_moins1)
        {
            #region Variables Locales
            int z_base = 2;
            #endregion
            this.marche_base_ch = 0;
            if (Text < -15)
            {
                marche_base_ch = 0;
            }
            else
            {
                if (T_ballon_i_moins1[z_base] < T_decl_base_ch + Pertes_ballon_ch / (cw * V_tot_ch))
                {
                    if (T_ballon_i_moins1[z_base] < T_arret_base_ch)
                    {
                        marche_base_ch = 1;
                    }
                    else if (T_arret_base_ch <= T_ballon_i_moins1[z_base] && T_ballon_i_moins1[z_base] < T_decl_base_ch && marche_base_ch_h_moins1 == 1)
                    {
                        marche_base_ch = 1;
                    }
                    else
                    {
                        marche_base_ch = 0;
                    }
                }
            }
        }
        /// <summary>
        /// Sets marche_appoint from zone 3 of the previous temperatures. In Chauffage_nuit mode,
        /// the heater is allowed only when Heure_legal is above 23 or below 5; in any other mode,
        /// it is always allowed.
        /// </summary>
        public void regul_appoint_ballon(int marche_appoint_h_moins1, double Vp, double[] T_ballon_i_moins1)
        {
            #region Variables locales
            this.marche_appoint = 0;
            int z_appoint = 3;
            #endregion

            if (Type_gestion_appoint == E_Type_gestion_appoint.Chauffage_nuit)
            {
                if (Heure_legal > 23 || Heure_legal < 5)
                {
                    marche_appoint = 1;
                }
            }
            else
            {
                marche_appoint = 1;
            }

            // When allowed and zone 3 is below theta_c_ballon, the flag is on below theta_c_ballon
            // − delta_theta_c_ap, keeps the previous state inside the band, and is off otherwise.
            // When zone 3 is already at or above theta_c_ballon, the flag keeps its allowed value,
            // and calc_puiss_requise_appoint works from the zones 3–4 mean.
            if (marche_appoint == 1 && T_ballon_i_moins1[z_appoint] < theta_c_ballon)
            {
                if (T_ballon_i_moins1[z_appoint] < theta_c_ballon - delta_theta_c_ap)
                {
                    marche_appoint = 1;
                }
                else if (theta_c_ballon - delta_theta_c_ap <= T_ballon_i_moins1[z_appoint] && T_ballon_i_moins1[z_appoint] < theta_c_ballon && marche_appoint_h_moins1 == 1)
                {
                    marche_appoint = 1;
                }
                else
                {
                    marche_appoint = 0;
                }
            }
        }
        public void regul_appoint_ballon_ch(int marche_appoint_ch_h_moins1, double Vp_ch, double[] T_ballon_i_moins1)
        {
            #region Variables locales
            this.marche_appoint_ch = 0;
            int z_appoint = 3;
            #endregion

            if (Type_gestion_appoint == E_Type_gestion_appoint.Chauffage_nuit)
            {
                if (Heure_legal > 23 || Heure_legal < 5)
                {
                    // The gate sets marche_appoint_ch, and the hysteresis below uses the
                    // base-heater thresholds T_arret_base_ch and T_decl_base_ch.
                    marche_appoint_ch = 1;
                }
            }
            else
            {
                marche_appoint_ch = 1;

            }
            // The upper limit is the T_consigne_ballon_ch property: with a setpoint of 45, the
            // flag turns on below 43 and holds from 43 up to 45 when it was on before.
            if (marche_appoint_ch == 1 && T_ballon_i_moins1[z_appoint] < T_consigne_ballon_ch)
            {
                if (T_ballon_i_moins1[z_appoint] < T_arret_base_ch)
                {
                    marche_appoint_ch = 1;
                }
                else if (T_arret_base_ch <= T_ballon_i_moins1[z_appoint] && T_ballon_i_moins1[z_appoint] < T_decl_base_ch && marche_appoint_ch_h_moins1 == 1)
                {
                    marche_appoint_ch = 1;

                }
                else
                {
                    marche_appoint_ch = 0;
                }
            }

        }
        /// <summary>
        /// Energy needed to bring the whole tank's volume-weighted mean temperature up to
        /// T_decl_base, plus the step's losses, floored at 0 and computed only when marche_base1 is
        /// 1. For example, 200 l at a mean of 50 with 80 W.h of losses gives 1.163 × 200 × 7 + 80 =
        /// 1708.2 W.h.
        /// </summary>
        public void calc_puiss_requise_base1(int marche_base1, double Pertes_ballon, double[] T_ballon_i_moins1)
        {
            #region Variables locales
            double t_sum = 0.0;
            #endregion

            Puissance_base_requise = 0.0;

            if (marche_base1 == 1)
            {
                for (int i = 1; i <= 4; i++)
                {
                    t_sum = t_sum + Vz[i] / V_reg_base1 * T_ballon_i_moins1[i];
                }
                Puissance_base_requise = Math.Max(cw * V_reg_base1 * (T_decl_base - t_sum) + Pertes_ballon, 0.0);
            }
        }

        /// <summary>
        /// Headroom up to T_decl_base_bonus (theta_b_max), computed without losses and regardless
        /// of any on/off flag.
        /// </summary>
        public void calc_puiss_requise_base1_bonus(double[] T_ballon_i)
        {

            #region Variables locales
            double t_sum = 0.0;
            #endregion

            Puissance_base_requise_bonus = 0.0;

            for (int i = 1; i <= 4; i++)
            {
                t_sum = t_sum + Vz[i] / V_reg_base1 * T_ballon_i[i];
            }
            Puissance_base_requise_bonus = Math.Max(cw * V_reg_base1 * (T_decl_base_bonus - t_sum), 0.0);

        }

        /// <summary>
        /// Same as the first tank's base power, using Vz_ch, V_tot_ch and T_decl_base_ch.
        /// </summary>
        public void calc_puiss_requise_base_ch(int marche_base_ch, double Pertes_ballon_ch, double[] T_ballon_i_moins1)
        {
            #region Variables locales
            double t_sum = 0.0;
            #endregion

            Puissance_base_requise_ch = 0.0;

            if (marche_base_ch == 1)
            {
                for (int i = 1; i <= 4; i++)
                {
                    t_sum = t_sum + Vz_ch[i] / V_reg_base_ch * T_ballon_i_moins1[i];
                }
                Puissance_base_requise_ch = Math.Max(cw * V_reg_base_ch * (T_decl_base_ch - t_sum) + Pertes_ballon_ch, 0.0);
            }
        }

        /// <summary>
        /// Second-tank headroom up to theta_b_ch_max, without losses or a flag.
        /// </summary>
        public void calc_puiss_requise_base_ch_bonus(double[] T_ballon_i)
        {

            #region Variables locales
            double t_sum = 0.0;
            #endregion

            Puissance_base_requise_ch_bonus = 0.0;

            for (int i = 1; i <= 4; i++)
            {
                t_sum = t_sum + Vz_ch[i] / V_reg_base_ch * T_ballon_i[i];
            }
            Puissance_base_requise_ch_bonus = Math.Max(cw * V_reg_base_ch * (T_decl_base_ch_bonus - t_sum), 0.0);

        }

        /// <summary>
        /// Only zones 3 and 4 count, weighted over their combined volume. With 25 l each at 45 and
        /// 55 and theta_c_ballon = 60, the result is 1.163 × 50 × (60 − 50) = 581.5 W.h.
        /// </summary>
        public void calc_puiss_requise_appoint(int marche_appoint, double[] T_ballon_i_moins1)
        {
            #region Variables locales
            double t_sum = 0.0;
            #endregion

            Puissance_appoint_requise = 0.0;

            if (marche_appoint == 1)
            {
                for (int i = 3; i <= 4; i++)
                {
                    t_sum = t_sum + Vz[i] / V_reg_appoint * T_ballon_i_moins1[i];
                }
                Puissance_appoint_requise = Math.Max(cw * V_reg_appoint * (theta_c_ballon - t_sum), 0.0);
            }
        }

        /// <summary>
        /// Same calculation over the second tank's zones 3–4, with the T_consigne_ballon_ch
        /// property as the target.
        /// </summary>
        public void calc_puiss_requise_appoint_ch(int marche_appoint_ch, double[] T_ballon_i_moins1)
        {


            #region Variables locales
            double t_sum = 0.0;
            #endregion

            Puissance_appoint_requise_ch = 0.0;

            if (marche_appoint_ch == 1)
            {
                for (int i = 3; i <= 4; i++)
                {
                    t_sum = t_sum + Vz_ch[i] / V_reg_appoint_ch * T_ballon_i_moins1[i];
                }
                Puissance_appoint_requise_ch = Math.Max(cw * V_reg_appoint_ch * (T_consigne_ballon_ch - t_sum), 0.0);
            }
        }

        /// <summary>
        /// Converts an energy into the zone's temperature rise: 581.5 W.h into a 25 l zone gives
        /// 581.5 / 29.075 = 20 K. Zero or negative energy stores 0, so each call overwrites the
        /// zone's previous entry.
        /// </summary>
        public void Apport_puissance(int zone_ballon, double Puissance)
        {
            #region Variable locale
            double m = 0.0;
            #endregion

            if (Puissance > 0.0)
            {

                Apport[zone_ballon] = Puissance / (cw * Vz[zone_ballon]);

            }
            else
            {
                Apport[zone_ballon] = m;
            }
        }


        /// <summary>
        /// Keeps only negative energies, stored as a temperature change in Apport_neg; zero or
        /// positive energy stores 0.
        /// </summary>
        public void puissance_negative(int zone_ballon, double Puissance)
        {
            #region Variable locale
            double m = 0.0;
            #endregion
            Apport_neg[zone_ballon] = m;
            if (Puissance < 0.0)
            {

                Apport_neg[zone_ballon] = Puissance / (cw * Vz[zone_ballon]);

            }
            else
            {
                Apport_neg[zone_ballon] = m;
            }

        }
        /// <summary>
        /// Same conversion, writing Apport_ch and using Vz_ch.
        /// </summary>
        public void Apport_puissance_ch(int zone_ballon, double Puissance)
        {
            #region Variable locale
            double m = 0.0;
            #endregion

            if (Puissance > 0.0)
            {

                Apport_ch[zone_ballon] = Puissance / (cw * Vz_ch[zone_ballon]);

            }
            else
            {
                Apport_ch[zone_ballon] = m;

            }

        }

        /// <summary>
        /// The parameters hide the properties of the same names, so the caller chooses which
        /// post-draw temperatures, drops and rises to combine. The result is written into the
        /// T_ballon_i property array, which is then mixed and capped.
        /// </summary>
        public void Calcul_T_ballon_i(double[] T_ballon_i_it, double[] Pez, double[] Apport)
        {
            for (int k = 1; k <= 4; k++)
            {
                T_ballon_i[k] = T_ballon_i_it[k] - Pez[k] + Apport[k];
            }
            T_ballon_i = Calcul_melange_zone(T_ballon_i);
        }

        /// <summary>
        /// Adds the given rises to the given temperatures into T_ballon_i_bonus, then mixes; losses
        /// are not subtracted here.
        /// </summary>
        public void Calcul_temp_fin_bonus(double[] T_ballon_i, double[] Apport)
        {
            for (int k = 1; k <= 4; k++)
            {
                T_ballon_i_bonus[k] = T_ballon_i[k] + Apport[k];
            }
            T_ballon_i_bonus = Calcul_melange_zone(T_ballon_i_bonus);
        }



        /// <summary>
        /// Second-tank counterpart, writing T_bal_ch_i and mixing with Vz_ch weights.
        /// </summary>
        public void Calcul_T_bal_ch_i(double[] T_bal_ch_i_it, double[] Pez_ch, double[] Apport_ch)
        {
            for (int k = 1; k <= 4; k++)
            {
                T_bal_ch_i[k] = T_bal_ch_i_it[k] - Pez_ch[k] + Apport_ch[k];
            }
            T_bal_ch_i = Calcul_melange_zone_ch(T_bal_ch_i);
        }

        public void Calcul_temp_fin_ch_bonus(double[] T_bal_ch_i, double[] Apport_ch)
        {
            for (int k = 1; k <= 4; k++)
            {
                T_bal_ch_i_bonus[k] = T_bal_ch_i[k] + Apport_ch[k];
            }
            T_bal_ch_i_bonus = Calcul_melange_zone_ch(T_bal_ch_i_bonus);
        }

        /// <summary>
        /// Adds the appoint energy to zone 3 only: Apport_appoint[3] is rewritten here, while
        /// entries 1, 2 and 4 keep whatever they hold (0 after Initialise). The passed array is
        /// changed in place, so the caller's array ends up with the new, mixed temperatures.
        /// Nothing happens when Q_fou_sto_app is 0 or less.
        /// </summary>
        public void Calcul_temp_fin(double Q_fou_sto_app, double[] T_ballon_i)
        {
            zone_appoint = 3;

            if (Q_fou_sto_app > 0.0)
            {
                Apport_appoint[zone_appoint] = Q_fou_sto_app / (cw * Vz[zone_appoint]);
                for (int i = 1; i <= 4; i++)
                {
                    T_ballon_i[i] = T_ballon_i[i] + Apport_appoint[i];
                }
                T_ballon_i = Calcul_melange_zone(T_ballon_i);
            }
        }

        /// <summary>
        /// Same zone 3 addition for the second tank, but the results go to the T_bal_ch_i property,
        /// and the passed array is only read.
        /// </summary>
        public void Calcul_temp_fin_ch(double Q_fou_sto_app_ch, double[] T_ballon_i)
        {
            zone_appoint = 3;

            if (Q_fou_sto_app_ch > 0.0)
            {

                Apport_appoint_ch[zone_appoint] = Q_fou_sto_app_ch / (cw * Vz_ch[zone_appoint]);

                for (int i = 1; i <= 4; i++)
                {
                    // This starts from the T_ballon_i parameter.
                    T_bal_ch_i[i] = T_ballon_i[i] + Apport_appoint_ch[i];
                }
                T_bal_ch_i = Calcul_melange_zone_ch(T_bal_ch_i);
            }
        }




        #endregion


        #region Propriétés d'entrée

        [XmlIgnore]
        public double Rdim { get; set; }
        [XmlIgnore]
        public double V_tot { get; set; }
        [XmlIgnore]
        public double V_tot_ch { get; set; }
        /// <summary>
        /// Read by Initialise for the _ch thresholds and by regul_appoint_ballon_ch and
        /// calc_puiss_requise_appoint_ch; Calcul_puis_ch uses its own parameter of this name
        /// instead.
        /// </summary>
        [XmlIgnore]
        public double T_consigne_ballon_ch { get; set; }
        [XmlIgnore]
        public E_statut_donnee_UA statut_donnee_UA { get; set; }
        [XmlIgnore]
        public E_statut_donnee_UA_chauffage statut_donnee_UA_ch { get; set; }
        [XmlIgnore]
        public double UA_s { get; set; }
        [XmlIgnore]
        public double UA_chauffage { get; set; }
        /// <summary>
        /// Upper cap applied by both mixing routines, and the bonus target for the first tank.
        /// </summary>
        [XmlIgnore]
        public double theta_b_max { get; set; }
        [XmlIgnore]
        public double theta_b_ch_max { get; set; }
        [XmlIgnore]
        public double theta_depart_ecs { get; set; }
        [XmlIgnore]
        public double theta_depart_ch { get; set; }
        [XmlIgnore]
        public double UA_hx_ch { get; set; }
        [XmlIgnore]
        public E_Type_gestion_appoint Type_gestion_appoint { get; set; }
        [XmlIgnore]
        public double theta_c_ballon { get; set; }
        [XmlIgnore]
        public double delta_theta_c_ap { get; set; }
        /// <summary>
        /// Share of V_tot placed in zones 3–4 and the basis of Nb_iter_ecs; only Initialise reads
        /// it.
        /// </summary>
        [XmlIgnore]
        public double f_aux { get; set; }
        /// <summary>
        /// A value of 1 enables the series rule in Calcul_puis_ecs and Calcul_puis_ch; any other
        /// value disables it.
        /// </summary>
        [XmlIgnore]
        public int appoint_en_serie { get; set; }
        [XmlIgnore]
        public double S_capteur { get; set; }
        [XmlIgnore]
        public double n_0 { get; set; }
        [XmlIgnore]
        public double bu { get; set; }
        [XmlIgnore]
        public double b1 { get; set; }
        [XmlIgnore]
        public double b2 { get; set; }
        [XmlIgnore]
        public double Ue { get; set; }
        [XmlIgnore]
        public double Ui { get; set; }
        [XmlIgnore]
        public double deb_sol_nom { get; set; }
        [XmlIgnore]
        public double Pp_solaire_nom { get; set; }
        [XmlIgnore]
        public E_ECS_et_chauffage ECS_et_chauffage { get; set; }
        /// <summary>
        /// Compared against −15 by both base-heating regulators.
        /// </summary>
        [XmlIgnore]
        public double Text { get; set; }
        /// <summary>
        /// Temperature of the water entering zone 1 during each draw pass of Calcul_puis_ecs.
        /// </summary>
        [XmlIgnore]
        public double theta_cw { get; set; }
        /// <summary>
        /// Hour tested by the night gate in both appoint regulators.
        /// </summary>
        [XmlIgnore]
        public int Heure_legal { get; set; }
        [XmlIgnore]
        public double hauteur_soleil { get; set; }
        [XmlIgnore]
        public double azimut_soleil { get; set; }
        [XmlIgnore]
        public RT_Mois NumMois { get; set; }
        [XmlIgnore]
        public int NumJour { get; set; }
        [XmlIgnore]
        public int Pastemps { get; set; }

        #endregion

        #region Propriétés de sortie

        /// <summary>
        /// Shortfall in W.h left after Calcul_puis_ecs; the next property is the same for
        /// Calcul_puis_ch.
        /// </summary>
        public double Qw_sto_unit_report { get; private set; }
        public double Qw_sto_unit_report_ch { get; private set; }
        public double Pp_ECS_nom { get; private set; }
        public double deb_ECS_nom { get; private set; }
        public double Pertes_ballon { get; private set; }
        public double Pertes_ballon_ch { get; private set; }
        public double W_aux_boucle_solaire { get; private set; }
        public double W_aux_boucle_solaire1 { get; private set; }
        public double phi_boucle_solaire { get; private set; }
        public double phi_boucle_solaire1 { get; private set; }
        public double Qreq_sto_app { get; private set; }
        public double[] Apport { get; private set; }
        public double[] Apport_neg { get; private set; }
        public double[] Apport_ch { get; private set; }
        public double[] Apport_appoint { get; private set; }
        public double[] Apport_appoint_ch { get; private set; }
        public double[] T_ballon_i_it { get; private set; }
        public double[] T_bal_ch_i_it { get; private set; }
        public double[] T_ballon_i { get; private set; }
        public double[] T_ballon_i_ch { get; private set; }
        public double[] T_bal_ch_i { get; private set; }
        public double[] T_ballon_i_bonus { get; private set; }
        public double[] T_bal_ch_i_bonus { get; private set; }
        public double[] Pez { get; private set; }
        public double[] Pez_ch { get; private set; }
        public int zone_base { get; private set; }
        public int zone_appoint { get; private set; }
        public double teta_boucle { get; private set; }
        public double Qsol_int { get; private set; }
        public double teta_boucle1 { get; private set; }
        public double Qsol_int1 { get; private set; }
        public double teta_sortie_HX_PAC { get; private set; }
        public double P_fournie_PAC { get; private set; }
        public double COP_PAC { get; private set; }
        /// <summary>
        /// Litres drawn during the last Calcul_puis_ecs call, summed over its passes.
        /// </summary>
        public double Vp { get; private set; }
        public double Vp_ch { get; private set; }
        public int marche_base1 { get; private set; }
        public int marche_base_ch { get; private set; }
        public int marche_appoint { get; private set; }
        public int marche_appoint_ch { get; private set; }
        public double Puissance_base_requise { get; private set; }
        public double Puissance_base_requise_bonus { get; private set; }
        public double Puissance_appoint_requise { get; private set; }
        public double Puissance_base_requise_ch { get; private set; }
        public double Puissance_base_requise_ch_bonus { get; private set; }
        public double Puissance_appoint_requise_ch { get; private set; }
        public double T_decl_base { get; private set; }
        public double T_decl_base_bonus { get; private set; }
        public double T_arret_base { get; private set; }
        public double T_decl_base_ch { get; private set; }
        public double T_decl_base_ch_bonus { get; private set; }
        public double T_arret_base_ch { get; private set; }
        public double T_bal_ch_moy_HX { get; private set; }
        /// <summary>
        /// Maximum number of draw passes, set by Initialise and compared with the pass counter.
        /// </summary>
        public double Nb_iter_ecs { get; private set; }
        public double Nb_iter_ch { get; private set; }
        /// <summary>
        /// Settable from outside; the draw methods only add 1 to these counts.
        /// </summary>
        public double Nbh_report { get; set; }
        public double Nbh_report_ch { get; set; }
        public double P_recup_boucle { get; private set; }
        public double Qsto_dispo_ch { get; private set; }
        public double T_puisee { get; private set; }
        public double T_puisee_ch { get; private set; }

        #endregion


        // Paramètres Locaux
        #region Variables Locales

        double[] Vz;
        /// <summary>
        /// Second-tank zone volumes, each V_tot_ch / 4, left at zero unless ECS_et_chauffage is
        /// avec_chauffage.
        /// </summary>
        double[] Vz_ch;
        /// <summary>
        /// Per-zone loss coefficients in W/K, proportional to zone volume and summing to the tank's
        /// coefficient.
        /// </summary>
        double[] Uz;
        double[] Uz_ch;
        /// <summary>
        /// Relative zone heights and their cumulative bounds, computed in Initialise.
        /// </summary>
        double[] h_zone;
        double[] h_max_zone;
        double[] h_min_zone;
        double h_min_HX_base;
        double h_rel_HX_base;
        int z_HX_base;
        int z_max_HX_base;
        double h_rel_HX_base_rest;
        /// <summary>
        /// Volumes that the required-power methods heat to their targets.
        /// </summary>
        double V_reg_base1;
        double V_reg_base_ch;
        double V_reg_appoint;
        double V_reg_appoint_ch;
        /// <summary>
        /// Per-pass draw caps used by Calcul_puis_ecs and Calcul_puis_ch.
        /// </summary>
        double V_ballon_zone_min_PAC;
        double V_ballon_zone_min_PAC_ch;
        double V_ballon_zone_min;
        #endregion
    }
}
