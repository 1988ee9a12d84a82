/*
 * Models a hot-water storage tank as four stacked zones, with zone 1 at the bottom and zone 4 at
 * the top, and moves their temperatures through one time step in stages. First a draw-off pushes
 * water upward and lets cold water into zone 1. Then standing losses go to the ambient, a base
 * heating demand is computed and its heat is added to zone 1, and a backup demand is computed and
 * its heat is added to zone z_appoint. Each stage writes its zone temperatures to output
 * properties, and the next stage takes them back as arguments, so the stages must be called in
 * that order after Initialise, which allocates the zone arrays they all read. Calcul_melange_zone
 * runs after every stage that changes temperatures; it merges any zone hotter than the one above
 * it and caps all zones at Theta_Max.
 */
using System;
using System.ComponentModel.Composition;
using System.Linq;
using System.Xml.Serialization;

using RT2012.Extensions.Enums;

namespace T5_Elvilio_TELDATIA_Prod_sto
{
    /// <summary>
    /// Instances hold both the configuration and the running state between calls. Vz, Uz and Pez
    /// persist across time steps, Qw_sto_unit_report carries unserved draw energy from one
    /// Calcul_puis_ecs call to the next, and two counters accumulate over calls.
    /// </summary>
    class Ballon
    {
        // constantes
        const double rhow = 1;         // kg/l
        /// <summary>
        /// Energy in Wh for V litres heated by ΔT °C is V * rhow * cw * ΔT; for example, raising 50
        /// l by 10 °C takes 50 * 1 * 1.163 * 10 = 581.5 Wh.
        /// </summary>
        const double cw = 1.163;       // Wh/kg/°C;
        /// <summary>
        /// Setpoint that both demand methods heat every zone toward, and the threshold the top zone
        /// is compared with at the end of Calcul_temp_fin.
        /// </summary>
        const double theta_c_ballon = 55;      // °C; // Incrémentation du nombre d'heure passé en température inférieure à 55 °C

        #region Variables de STATIQUE

        /// <summary>
        /// Inputs are set by the caller before Initialise; XmlSerializer leaves every property
        /// marked XmlIgnore out of its output.
        /// </summary>
        [XmlIgnore]
        public int nb_sto_b { get; set; }
        /// <summary>
        /// Total tank volume in litres; Initialise divides it among the zones and also divides by
        /// it to share out the loss coefficient, so a value of zero yields NaN loss coefficients.
        /// </summary>
        [XmlIgnore]
        public double V_tot { get; set; }
        /// <summary>
        /// Chooses how Initialise derives the overall loss coefficient: UA_S as given, UA_S raised
        /// by 10 %, or, for any other value, a formula of V_tot alone.
        /// </summary>
        [XmlIgnore]
        public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut { get; set; }
        [XmlIgnore]
        public double UA_S { get; set; }
        /// <summary>
        /// Upper cap that Calcul_melange_zone applies to every zone temperature after mixing.
        /// </summary>
        [XmlIgnore]
        public double Theta_Max { get; set; }
        [XmlIgnore]
        public double hech_base { get; set; }
        /// <summary>
        /// When set to Chauffage_De_Nuit, the base demand is forced to zero outside the night hours
        /// tested on Heure_legal.
        /// </summary>
        [XmlIgnore]
        public RT_Gestion_Thermostat_Ballon type_gest_th_base { get; set; }
        /// <summary>
        /// At default status Initialise overwrites Delta_Theta_base with 2 °C, replacing whatever
        /// value was set.
        /// </summary>
        [XmlIgnore]
        public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Base { get; set; }
        /// <summary>
        /// Width of the thermostat deadband: heating is called below 55 °C minus this value, and
        /// inside the band only while the sensor temperature is rising.
        /// </summary>
        [XmlIgnore]
        public double Delta_Theta_base { get; set; }
        /// <summary>
        /// Zone holding the base thermostat sensor; 1, 2 and 3 select that zone, and any other
        /// value, including 0, reads zone 4.
        /// </summary>
        [XmlIgnore]
        public int z_reg_base { get; set; }
        /// <summary>
        /// At default status Initialise forces f_aux to 0.5.
        /// </summary>
        [XmlIgnore]
        public RT_Valeur_Saisie_Defaut Statut_faux { get; set; }
        /// <summary>
        /// Fraction of V_tot placed in the upper two zones. A value of 0 or 1 leaves two zones at
        /// zero volume, and the later divisions by those volumes give infinite or NaN temperatures.
        /// </summary>
        [XmlIgnore]
        public double f_aux { get; set; }
        [XmlIgnore]
        public RT_Gestion_Thermostat_Ballon type_gest_th_appoint { get; set; }
        /// <summary>
        /// At default status Initialise sets Delta_Theta_appoint to 2 °C, as it does for the base
        /// value.
        /// </summary>
        [XmlIgnore]
        public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Appoint { get; set; }
        [XmlIgnore]
        public double Delta_Theta_appoint { get; set; }
        /// <summary>
        /// Zone that receives backup heat in Calcul_temp_fin and the lowest zone counted in the
        /// backup demand; 1, 2 and 3 select that zone, and any other value means zone 4.
        /// </summary>
        [XmlIgnore]
        public int z_appoint { get; set; }
        /// <summary>
        /// Zone of the backup thermostat sensor, with the same mapping: 1, 2 or 3 as given,
        /// otherwise zone 4.
        /// </summary>
        [XmlIgnore]
        public int z_reg_appoint { get; set; }
        [XmlIgnore]
        public double Text { get; set; }
        /// <summary>
        /// Temperature of the cold water entering zone 1 during a draw; each litre drawn from the
        /// top delivers cw times the top-zone temperature minus this value.
        /// </summary>
        [XmlIgnore]
        public double theta_cw { get; set; }
        /// <summary>
        /// Hour used by night-only heating: values 0 to 4 pass the test, as does any value above
        /// 23.
        /// </summary>
        [XmlIgnore]
        public int Heure_legal { get; set; }
        [XmlIgnore]
        public RT2012.Extensions.RT_Mois NumMois { get; set; }
        [XmlIgnore]
        public int NumJour { get; set; }
        [XmlIgnore]
        public int Pastemps { get; set; }
        #endregion

        // Variables Output

        public double Nbh_report_e { get; private set; }
        /// <summary>
        /// Zone temperatures after the draw-off; they correspond to the T*_Nbiter parameters of
        /// Calcul_pertes.
        /// </summary>
        public double T1_Nbiter_ecs { get; private set; }
        public double T2_Nbiter_ecs { get; private set; }
        public double T3_Nbiter_ecs { get; private set; }
        public double T4_Nbiter_ecs { get; private set; }
        /// <summary>
        /// Zone temperatures after losses and mixing; they correspond to the T*_pertes parameters
        /// of Calcul_demande_base and Calcul_temp_apres_base.
        /// </summary>
        public double T1_pertes { get; private set; }
        public double T2_pertes { get; private set; }
        public double T3_pertes { get; private set; }
        public double T4_pertes { get; private set; }
        /// <summary>
        /// Sum of the four zone losses Pez, each computed from that zone's previous-step
        /// temperature.
        /// </summary>
        public double Pertes_ballon { get; private set; }
        /// <summary>
        /// Mean of zone 1 after the draw and zone 1 before it.
        /// </summary>
        public double T_moy_ech_charge { get; private set; }
        /// <summary>
        /// Energy requested from the base system; it is zero when night-only heating is outside its
        /// hours or when the thermostat does not call.
        /// </summary>
        public double Qreq_sto_base { get; private set; }
        /// <summary>
        /// Zone temperatures after base heat; they correspond to the T*_apres_base parameters of
        /// Calcul_demande_appoint and Calcul_temp_fin.
        /// </summary>
        public double T1_apres_base { get; private set; }
        public double T2_apres_base { get; private set; }
        public double T3_apres_base { get; private set; }
        public double T4_apres_base { get; private set; }
        /// <summary>
        /// Energy requested from the backup system, counting only zones from z_appoint upward.
        /// </summary>
        public double Qreq_sto_app { get; private set; }
        /// <summary>
        /// Final zone temperatures of the step, after backup heat and mixing.
        /// </summary>
        public double T1 { get; private set; }
        public double T2 { get; private set; }
        public double T3 { get; private set; }
        public double T4 { get; private set; }
        /// <summary>
        /// Counts consecutive Calcul_temp_fin calls with T4 below 55 °C and resets to zero on any
        /// call that reaches it, so it holds the current run length, not a total.
        /// </summary>
        public double nbh_temp_sto_insuff { get; private set; }

        // Variables de dimensionnement
        public double Vp, Qw_sto_unit_report;

        // Variables a 5 Elements
        private double[] Vz, Uz, Pez, Pez_hmoins1;

        /// <summary>
        /// Must run after the input properties are set and before any other method, because it
        /// allocates the arrays every stage indexes. It resets both counters but leaves
        /// Qw_sto_unit_report as it is.
        /// </summary>
        public void Initialise()
        {
            // Variables de fin d'exécution
            Nbh_report_e = 0;
            nbh_temp_sto_insuff = 0;

            // Variables a 5 Elements
            Vz = new double[5];
            Uz = new double[5];
            Pez = new double[5];
            Pez_hmoins1 = new double[5];

            // initialisation des variable à 0°C et à 0 litres pour un meilleur affichage
            Vz[1] = Vz[2] = Vz[3] = Vz[4] = 0;
            Uz[1] = Uz[2] = Uz[3] = Uz[4] = 0;
            Pez[1] = Pez[2] = Pez[3] = Pez[4] = 0;
            Pez_hmoins1[1] = Pez_hmoins1[2] = Pez_hmoins1[3] = Pez_hmoins1[4] = 0;

            // Calcul du volume des 4 zone
            if (Statut_faux == RT_Valeur_Saisie_Defaut.Valeur_Par_Defaut)
            {
                f_aux = 0.5;
            }
            // Example: V_tot 200 l with f_aux 0.5 gives 50 l per zone; with f_aux 0.3, zones 3 and
            // 4 get 30 l each and zones 1 and 2 get 70 l each.
            Vz[3] = Vz[4] = 0.5 * V_tot * f_aux;
            Vz[1] = Vz[2] = 0.5 * V_tot * (1 - f_aux);

            // Calcul du ua de chaque zone
            double ua_s = 0;
            // The loss coefficient is chosen before the zones are split, so only its total depends
            // on the status.
            if (Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee_Ballon)
            {
                ua_s = UA_S;
            }
            else if (Valeur_Certifiee_Justifiee_Defaut == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee_Ballon)
            {
                // Formule justifiée par thèse
                ua_s = 1.1 * UA_S;
            }
            else
            {
                double qpertes; // 3_30_881 de la RT2012 (W/K)
                // Used for any status other than certified or justified, whatever UA_S holds.
                qpertes = 0.189 * Math.Pow(V_tot, 0.55);
                ua_s = qpertes * 1000 / 1080;
            }

            // Shares ua_s in proportion to volume, so the four Uz add up to ua_s; with a certified
            // UA_S of 2 W/K and four 50 l zones, each Uz is 0.5 W/K.
            for (int i = 1; i < 5; i++)
            {
                Uz[i] = ua_s * Vz[i] / V_tot;
            }

            // si pas de valeur certifiées le delta theta sera de 2 °C
            if (Statut_Delta_Theta_Base == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut) Delta_Theta_base = 2;
            if (Statut_Delta_Theta_Appoint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut) Delta_Theta_appoint = 2;
        }

        public Ballon()
        {
        }

        // utilisation de Tz et Vz pour l'écrêtage des températures et le mélange de plusieurs zones
        private double[] Calcul_melange_zone(double[] Tz)
        {
            // Sorts the stack into a stable order in place and returns the same array. Whenever a
            // zone is hotter than the one above, the two are replaced by their volume-weighted
            // mean, and the group widens while that mean still exceeds the next zone up. Example
            // with four 50 l zones at 60, 40, 45 and 50 °C: zones 1 and 2 average 50, which
            // exceeds 45, so zones 1 to 3 become 48.33; that does not exceed 50, so the loop
            // stops.
            int i = 1;

            // Stops once zones 1 to 4 are non-decreasing upward. When i has moved past 1, an
            // earlier comparison in this && chain is always false, so index 5 is never read.
            while (!((Tz[i] <= Tz[i + 1]) && (Tz[i + 1] <= Tz[i + 2]) && (Tz[i + 2] <= Tz[i + 3])))
            {

                if ((i + 1 <= 4) && (Tz[i] > Tz[i + 1]))
                {
                    double sum1, sum2;
                    sum1 = 0;
                    sum2 = 0;
                    for (int ii = i; ii <= i + 1; ii++)
                    {
                        sum1 = sum1 + Vz[ii] * Tz[ii];
                        sum2 = sum2 + Vz[ii];
                    }
                    // A wider group is tried only while it stays within zone 4. Each mean is
                    // recomputed from the unmodified Tz values, so the wider averages still use
                    // the original temperatures of zones i and i+1.
                    if (i + 2 <= 4)
                    {
                        // The strict > means a mean equal to the next zone stops the widening: 50
                        // and 40 averaging 45 against a zone at 45 merges only the pair.
                        if (sum1 / sum2 > Tz[i + 2])
                        {
                            sum1 = 0;
                            sum2 = 0;
                            for (int ii = i; ii <= i + 2; ii++)
                            {
                                sum1 = sum1 + Vz[ii] * Tz[ii];
                                sum2 = sum2 + Vz[ii];
                            }
                            if (i + 3 <= 4)
                            {
                                if (sum1 / sum2 > Tz[i + 3])
                                {
                                    sum1 = 0;
                                    sum2 = 0;
                                    for (int ii = i; ii <= i + 3; ii++)
                                    {
                                        sum1 = sum1 + Vz[ii] * Tz[ii];
                                        sum2 = sum2 + Vz[ii];
                                    }
                                    Tz[i] = Tz[i + 1] = Tz[i + 2] = Tz[i + 3] = sum1 / sum2;
                                    // Restarting at zone 1 is needed because a merge can create a
                                    // new inversion below the group: equal zones at 45, 50 and 30
                                    // become 45, 40 and 40 after zones 2 and 3 merge.
                                    i = 1;
                                }
                                else
                                {
                                    Tz[i] = Tz[i + 1] = Tz[i + 2] = sum1 / sum2;
                                    i = 1;
                                }
                            }
                            else
                            {
                                Tz[i] = Tz[i + 1] = Tz[i + 2] = sum1 / sum2;
                                i = 1;
                            }
                        }
                        else
                        {
                            Tz[i] = Tz[i + 1] = sum1 / sum2;
                            i = 1;
                        }
                    }
                    else
                    {
                        Tz[i] = Tz[i + 1] = sum1 / sum2;
                        i = 1;
                    }
                }
                else
                {
                    i += 1;
                }
            }

            // The cap comes after mixing, so heat above Theta_Max is discarded rather than spread
            // to other zones.
            Tz[1] = Math.Min(Tz[1], Theta_Max);
            Tz[2] = Math.Min(Tz[2], Theta_Max);
            Tz[3] = Math.Min(Tz[3], Theta_Max);
            Tz[4] = Math.Min(Tz[4], Theta_Max);
            return Tz;
        }

        /// <summary>
        /// Serves a draw-off of aQreq Wh, plus any remainder carried in Qw_sto_unit_report,
        /// starting from the previous-step temperatures. Water is taken only while the top zone is
        /// at least aTheta_aval, in up to four passes, each limited to the smallest zone volume.
        /// Each pass pushes every zone's water up by the drawn volume and lets cold water into zone
        /// 1. Whatever cannot be served stays in Qw_sto_unit_report for the next call.
        /// </summary>
        public void Calcul_puis_ecs(double aQreq,
                                    double aTheta_aval,
                                    double T1_hmoins1,
                                    double T2_hmoins1,
                                    double T3_hmoins1,
                                    double T4_hmoins1)
        {
            double T4_aval, T3_aval, T2_aval, T1_aval,
                   T4_saval, T3_saval, T2_saval, T1_saval,
                   Vp_ideal,
                   Qw_ecs,
                   Qw_special,
                   nn, ii_max;

            // la fonction calcul de pertes n'est pas identique
            // à celle des sous programme Q_sto_perte_clim, Q_1pahse_sto_perte_clim

            T1_Nbiter_ecs = 0;
            T2_Nbiter_ecs = 0;
            T3_Nbiter_ecs = 0;
            T4_Nbiter_ecs = 0;
            Vp = 0;
            T_moy_ech_charge = 0;

            double T_moy_ech_charge_TempQ = 0;

            // The previous remainder is added before anything is drawn, so unmet demand piles up
            // until hot water is available.
            Qw_ecs = aQreq + Qw_sto_unit_report;   //  (Wh/ok)   soutirage + Stockage
            T4_aval = T4_hmoins1;   //  Température du ballon
            T3_aval = T3_hmoins1;
            T2_aval = T2_hmoins1;
            T1_aval = T1_hmoins1;

            // When the top zone is below aTheta_aval, nothing is drawn and the whole demand
            // becomes the remainder.
            if (T4_aval >= aTheta_aval)
            {    // °C  La zone contient de l'eau chaude
                // Volume needed to deliver Qw_ecs when water cools from T4 to theta_cw, capped at
                // the smallest zone so the shift below never weights a zone by a negative volume.
                // Example: 1163 Wh with T4 at 55 °C and theta_cw at 15 °C needs 25 l; 4652 Wh
                // would need 100 l, is capped at 50 l for 50 l zones, and leaves 2326 Wh.
                Vp_ideal = Math.Min(Qw_ecs / (cw * (T4_aval - theta_cw)), Math.Min(Math.Min(Math.Min(Vz[1], Vz[2]), Vz[3]), Vz[4]));
                // s'il existe une perte de charge on ne va utiliser que le volume exploitable
                // volume exploitable bmn = Vz(1) + Vz(2) + Vz(3) + Vz(4) - Vz(4) / 4

                Qw_sto_unit_report = Qw_ecs - Vp_ideal * rhow * cw * (T4_aval - theta_cw);
                Qw_special = Vp_ideal * rhow * cw * (T4_aval - theta_cw);
            }
            else
            {
                // la zone ne contient pas d'eau chaude, on la passe donc
                Vp_ideal = 0;
                Qw_sto_unit_report = Qw_ecs;
                Qw_special = 0;
            }

            // Nouvelles T_aval ( moyenne)
            Vp = Vp_ideal;
            // Plug flow upward: each zone keeps Vz - Vp of its own water and takes Vp from the
            // zone below, and zone 1 takes cold water. The top-down order lets each line read the
            // old lower temperature. With 50 l zones at 55 °C and 25 l drawn, zone 1 becomes (55 *
            // 25 + 15 * 25) / 50 = 35 °C.
            T4_aval = (T4_aval * (Vz[4] - Vp_ideal) + T3_aval * Vp_ideal) / Vz[4];
            T3_aval = (T3_aval * (Vz[3] - Vp_ideal) + T2_aval * Vp_ideal) / Vz[3];
            T2_aval = (T2_aval * (Vz[2] - Vp_ideal) + T1_aval * Vp_ideal) / Vz[2];
            T1_aval = (T1_aval * (Vz[1] - Vp_ideal) + theta_cw * Vp_ideal) / Vz[1];
            // variable ecretage 's'

            var Tz = new double[] { double.NaN, T1_aval, T2_aval, T3_aval, T4_aval };
            Tz = Calcul_melange_zone(Tz);
            T1_aval = Tz[1];
            T2_aval = Tz[2];
            T3_aval = Tz[3];
            T4_aval = Tz[4];


            // Nouvelles T_saval (sortie des zone en cas d 'insuffisance)
            T_moy_ech_charge_TempQ = Qw_special;
            T4_saval = T4_aval;
            T3_saval = T3_aval;
            T2_saval = T2_aval;
            T1_saval = T1_aval;
            // nn starts at 2 and rises by one per pass, and the loop continues only while nn is
            // below ii_max + 1, so at most three passes follow the first draw.
            ii_max = 4;
            nn = 2;
            // The body runs at least once, even when the first draw covered everything. Then
            // Qw_ecs is zero, Vp_ideal is zero whenever T4_saval is above theta_cw, and the zones
            // only pass through mixing again.
            do
            {

                Qw_ecs = Qw_sto_unit_report;
                // Unlike the first draw, a top zone below aTheta_aval here leaves
                // Qw_sto_unit_report unchanged, so the loop runs on until the pass limit.
                if (T4_saval >= aTheta_aval)
                {   // la zone contient de l'eau chaude

                    Vp_ideal = Math.Min(Qw_ecs / (cw * (T4_saval - theta_cw)), Math.Min(Math.Min(Math.Min(Vz[1], Vz[2]), Vz[3]), Vz[4]));
                    //  s'il existe une perte de charge on ne va utiliser que le volume exploitable
                    //  volume exploitable bmn = Vz(1) + Vz(2) + Vz(3) + Vz(4) - Vz(4) / 4
                    Qw_sto_unit_report = Qw_ecs - Vp_ideal * rhow * cw * (T4_saval - theta_cw);
                    Qw_special = Vp_ideal * rhow * cw * (T4_saval - theta_cw);
                }
                else
                {    // la zone ne contient pas d'eau chaude on la passe donc					
                    Vp_ideal = 0;
                    Qw_special = 0;
                }

                // Nouvelles T_aval ( moyenne)
                Vp += Vp_ideal;
                T4_saval = (T4_saval * (Vz[4] - Vp_ideal) + T3_saval * Vp_ideal) / Vz[4];
                T3_saval = (T3_saval * (Vz[3] - Vp_ideal) + T2_saval * Vp_ideal) / Vz[3];
                T2_saval = (T2_saval * (Vz[2] - Vp_ideal) + T1_saval * Vp_ideal) / Vz[2];
                T1_saval = (T1_saval * (Vz[1] - Vp_ideal) + theta_cw * Vp_ideal) / Vz[1];

                // Nouvelles T_saval (sortie des zone)
                var Tz_saval = new double[] { double.NaN, T1_saval, T2_saval, T3_saval, T4_saval };
                Tz_saval = Calcul_melange_zone(Tz_saval);
                T1_saval = Tz_saval[1];
                T2_saval = Tz_saval[2];
                T3_saval = Tz_saval[3];
                T4_saval = Tz_saval[4];

                T_moy_ech_charge_TempQ = T_moy_ech_charge_TempQ + Qw_special;
                nn = nn + 1;
            } while ((nn < (ii_max + 1)) && (Qw_sto_unit_report > 0));

            // The results of the last pass are what the later stages receive.
            T1_Nbiter_ecs = T1_saval;
            T2_Nbiter_ecs = T2_saval;
            T3_Nbiter_ecs = T3_saval;
            T4_Nbiter_ecs = T4_saval;


            // Indicateur « écs »
            if (Qw_sto_unit_report > 0.001)
            {
                // Counts calls that end with more than 0.001 Wh unserved; Initialise resets this
                // count.
                Nbh_report_e += 1;
            }

            //Valeur Temp moyenne du ballon pour calcul du COP des ECS Collectifs en cas d'insuffisance de ballon
            T_moy_ech_charge = (T1_Nbiter_ecs + T1_hmoins1) / 2;     // Température moyenne entre le soutirage de soutirage de l'ECS	
        }


        /// <summary>
        /// Computes each zone's loss from its previous-step temperature but subtracts it from the
        /// post-draw temperature, then mixes. With Uz 0.5 W/K, a zone at 55 °C and an ambient of 20
        /// °C, Pez is 17.5, and a 50 l zone drops 17.5 / 58.15 ≈ 0.30 °C. A zone below Theta_amb
        /// gets a negative Pez and warms.
        /// </summary>
        public void Calcul_pertes(double Theta_amb,
                                  double T1_Nbiter, double T2_Nbiter, double T3_Nbiter, double T4_Nbiter,
                                  double T1_hmoins1, double T2_hmoins1, double T3_hmoins1, double T4_hmoins1)
        {
            // Variables de pertes
            T1_pertes = 0;
            T2_pertes = 0;
            T3_pertes = 0;
            T4_pertes = 0;
            Pertes_ballon = 0;     // (Wh)

            // Calcul des pertes du ballon
            // ---------------------------
            Pez_hmoins1[1] = Pez[1]; Pez_hmoins1[2] = Pez[2]; Pez_hmoins1[3] = Pez[3]; Pez_hmoins1[4] = Pez[4];
            Pez[1] = Uz[1] * (T1_hmoins1 - Theta_amb);     // (W)         
            Pez[2] = Uz[2] * (T2_hmoins1 - Theta_amb);
            Pez[3] = Uz[3] * (T3_hmoins1 - Theta_amb);
            Pez[4] = Uz[4] * (T4_hmoins1 - Theta_amb);
            Pertes_ballon = Pez[1] + Pez[2] + Pez[3] + Pez[4];  // (Wh)


            // Température projetée du ballon par rapport à la température de consigne à chaque pas de temps
            // On soustrait la température d'écoulement
            T1_pertes = T1_Nbiter - Pez[1] / (cw * Vz[1]);
            T2_pertes = T2_Nbiter - Pez[2] / (cw * Vz[2]);
            T3_pertes = T3_Nbiter - Pez[3] / (cw * Vz[3]);
            T4_pertes = T4_Nbiter - Pez[4] / (cw * Vz[4]);

            // Nouvelles T_fproj
            var Tz = new double[] { double.NaN, T1_pertes, T2_pertes, T3_pertes, T4_pertes };
            Tz = Calcul_melange_zone(Tz);
            T1_pertes = Tz[1];
            T2_pertes = Tz[2];
            T3_pertes = Tz[3];
            T4_pertes = Tz[4];
        }

        /// <summary>
        /// Works out the base demand as the energy to bring every zone up to 55 °C, requested only
        /// when the sensor zone calls for heat. The parameters named T1_pertes to T4_pertes, and
        /// the local T1 to T4, hide the properties of the same names, so only the values passed in
        /// are read.
        /// </summary>
        public void Calcul_demande_base(double T1_pertes,
                                        double T2_pertes,
                                        double T3_pertes,
                                        double T4_pertes,
                                        double T1_hmoins1,
                                        double T2_hmoins1,
                                        double T3_hmoins1,
                                        double T4_hmoins1,
                                        double T1_hmoins2,
                                        double T2_hmoins2,
                                        double T3_hmoins2,
                                        double T4_hmoins2)
        {
            int Operation_Base = 0;
            double Qreq_eq1, Qreq_eq2, Qreq_eq3, Qreq_eq4, Bool;

            Qreq_sto_base = 0;

            // Vérification des conditions de fonctionnement de chauffage parallèle (si présent)
            if (type_gest_th_base == RT_Gestion_Thermostat_Ballon.Chauffage_De_Nuit)
            {
                // Night-only heating runs when Heure_legal is above 23 or below 5, so hours 0 to 4
                // heat and hour 5 does not.
                if (Heure_legal > 23 || Heure_legal < 5)
                {
                    Operation_Base = 1;
                }
                else
                {
                    Operation_Base = 0;
                }
            }
            else
            {
                Operation_Base = 1;
            }

            if (Operation_Base == 0)
            {
                Qreq_sto_base = 0;
            }
            else
            {
                // Example: a 50 l zone at 45 °C needs 1.163 * 50 * 10 = 581.5 Wh. A zone at 58 °C
                // gives a negative value that is clipped to zero, so hotter zones never offset
                // colder ones.
                Qreq_eq1 = Math.Max(cw * Vz[1] * (theta_c_ballon - T1_pertes), 0);
                Qreq_eq2 = Math.Max(cw * Vz[2] * (theta_c_ballon - T2_pertes), 0);
                Qreq_eq3 = Math.Max(cw * Vz[3] * (theta_c_ballon - T3_pertes), 0);
                Qreq_eq4 = Math.Max(cw * Vz[4] * (theta_c_ballon - T4_pertes), 0);

                double T1 = T1_pertes, T2 = T2_pertes, T3 = T3_pertes, T4 = T4_pertes;

                // Réalisation du Stockage
                if (z_reg_base == 1)
                {
                    // Heat is called if the sensor zone is below 55 - Delta_Theta_base after
                    // losses, or if it was inside the deadband last step and rising from the step
                    // before. With a 2 °C band, 52.5 °C calls; 54 °C last step after 53 °C the
                    // step before keeps calling; 54 °C after 56 °C does not.
                    if (T1 < theta_c_ballon - Delta_Theta_base || ((theta_c_ballon - Delta_Theta_base <= T1_hmoins1) && (T1_hmoins1 < theta_c_ballon) && (T1_hmoins2 < T1_hmoins1)))
                    {
                        Bool = 1;
                    }
                    else
                    {
                        Bool = 0;
                    }
                }
                else if (z_reg_base == 2)
                {
                    if (T2 < theta_c_ballon - Delta_Theta_base || ((theta_c_ballon - Delta_Theta_base <= T2_hmoins1) && (T2_hmoins1 < theta_c_ballon) && (T2_hmoins2 < T2_hmoins1)))
                    {
                        Bool = 1;
                    }
                    else
                    {
                        Bool = 0;
                    }
                }
                else if (z_reg_base == 3)
                {
                    if (T3 < theta_c_ballon - Delta_Theta_base || ((theta_c_ballon - Delta_Theta_base <= T3_hmoins1) && (T3_hmoins1 < theta_c_ballon) && (T3_hmoins2 < T3_hmoins1)))
                    {
                        Bool = 1;
                    }
                    else
                    {
                        Bool = 0;
                    }
                }
                else
                {
                    if (T4 < theta_c_ballon - Delta_Theta_base || ((theta_c_ballon - Delta_Theta_base <= T4_hmoins1) && (T4_hmoins1 < theta_c_ballon) && (T4_hmoins2 < T4_hmoins1)))
                    {
                        Bool = 1;
                    }
                    else
                    {
                        Bool = 0;
                    }
                }

                if (Bool == 1)
                {
                    // kWh supplémetaire pour atteindre consigne = besoin de l'EF
                    Qreq_sto_base = Qreq_eq1 + Qreq_eq2 + Qreq_eq3 + Qreq_eq4;
                }
                else
                {
                    Qreq_sto_base = 0;
                }
            }
        }

        /// <summary>
        /// Adds the base heat to zone 1 only and lets mixing carry it upward. With 581.5 Wh into a
        /// 50 l zone at 45 °C, zone 1 reaches 55 °C; if an equal zone 2 is at 50 °C, the two merge
        /// at 52.5 °C, and the group widens if that exceeds zone 3.
        /// </summary>
        public void Calcul_temp_apres_base(double Q_fou_sto_base,
                                           double T1_pertes,
                                           double T2_pertes,
                                           double T3_pertes,
                                           double T4_pertes)
        {

            // température après le système de base
            T1_apres_base = 0;
            T2_apres_base = 0;
            T3_apres_base = 0;
            T4_apres_base = 0;

            // Zero or negative supplied energy skips the mixing pass and leaves the post-loss
            // values as they are.
            if (Q_fou_sto_base > 0)
            {
                // stockage dans la zone 1

                T4_apres_base = T4_pertes;
                T3_apres_base = T3_pertes;
                T2_apres_base = T2_pertes;
                T1_apres_base = T1_pertes + Q_fou_sto_base / (cw * Vz[1]);

                // Nouvelles T_fproj
                var Tz = new double[] { double.NaN, T1_apres_base, T2_apres_base, T3_apres_base, T4_apres_base };
                Tz = Calcul_melange_zone(Tz);
                T1_apres_base = Tz[1];
                T2_apres_base = Tz[2];
                T3_apres_base = Tz[3];
                T4_apres_base = Tz[4];
            }
            else
            {
                // pas de stockage
                // ici les températures sont les mêmes qu'à la fin des pertes
                T1_apres_base = T1_pertes;
                T2_apres_base = T2_pertes;
                T3_apres_base = T3_pertes;
                T4_apres_base = T4_pertes;
            }
        }

        /// <summary>
        /// Uses the same hour gating and thermostat test as the base demand, but with
        /// type_gest_th_appoint and sensor zone z_reg_appoint, on the post-base temperatures. Only
        /// zones from z_appoint upward are counted; heat added there in Calcul_temp_fin moves only
        /// upward through mixing when the zones are already in order.
        /// </summary>
        public void Calcul_demande_appoint(double T1_apres_base,
                                           double T2_apres_base,
                                           double T3_apres_base,
                                           double T4_apres_base,
                                           double T1_hmoins1,
                                           double T2_hmoins1,
                                           double T3_hmoins1,
                                           double T4_hmoins1,
                                           double T1_hmoins2,
                                           double T2_hmoins2,
                                           double T3_hmoins2,
                                           double T4_hmoins2)
        {
            int Operation_Appoint = 0;
            double Qreq_eq1, Qreq_eq2, Qreq_eq3, Qreq_eq4;

            Qreq_sto_app = 0;

            // Vérification des conditions de fonctionnement
            if (type_gest_th_appoint == RT_Gestion_Thermostat_Ballon.Chauffage_De_Nuit)
            {
                if (Heure_legal > 23 || Heure_legal < 5)
                {
                    Operation_Appoint = 1;
                }
                else
                {
                    Operation_Appoint = 0;
                }
            }
            else
            {
                Operation_Appoint = 1;
            }
            if (Operation_Appoint == 0)
            {
                Qreq_sto_app = 0;
            }
            else
            {
                // Calcul des besoins de chauffe
                Qreq_eq1 = Math.Max(cw * Vz[1] * (theta_c_ballon - T1_apres_base), 0);
                Qreq_eq2 = Math.Max(cw * Vz[2] * (theta_c_ballon - T2_apres_base), 0);
                Qreq_eq3 = Math.Max(cw * Vz[3] * (theta_c_ballon - T3_apres_base), 0);
                Qreq_eq4 = Math.Max(cw * Vz[4] * (theta_c_ballon - T4_apres_base), 0);

                // Réalisation du Stockage
                if (z_reg_appoint == 1)
                {
                    // The sensor test has the same form as in Calcul_demande_base. Within each
                    // branch, z_appoint 1 to 3 selects the starting zone, and any other value
                    // counts zone 4 alone.
                    if (T1_apres_base < theta_c_ballon - Delta_Theta_base || ((theta_c_ballon - Delta_Theta_base <= T1_hmoins1) && (T1_hmoins1 < theta_c_ballon) && (T1_hmoins2 < T1_hmoins1)))
                    {
                        // On applique le Stockage
                        if (z_appoint == 1)
                        {
                            Qreq_sto_app = Qreq_eq1 + Qreq_eq2 + Qreq_eq3 + Qreq_eq4;
                        }
                        else if (z_appoint == 2)
                        {
                            Qreq_sto_app = Qreq_eq2 + Qreq_eq3 + Qreq_eq4;
                        }
                        else if (z_appoint == 3)
                        {
                            Qreq_sto_app = Qreq_eq3 + Qreq_eq4;
                        }
                        else
                        {
                            Qreq_sto_app = Qreq_eq4;
                        }
                        // kWh supplémetaire pour atteindre consigne = besoin de l'EF (l'ajout d'électricité peut être fait maintenant à un endroit étagé de la cuve)
                    }
                    else
                    {
                        // On arrête le stockage
                        Qreq_sto_app = 0;
                    }
                }
                else if (z_reg_appoint == 2)
                {
                    if (T2_apres_base < theta_c_ballon - Delta_Theta_base || ((theta_c_ballon - Delta_Theta_base <= T2_hmoins1) && (T2_hmoins1 < theta_c_ballon) && (T2_hmoins2 < T2_hmoins1)))
                    {
                        // On applique le Stockage
                        if (z_appoint == 1)
                        {
                            Qreq_sto_app = Qreq_eq1 + Qreq_eq2 + Qreq_eq3 + Qreq_eq4;
                        }
                        else if (z_appoint == 2)
                        {
                            Qreq_sto_app = Qreq_eq2 + Qreq_eq3 + Qreq_eq4;
                        }
                        else if (z_appoint == 3)
                        {
                            Qreq_sto_app = Qreq_eq3 + Qreq_eq4;
                        }
                        else
                        {
                            Qreq_sto_app = Qreq_eq4;
                        }
                        // kWh supplémetaire pour atteindre consigne = besoin de l'EF (l'ajout d'électricité peut être fait maintenant à un endroit étagé de la cuve)
                    }
                    else
                    {
                        // On arrête le stockage
                        Qreq_sto_app = 0;
                    }
                }
                else if (z_reg_appoint == 3)
                {
                    if (T3_apres_base < theta_c_ballon - Delta_Theta_base || ((theta_c_ballon - Delta_Theta_base <= T3_hmoins1) && (T3_hmoins1 < theta_c_ballon) && (T3_hmoins2 < T3_hmoins1)))
                    {
                        // On applique le Stockage
                        if (z_appoint == 1)
                        {
                            Qreq_sto_app = Qreq_eq1 + Qreq_eq2 + Qreq_eq3 + Qreq_eq4;
                        }
                        else if (z_appoint == 2)
                        {
                            Qreq_sto_app = Qreq_eq2 + Qreq_eq3 + Qreq_eq4;
                        }
                        else if (z_appoint == 3)
                        {
                            Qreq_sto_app = Qreq_eq3 + Qreq_eq4;
                        }
                        else
                        {
                            Qreq_sto_app = Qreq_eq4;
                        }
                        // kWh supplémetaire pour atteindre consigne = besoin de l'EF (l'ajout d'électricité peut être fait maintenant à un endroit étagé de la cuve)
                    }
                    else
                    {
                        // On arrête le stockage
                        Qreq_sto_app = 0;
                    }
                }
                else
                {
                    // Any z_reg_appoint other than 1, 2 or 3 reads zone 4.
                    if (T4_apres_base < theta_c_ballon - Delta_Theta_base || ((theta_c_ballon - Delta_Theta_base <= T4_hmoins1) && (T4_hmoins1 < theta_c_ballon) && (T4_hmoins2 < T4_hmoins1)))
                    {
                        // On applique le Stockage
                        if (z_appoint == 1)
                        {
                            Qreq_sto_app = Qreq_eq1 + Qreq_eq2 + Qreq_eq3 + Qreq_eq4;
                        }
                        else if (z_appoint == 2)
                        {
                            Qreq_sto_app = Qreq_eq2 + Qreq_eq3 + Qreq_eq4;
                        }
                        else if (z_appoint == 3)
                        {
                            Qreq_sto_app = Qreq_eq3 + Qreq_eq4;
                        }
                        else
                        {
                            Qreq_sto_app = Qreq_eq4;
                        }
                        // kWh supplémetaire pour atteindre consigne = besoin de l'EF (l'ajout d'électricité peut être fait maintenant à un endroit étagé de la cuve)
                    }
                    else
                    {
                        // On arrête le stockage
                        Qreq_sto_app = 0;
                    }
                }
            }
        }

        /// <summary>
        /// Adds the backup heat to zone z_appoint, where any value outside 1 to 3 means zone 4,
        /// then mixes and updates the insufficiency counter from the resulting top zone.
        /// </summary>
        public void Calcul_temp_fin(double Q_fou_sto_app,
                                    double T1_apres_base,
                                    double T2_apres_base,
                                    double T3_apres_base,
                                    double T4_apres_base)
        {
            // température après le système d'appoint (fin)
            T1 = 0;
            T2 = 0;
            T3 = 0;
            T4 = 0;

            if (Q_fou_sto_app > 0)
            {
                // stockage dans la zone (z_appoint)
                if (z_appoint == 1)
                {
                    T4 = T4_apres_base;
                    T3 = T3_apres_base;
                    T2 = T2_apres_base;
                    // Example: 581.5 Wh into a 50 l zone raises it by 581.5 / (1.163 * 50) = 10
                    // °C, before mixing and the Theta_Max cap.
                    T1 = T1_apres_base + Q_fou_sto_app / (cw * Vz[1]);
                }
                else if (z_appoint == 2)
                {
                    T4 = T4_apres_base;
                    T3 = T3_apres_base;
                    T2 = (T2_apres_base + Q_fou_sto_app / (cw * Vz[2]));
                    T1 = T1_apres_base;
                }
                else if (z_appoint == 3)
                {
                    T4 = T4_apres_base;
                    T3 = (T3_apres_base + Q_fou_sto_app / (cw * Vz[3]));
                    T2 = T2_apres_base;
                    T1 = T1_apres_base;
                }
                else
                {
                    T4 = T4_apres_base + Q_fou_sto_app / (cw * Vz[4]);
                    T3 = T3_apres_base;
                    T2 = T2_apres_base;
                    T1 = T1_apres_base;
                }

                // Nouvelles T (fin)
                var Tz = new double[] { double.NaN, T1, T2, T3, T4 };
                Tz = Calcul_melange_zone(Tz);
                T1 = Tz[1];
                T2 = Tz[2];
                T3 = Tz[3];
                T4 = Tz[4];
            }
            else
            {
                // pas de stockage
                // ici les températures sont les mêmes qu'après le système de base
                T4 = T4_apres_base;
                T3 = T3_apres_base;
                T2 = T2_apres_base;
                T1 = T1_apres_base;
            }

            // Indicateur « écs »
            if (T4 < theta_c_ballon)
            {
                // This runs even when no backup heat was supplied, so every call either advances
                // the counter or clears it.
                nbh_temp_sto_insuff += 1;
            }
            else
            {
                nbh_temp_sto_insuff = 0;
            }
        }

    }
}
