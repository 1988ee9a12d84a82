/*
 * Models a domestic hot-water storage tank as four stacked zones, indexed 1 to 4 in five-element
 * arrays whose slot 0 is never used, with an optional second solar tank of four equal zones whose
 * top zone feeds the bottom of the main tank. Initialise must run first, because it allocates
 * every per-zone array and derives zone volumes, height bounds and loss coefficients from the
 * input properties. For each step, callers pass the previous zone temperatures to methods that
 * compute the draw-off, the standing losses, the on/off regulation of the heat sources and the
 * power each one needs, and that turn powers into per-zone temperature increments. Each
 * temperature update ends in a mixing pass that removes inversions and caps zones at theta_b_max,
 * and results are left in the output properties.
 */
using System;

using RT2012.Extensions;

using static T5_BralaVio_Selbevo.T5_BralaVio_Selbevo_Data;

namespace T5_BralaVio_Selbevo
{
    public class Ballon
    {
        #region Attributs
        /// <summary>
        /// Multiplies volume in the draw-off energy balance; at 1.0 it leaves the product
        /// unchanged.
        /// </summary>
        private const double rhow = 1.0;
        /// <summary>
        /// Heat-capacity factor: every power-to-temperature conversion divides by cw times a zone
        /// volume, and every draw turns a volume and a temperature lift back into energy with it.
        /// </summary>
        private const double cw = 1.163;
        

        /// <summary>
        /// Volume des zones
        /// </summary>
        private double[] Vz;
        /// <summary>
        /// Solar-tank zone volumes, filled only when Solaire_direct is solaire_direct_possible and
        /// otherwise left at zero.
        /// </summary>
        private double[] Vz_sol;

        /// <summary>
        /// Valeur de déperdition des zones
        /// </summary>
        private double[] Uz;
        /// <summary>
        /// Solar-tank loss coefficients, computed only in that same solar case, each proportional
        /// to its zone's share of V_tot_sol.
        /// </summary>
        private double[] Uz_sol;

        /// <summary>
        /// Pourcentages des zones et hauteurs max des zones
        /// </summary>
        private double[] h_zone;
        /// <summary>
        /// Cumulative upper bound of each zone as a fraction of V_tot, so zone 4 ends at 1.0 when
        /// the four volumes add up to V_tot.
        /// </summary>
        private double[] h_max_zone;
        /// <summary>
        /// Lower bound of each zone, equal to the upper bound of the zone below; zone 1 starts at
        /// 0.
        /// </summary>
        private double[] h_min_zone;

        /// <summary>
        /// Exchanger position: h_min_HX_base plus h_rel_HX_base gives the relative height of the
        /// exchanger top, z_max_HX_base is the zone holding that height, and h_rel_HX_base_rest is
        /// how far the height reaches into that zone.
        /// </summary>
        private double h_min_HX_base;
        private double h_rel_HX_base;
        private int z_HX_base;
        private int z_max_HX_base;
        private double h_rel_HX_base_rest;
        
        /// <summary>
        /// Volumes the regulations average over: V_reg_base1 is the whole tank, while V_reg_base3
        /// and V_reg_appoint cover zones 3 and 4.
        /// </summary>
        private double V_reg_base1;
        private double V_reg_base3;
        private double V_reg_appoint;
        private double V_regul;

        /// <summary>
        /// Smallest of zones 1 and 3, and since zone 2 equals zone 1 and zone 4 equals zone 3, the
        /// smallest zone overall; it caps the volume drawn in one sub-step of Calcul_puis_ecs so
        /// that no zone gives up more water than it holds.
        /// </summary>
        private double V_ballon_zone_min_PAC;
        private double V_ballon_zone_min;

        PAC m_PAC;


        #endregion

        #region Constructeur
        public Ballon()
        {
            // The heat-pump object exists from construction, but its type and tables are only set
            // up in Initialise.
            this.m_PAC = new PAC();
        }
        
        /// <summary>
        /// Destructeur
        /// </summary>
        ~Ballon()
        {
            this.m_PAC = null;
        }
        #endregion

        #region Reference

        /// <summary>
        /// Inputs the caller sets before Initialise and before each step; XmlIgnore keeps them,
        /// like every property in this region, out of XML serialization.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Rdim { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double V_tot { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double V_tot_sol { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public E_statut_donnee_UA statut_donnee_UA { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public E_statut_donnee_UA_solaire statut_donnee_UA_solaire { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double UA_s { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double UA_solaire { get; set; }        
        /// <summary>
        /// Upper limit applied to every zone at the end of each mixing pass.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_b_max { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double theta_depart_ecs { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double theta_depart_ch { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double UA_hx_ch { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double theta_c_ballon { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double delta_theta_c_ap { get; set; }
        /// <summary>
        /// Share of V_tot given to zones 3 and 4 together; Initialise also derives the number of
        /// draw sub-steps from it.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double f_aux { get; set; }
        /// <summary>
        /// When equal to 1, Calcul_puis_ecs still draws from a top zone below theta_depart_ecs, as
        /// long as that zone is at least theta_cw.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int appoint_en_serie { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double S_capteur { get; set; }        
        [System.Xml.Serialization.XmlIgnore]
        public double n_0 { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double bu { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double b1 { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double b2 { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double Ue { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double Ui { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public EType_PAC Type_PAC { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public ESolaire_direct Solaire_direct { get; set; }
        /// <summary>
        /// Below -5, both regul_base1 and regul_base3 keep their source off.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double Text { get; set; }
        /// <summary>
        /// Cold-water temperature: the inflow mixed into zone 1 (or into the solar tank's zone 1)
        /// during draw-off, and the reference for the energy a drawn volume delivers.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double theta_cw { get; set; }
        /// <summary>
        /// At hours 7 to 10 inclusive, regul_base1 does not switch on.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int Heure_legal { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double hauteur_soleil { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public double azimut_soleil { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public RT_Mois NumMois { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public int NumJour { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public int Pastemps { get; set; }

        #endregion

        #region Valeurs de sortie

        /// <summary>
        /// Draw-off energy still unmet at the end of Calcul_puis_ecs, which can be passed back as
        /// its m_Qw_sto_unit_report argument.
        /// </summary>
        public double Qw_sto_unit_report { get; private set; }
        public double Pp_ECS_nom { get; private set; }
        public double deb_ECS_nom { get; private set; }
        public double Pertes_ballon { get; private set; }
        public double Pertes_ballon_sol { get; private set; }
        public double W_aux_boucle_solaire { get; private set; }
        public double W_aux_boucle_solaire1 { get; private set; }
        public double phi_boucle_solaire { get; private set; }
        public double phi_boucle_solaire1 { get; private set; }
        public double Qreq_sto_app { get; private set; }
        /// <summary>
        /// Per-zone temperature increments, each a power divided by cw times the zone volume;
        /// Apport_appoint is written by Calcul_temp_fin, the others by the Apport_* and
        /// puissance_negative methods.
        /// </summary>
        public double[] Apport { get; private set; }
        public double[] Apport_neg { get; private set; }
        public double[] Apport_sol { get; private set; }
        public double[] Apport_appoint { get; private set; }
        /// <summary>
        /// Zone temperatures after draw-off, before losses and heat input are applied.
        /// </summary>
        public double[] T_ballon_i_it { get; private set; } // Itératif
        public double[] T_bal_sol_i_it { get; private set; } // Itératif
        public double[] T_ballon_i { get; private set; }
        public double[] T_ballon_i_ch { get; private set; }
        public double[] T_bal_sol_i { get; private set; }
        /// <summary>
        /// Per-zone temperature drops caused by standing losses over the step.
        /// </summary>
        public double[] Pez { get; private set; }
        public double[] Pez_sol { get; private set; }
        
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
        /// Total volume drawn across all sub-steps of the last Calcul_puis_ecs call.
        /// </summary>
        public double Vp { get; private set; }
        /// <summary>
        /// Regulation outputs: 1 when the source runs this step, 0 otherwise.
        /// </summary>
        public int marche_base1 { get; private set; }
        public int marche_base3 { get; private set; }
        public int marche_appoint { get; private set; }
        /// <summary>
        /// Both calc_puiss_requise_base1 and calc_puiss_requise_base3 write Puissance_base_requise,
        /// so the value left is from whichever ran last.
        /// </summary>
        public double Puissance_base_requise { get; private set; }
        public double Puissance_appoint_requise { get; private set; }
        /// <summary>
        /// Start and stop thresholds of the base regulation, fixed at 57 and 55 by Initialise.
        /// </summary>
        public double T_decl_base { get; private set; }
        public double T_arret_base { get; private set; }
        public double T_bal_sol_moy_HX { get; private set; }
        /// <summary>
        /// Upper bound on draw sub-steps per call of Calcul_puis_ecs, set in Initialise.
        /// </summary>
        public double Nb_iter_ecs { get; private set; } 
        public int marche_solaire_direct { get; private set; } 
        public double P_recup_boucle { get; private set; }
        public double Qsto_dispo_ch { get; private set; } 
        
        /// <summary>
        /// Mean temperature of the drawn volume, set by calcul_temperature_puisee.
        /// </summary>
        public double T_puisee { get; private set; }

        #endregion

        #region Methodes

        /// <summary>
        /// Must run after Type_PAC, f_aux, V_tot, V_tot_sol, Solaire_direct, UA_s, UA_solaire and
        /// their status properties are set, since every derived size comes from them; calling it
        /// again reallocates every zone array and discards the stored temperatures.
        /// </summary>
        public void Initialise()
        {
            this.m_PAC.Type_PAC = Type_PAC;
            this.m_PAC.initialisation_matrice_PAC();

            // The base regulation starts below 55 and, once running, keeps running up to 57.
            this.T_decl_base = 57.0;
            this.T_arret_base = 55.0;

            // Five slots per array so that zones can be indexed 1 to 4; slot 0 stays unused.
            this.Vz = new double[5];
            this.Vz_sol = new double[5];
            this.h_zone = new double[5];
            this.h_max_zone = new double[5];
            this.h_min_zone = new double[5];
            this.Uz = new double[5];
            this.Uz_sol = new double[5];
            this.Apport = new double[5];
            this.Apport_neg = new double[5];
            this.Apport_sol = new double[5];
            this.Apport_appoint = new double[5];
            this.Pez = new double[5];
            this.T_ballon_i_it = new double[5];
            this.T_ballon_i = new double[5];
            this.T_ballon_i_ch = new double[5];
            this.T_bal_sol_i_it = new double[5];
            this.T_bal_sol_i = new double[5];
            this.Pez_sol = new double[5];

            // Sub-step count: the closer f_aux is to 0 or 1, the smaller one pair of zones and the
            // more sub-steps. Example: f_aux = 0.25 gives min(0.25, 0.75) = 0.25 and floor(2 /
            // 0.25) = 8; outside the open range (0, 1) the count falls back to 4.
            if (this.f_aux > 0 & this.f_aux < 1)
                this.Nb_iter_ecs = Math.Floor(2 / Math.Min(this.f_aux, 1 - this.f_aux));
            else
                this.Nb_iter_ecs = 4;

            //////######################## Volume des zones ###################################
            ///Pour le ballon solaire
            if (this.Solaire_direct == ESolaire_direct.solaire_direct_possible)
            {
                for (int i = 1; i < 5; i++)
                {                   
                    // Four equal solar zones; for example, V_tot_sol = 200 gives 50 each.
                    this.Vz_sol[i] = this.V_tot_sol / 4; ////// Répartition égalitaire
                }
            }
            /// Pour le ballon de base
            for (int i = 1; i < 3; i++)
            {
                    // Zones 1 and 2 split the share 1 - f_aux of V_tot; with V_tot = 200 and f_aux
                    // = 0.25, each gets 75.
                    this.Vz[i] = (1 - this.f_aux) * this.V_tot / (2.0);///// Répartition égalitaire
            }

            for (int i = 3; i < 5; i++)
            {
                    // Zones 3 and 4 split the f_aux share; the same example gives 25 each, so the
                    // four volumes sum to V_tot.
                    this.Vz[i] = this.f_aux * this.V_tot / (2.0);///// Répartition égalitaire
            
            }

            ///Intialisation rapide volumes
            V_ballon_zone_min_PAC = Math.Min(Vz[1],Vz[3]);
            // Set to the same value as V_ballon_zone_min_PAC, so the solar-tank cap in
            // Calcul_puis_ecs matches the main-tank cap.
            V_ballon_zone_min = V_ballon_zone_min_PAC;
            // Base1 averages over the whole tank, while base3 and the auxiliary heater average
            // over zones 3 and 4 (25 + 25 = 50 in the example).
            V_reg_base1 = V_tot;
            V_reg_base3 = Vz[3] + Vz[4];
            V_reg_appoint = Vz[3] + Vz[4];
            V_regul = V_reg_base1;

            /////################### Hauteur max des zones ###################################
            for (int i = 1; i < 5; i++)
            {
                // Each zone's height share equals its volume share, so the example gives 0.375,
                // 0.375, 0.125 and 0.125.
                this.h_zone[i] = this.Vz[i] / (this.V_tot);
            }
            this.h_max_zone[1] = this.h_zone[1];
            this.h_min_zone[1] = 0.0;

            for (int i = 2; i < 5; i++)
            {

                // Running sum: in the example the upper bounds become 0.375, 0.75, 0.875 and 1.0,
                // and the lower bounds 0, 0.375, 0.75 and 0.875.
                this.h_max_zone[i] = this.h_zone[i] + this.h_max_zone[i - 1];
                this.h_min_zone[i] = this.h_max_zone[i - 1];
            }

            ///Intialisation rapide couple zone, hauteur
            h_min_HX_base = 0.1;
            h_rel_HX_base = 0.3;
            z_HX_base = 1;
            z_max_HX_base = z_HX_base;
            h_rel_HX_base_rest = 0;
            // Finds the lowest zone whose upper bound reaches 0.1 + 0.3 = 0.4, and setting i to 5
            // ends the loop at the first match. In the example zone 2 (upper bound 0.75) is
            // chosen; if no zone qualifies, z_max_HX_base stays at 1.
            for (int i = z_HX_base; i < 5; i++)
            {
                if (h_min_HX_base + h_rel_HX_base <= h_max_zone[i])
                {
                    z_max_HX_base = i;
                    i = 5;
                }
            }
            // Part of that height that lies inside the chosen zone: 0.4 - 0.375 = 0.025 in the
            // example.
            h_rel_HX_base_rest = h_min_HX_base + h_rel_HX_base - h_min_zone[z_max_HX_base];

            ////##################### Valeurs de déperdition ##################################
            /// Pour le ballon de base
            double UA_s_loc;
            // A certified value is used as is, a justified value is raised by 10 %, and otherwise
            // a default is taken from the tank volume: V_tot = 200 gives 0.16 × √200 ≈ 2.263.
            if (this.statut_donnee_UA == E_statut_donnee_UA.Valeur_certifiee_ballon)
                UA_s_loc = this.UA_s;
            else if (this.statut_donnee_UA == E_statut_donnee_UA.Valeur_justifiee_ballon)
                UA_s_loc = 1.1 * this.UA_s;
            else
                UA_s_loc = 0.16 * Math.Pow(this.V_tot, (0.5));

            /// Pour le ballon solaire
            double UA_solaire_loc;
            // Same three-way choice for the solar tank, with the default based on V_tot_sol.
            if (this.statut_donnee_UA_solaire == E_statut_donnee_UA_solaire.Valeur_certifiee_ballon)
                UA_solaire_loc = this.UA_solaire;
            else if (this.statut_donnee_UA_solaire == E_statut_donnee_UA_solaire.Valeur_justifiee_ballon)
                UA_solaire_loc = 1.1 * this.UA_solaire;
            else
                UA_solaire_loc = 0.16 * Math.Pow(this.V_tot_sol, (0.5));

            /// Pour les deux ballons
            for (int i = 1; i < 5; i++)
            {
                // The total loss coefficient is split in proportion to zone volume, so the four Uz
                // add up to the chosen value; for zone 1 in the example, 2.263 × 75 / 200 ≈ 0.849.
                this.Uz[i] = UA_s_loc * this.Vz[i] / this.V_tot;
                if (this.Solaire_direct == ESolaire_direct.solaire_direct_possible)
                    this.Uz_sol[i] = UA_solaire_loc * this.Vz_sol[i] / this.V_tot_sol;
            }
        }

        /// <summary>
        /// Restores a stable stratification, with temperatures not decreasing from zone 1 up to
        /// zone 4. It merges each inverted pair with as many zones above as the volume-weighted mix
        /// is still warmer than, then rescans from zone 1. Example with four equal zones at 50, 40,
        /// 45, 60: zones 1 and 2 mix to 45, which is not above zone 3, so both become 45, and 45,
        /// 45, 45, 60 ends the loop. The array is changed in place and also returned.
        /// </summary>
        private double[] Calcul_melange_zone(double[] Tz)
        {
            int j = 1;
            while (!(Tz[j] <= Tz[j + 1] && Tz[j + 1] <= Tz[j + 2] && Tz[j + 2] <= Tz[j + 3]))
            {
                if (j + 1 <= 4)
                {
                    if (Tz[j] > Tz[j + 1])
                    {
                        double num = 0;
                        double dem = 0;
                        for (int i = j; i <= (j + 1); i++)
                        {
                            num = num + Vz[i] * Tz[i];
                            dem = dem + Vz[i];
                        }

                        if (j + 2 <= 4)
                        {
                            // If the mixed temperature is still above the next zone up, that zone
                            // joins the mix, and the same check then extends to a fourth zone.
                            if (num / dem > Tz[j + 2])
                            {
                                num = 0;
                                dem = 0;
                                for (int i = j; i <= (j + 2); i++)
                                {
                                    num = num + Vz[i] * Tz[i];
                                    dem = dem + Vz[i];
                                }

                                if (j + 3 <= 4)
                                {
                                    if (num / dem > Tz[j + 3])
                                    {
                                        num = 0;
                                        dem = 0;
                                        for (int i = j; i <= (j + 3); i++)
                                        {
                                            num = num + Vz[i] * Tz[i];
                                            dem = dem + Vz[i];
                                        }
                                        // Each merge writes the mixed value to all merged zones,
                                        // keeping the volume-weighted heat content, and resets j
                                        // to 1 because the lower mixed value can form a new
                                        // inversion with the zones below it.
                                        Tz[j] = Tz[j + 1] = Tz[j + 2] = Tz[j + 3] = num / dem;
                                        j = 1;
                                    }
                                    else
                                    {
                                        Tz[j] = Tz[j + 1] = Tz[j + 2] = (num / dem);
                                        j = 1;
                                    }
                                }
                                else
                                {
                                    Tz[j] = Tz[j + 1] = Tz[j + 2] = (num / dem);
                                    j = 1;
                                }
                            }
                            else
                            {
                                Tz[j] = Tz[j + 1] = (num / dem);
                                j = 1;
                            }
                        }
                        else
                        {
                            Tz[j] = Tz[j + 1] = (num / dem);
                            j = 1;
                        }

                    }
                    else
                    {
                        j++;
                    }
                }
                else
                {
                    j++;
                }
            }

            // Caps all four zones at theta_b_max after mixing; any heat above the cap is not
            // passed to other zones.
            Tz[1] = Math.Min(Tz[1], this.theta_b_max);
            Tz[2] = Math.Min(Tz[2], this.theta_b_max);
            Tz[3] = Math.Min(Tz[3], this.theta_b_max);
            Tz[4] = Math.Min(Tz[4], this.theta_b_max);
            return Tz;
        }

        /// <summary>
        /// Applies the same inversion-removing mix and theta_b_max cap as Calcul_melange_zone,
        /// weighted by the solar-tank volumes Vz_sol; the array is changed in place and returned.
        /// </summary>
        private double[] Calcul_melange_zone_sol(double[] Tz_sol)
        {
            int j = 1;
            while (!(Tz_sol[j] <= Tz_sol[j + 1] && Tz_sol[j + 1] <= Tz_sol[j + 2] && Tz_sol[j + 2] <= Tz_sol[j + 3]))
            {
                if (j + 1 <= 4)
                {
                    if (Tz_sol[j] > Tz_sol[j + 1])
                    {
                        double num = 0;
                        double dem = 0;
                        for (int i = j; i <= (j + 1); i++)
                        {
                            num = num + Vz_sol[i] * Tz_sol[i];
                            dem = dem + Vz_sol[i];
                        }

                        if (j + 2 <= 4)
                        {
                            if (num / dem > Tz_sol[j + 2])
                            {
                                num = 0;
                                dem = 0;
                                for (int i = j; i <= (j + 2); i++)
                                {
                                    num = num + Vz_sol[i] * Tz_sol[i];
                                    dem = dem + Vz_sol[i];
                                }

                                if (j + 3 <= 4)
                                {
                                    if (num / dem > Tz_sol[j + 3])
                                    {
                                        num = 0;
                                        dem = 0;
                                        for (int i = j; i <= (j + 3); i++)
                                        {
                                            num = num + Vz_sol[i] * Tz_sol[i];
                                            dem = dem + Vz_sol[i];
                                        }
                                        Tz_sol[j] = Tz_sol[j + 1] = Tz_sol[j + 2] = Tz_sol[j + 3] = num / dem;
                                        j = 1;
                                    }
                                    else
                                    {
                                        Tz_sol[j] = Tz_sol[j + 1] = Tz_sol[j + 2] = (num / dem);
                                        j = 1;
                                    }
                                }
                                else
                                {
                                    Tz_sol[j] = Tz_sol[j + 1] = Tz_sol[j + 2] = (num / dem);
                                    j = 1;
                                }
                            }
                            else
                            {
                                Tz_sol[j] = Tz_sol[j + 1] = (num / dem);
                                j = 1;
                            }
                        }
                        else
                        {
                            Tz_sol[j] = Tz_sol[j + 1] = (num / dem);
                            j = 1;
                        }

                    }
                    else
                    {
                        j++;
                    }
                }
                else
                {
                    j++;
                }
            }


            Tz_sol[1] = Math.Min(Tz_sol[1], this.theta_b_max);
            Tz_sol[2] = Math.Min(Tz_sol[2], this.theta_b_max);
            Tz_sol[3] = Math.Min(Tz_sol[3], this.theta_b_max);
            Tz_sol[4] = Math.Min(Tz_sol[4], this.theta_b_max);
            return Tz_sol;
        }

        /// <summary>
        /// Volume-weighted mean temperature of a draw Vp taken from zone 4 downward: whole zones
        /// are used from the top until the remaining part comes from the next zone down. Example
        /// with Vz[4] = Vz[3] = 25, T[4] = 60, T[3] = 50 and Vp = 40: (60 × 25 + 50 × 15) / 40 =
        /// 56.25. A Vp beyond the tank volume gives the mean of the whole tank.
        /// </summary>
        public void calcul_temperature_puisee(double Vp, double[] T_hmoins1)
        {
            if (Vz[4] > Vp)
            {
                // A Vp below the top zone's volume, zero included, takes zone 4's temperature
                // alone, which avoids dividing by a zero Vp.
                T_puisee = T_hmoins1[4];
            }
            else if (Vp < (Vz[4] + Vz[3]))
            {
                T_puisee = (T_hmoins1[4] * Vz[4] + T_hmoins1[3] * (Vp - Vz[4])) / Vp;
            }
            else if (Vp < (Vz[4] + Vz[3] + Vz[2]))
            {
                T_puisee = (T_hmoins1[4] * Vz[4] + T_hmoins1[3] * Vz[3] + T_hmoins1[2] * (Vp - Vz[4] - Vz[3])) / Vp;
            }
            else if (Vp < (Vz[4] + Vz[3] + Vz[2] + Vz[1]))
            {
                T_puisee = (T_hmoins1[4] * Vz[4] + T_hmoins1[3] * Vz[3] + T_hmoins1[2] * Vz[2] + T_hmoins1[1] * (Vp - Vz[4] - Vz[3] - Vz[2])) / Vp;
            }
            else
            {
                T_puisee = (T_hmoins1[4] * Vz[4] + T_hmoins1[3] * Vz[3] + T_hmoins1[2] * Vz[2] + T_hmoins1[1] * Vz[1]) / (Vz[4] + Vz[3] + Vz[2] + Vz[1]);
            }

        }

        /// <summary>
        /// Simulates draw-off as a series of plug-flow shifts. The demand is aQreq plus the unmet
        /// energy carried in m_Qw_sto_unit_report. Each sub-step draws at most
        /// V_ballon_zone_min_PAC from zone 4, pushes every zone up by that volume with cold water
        /// entering at the bottom (or arriving from the solar tank), then mixes. It repeats while
        /// energy is still owed, up to Nb_iter_ecs sub-steps. Results land in T_ballon_i_it,
        /// T_bal_sol_i_it, Vp and Qw_sto_unit_report, and the argument arrays are only read.
        /// </summary>
        public void Calcul_puis_ecs(double aQreq, double[] T_hmoins1, double[] T_sol_hmoins1, double m_Qw_sto_unit_report)
        {
            //////################ Calcul du puisage d'ECS instantané ################## 
            double Puis_ecs_inst = 0;
            double Qreq_rest = 0;
            double Qw_sto_unit_report_local = 0;
            double Vp_loc = 0;
            double Vp_loc_sol = 0;
            double[] Tb_ini = new double[5];
            double[] Tb_sol_ini = new double[5];
            Vp = 0;

            /// Températures initiales des zones
            for (int i = 1; i <= 4; i++)
            {
                // The working temperatures and the sub-step start state both begin from the
                // previous temperatures; Tb_ini holds the start of each sub-step, so every zone
                // shift below reads unshifted values.
                T_ballon_i_it[i] = T_hmoins1[i];
                Tb_ini[i] = T_hmoins1[i];
            }

            /// Températures initiales des zones de la 2eme ballon
            if (this.Solaire_direct == ESolaire_direct.solaire_direct_possible)
            {
                for (int i = 1; i <= 4; i++)
                {
                    this.T_bal_sol_i_it[i] = T_sol_hmoins1[i];
                    Tb_sol_ini[i] = T_sol_hmoins1[i];
                }
            }

            Qw_sto_unit_report_local = m_Qw_sto_unit_report;

            /// Puissance ECs instantanée
            Puis_ecs_inst = (aQreq + Qw_sto_unit_report_local);

            // The do-while runs at least one sub-step even at zero demand; then Vp_loc is 0 and
            // the temperatures only pass through mixing.
            int j = 1;
            do
            {
                // If the top zone is hot enough, the draw volume is the remaining energy / (cw ×
                // (T4 - theta_cw)), capped at the smallest zone volume. Example: 10 / (1.163 × (60
                // - 10)) ≈ 0.172 is well below a cap of 25, so the remaining energy becomes 0 and
                // the loop stops after this sub-step.
                if (T_ballon_i_it[4] >= this.theta_depart_ecs)
                {
                    Vp_loc = Math.Min(Puis_ecs_inst / (cw * (T_ballon_i_it[4] - this.theta_cw)), V_ballon_zone_min_PAC);
                    Qreq_rest = Puis_ecs_inst - Vp_loc * rhow * cw * (T_ballon_i_it[4] - this.theta_cw);
                    Vp_loc_sol = Math.Min(Vp_loc, V_ballon_zone_min);
                }
                else if (this.appoint_en_serie == 1)
                {
                    // With the auxiliary in series, a top zone at or above theta_cw is still
                    // drawn, and the volume is sized with the larger of T4 and 55 as the delivery
                    // temperature. Below 55, each unit of volume therefore counts as delivering
                    // the lift from theta_cw to 55.
                    if (T_ballon_i_it[4] >= this.theta_cw)
                    {
                        if (T_ballon_i_it[4] >= 55.0)
                        {
                            Vp_loc = Math.Min(Puis_ecs_inst / (cw * (T_ballon_i_it[4] - this.theta_cw)), V_ballon_zone_min_PAC);
                            Qreq_rest = Puis_ecs_inst - Vp_loc * rhow * cw * (T_ballon_i_it[4] - this.theta_cw);
                            Vp_loc_sol = Math.Min(Vp_loc, V_ballon_zone_min);
                        }
                        else
                        {
                            Vp_loc = Math.Min(Puis_ecs_inst / (cw * (55.0 - this.theta_cw)), V_ballon_zone_min_PAC);
                            Qreq_rest = Puis_ecs_inst - Vp_loc * rhow * cw * (55.0 - this.theta_cw);
                            Vp_loc_sol = Math.Min(Vp_loc, V_ballon_zone_min);
                        }
                    }

                    else
                    {
                        // If the top zone is colder than the mains water, nothing is drawn and the
                        // whole demand stays owed.
                        Vp_loc = 0;
                        Qreq_rest = Puis_ecs_inst;
                        Vp_loc_sol = 0;
                    }


                }
                else
                {
                    // If the top zone is too cool and no auxiliary is in series, nothing is drawn,
                    // so later sub-steps repeat this case until the iteration limit.
                    Vp_loc = 0;
                    Qreq_rest = Puis_ecs_inst;
                    Vp_loc_sol = 0;
                }
                // Vp accumulates over the sub-steps, and Puis_ecs_inst becomes the energy still
                // owed for the next one.
                Vp = Vp + Vp_loc;
                Puis_ecs_inst = Qreq_rest;


                //////################################################ Ballon solaire ############################################
                if (this.Solaire_direct == ESolaire_direct.solaire_direct_possible)
                {
                    // Cold water passes through the solar tank first: its zones shift up by Vp_loc
                    // from the cold inflow, and the volume leaving its zone 4 enters main zone 1
                    // at that zone's start temperature.
                    if (Vp_loc_sol >= Vp_loc)
                    {
                        this.T_bal_sol_i_it[1] = (Tb_sol_ini[1] * (Vz_sol[1] - Vp_loc) + this.theta_cw * Vp_loc) / Vz_sol[1];
                        for (int i = 2; i <= 4; i++)
                        {
                            T_bal_sol_i_it[i] = (Tb_sol_ini[i] * (Vz_sol[i] - Vp_loc) + Tb_sol_ini[i - 1] * Vp_loc) / Vz_sol[i];
                        }
                        this.T_ballon_i_it[1] = (Tb_ini[1] * (Vz[1] - Vp_loc) + Tb_sol_ini[4] * Vp_loc) / Vz[1];
                        // Plain average of the four solar zones, unweighted since they have equal
                        // volumes.
                        this.T_bal_sol_moy_HX = (this.T_bal_sol_i_it[1] + this.T_bal_sol_i_it[2] + this.T_bal_sol_i_it[3] + this.T_bal_sol_i_it[4]) / 4;
                    }
                    else
                    {
                        // Ncapt_min is the number of whole Vp_loc_sol slices in the draw, plus
                        // one: Vp_loc = 2.5 × Vp_loc_sol gives floor(2.5) + 1 = 3. Whole slices
                        // leave solar zones at theta_cw, and the remainder Vpcapt is mixed into
                        // the following zones and into main zone 1.
                        double Ncapt_min = Math.Floor(Vp_loc / Vp_loc_sol) + 1;
                        this.T_bal_sol_i_it[1] = this.theta_cw;
                        if (Ncapt_min == 2)
                        {
                            double Vpcapt2 = Vp_loc - Vp_loc_sol;
                            this.T_bal_sol_i_it[2] = (Tb_sol_ini[2] * (Vz_sol[2] - Vpcapt2) + this.theta_cw * Vpcapt2) / Vz_sol[2];
                            this.T_bal_sol_i_it[3] = (Tb_sol_ini[3] * (Vz_sol[3] - Vpcapt2) + Tb_sol_ini[1] * Vpcapt2) / Vz_sol[3];
                            this.T_bal_sol_i_it[4] = (Tb_sol_ini[4] * (Vz_sol[4] - Vpcapt2) + Tb_sol_ini[2] * Vpcapt2) / Vz_sol[4];
                            this.T_ballon_i_it[1] = (Tb_ini[1] * (Vz[1] - Vz_sol[4] - Vpcapt2) + Tb_sol_ini[4] * Vz_sol[4] + this.T_bal_sol_i_it[3] * Vpcapt2) / Vz[1];
                            this.T_bal_sol_moy_HX = (this.T_bal_sol_i_it[1] + this.T_bal_sol_i_it[2] + this.T_bal_sol_i_it[3] + this.T_bal_sol_i_it[4]) / 4;
                        }
                        else if (Ncapt_min == 3)
                        {
                            this.T_bal_sol_i_it[2] = this.theta_cw;
                            // Remainder after two full slices, which is 0.5 × Vp_loc_sol in the
                            // 2.5 example.
                            double Vpcapt3 = Vp_loc - 2 * Vp_loc_sol;
                            this.T_bal_sol_i_it[3] = (Tb_sol_ini[3] * (Vz_sol[3] - Vpcapt3) + this.theta_cw * Vpcapt3) / Vz_sol[3];
                            this.T_bal_sol_i_it[4] = (Tb_sol_ini[4] * (Vz_sol[4] - Vpcapt3) + Tb_sol_ini[1] * Vpcapt3) / Vz_sol[4];
                            this.T_ballon_i_it[1] = (Tb_ini[1] * (Vz[1] - Vz_sol[4] - Vz_sol[3] - Vpcapt3) + Tb_sol_ini[4] * Vz_sol[4] + Tb_sol_ini[3] * Vz_sol[3] + this.T_bal_sol_i_it[2] * Vpcapt3) / Vz[1];
                            this.T_bal_sol_moy_HX = (this.T_bal_sol_i_it[1] + this.T_bal_sol_i_it[2] + this.T_bal_sol_i_it[3] + this.T_bal_sol_i_it[4]) / 4;
                        }
                        else if (Ncapt_min == 4)
                        {
                            double Vpcapt4 = Vp_loc - 3 * Vp_loc_sol;
                            this.T_bal_sol_i_it[2] = this.theta_cw;
                            this.T_bal_sol_i_it[3] = this.theta_cw;
                            this.T_bal_sol_i_it[4] = (Tb_sol_ini[4] * (Vz_sol[4] - Vpcapt4) + this.theta_cw * Vpcapt4) / Vz_sol[4];
                            this.T_ballon_i_it[1] = (Tb_ini[1] * (Vz[1] - Vz_sol[4] - Vz_sol[3] - Vz_sol[2] - Vpcapt4) + Tb_sol_ini[4] * Vz_sol[4] + Tb_sol_ini[3] * Vz_sol[3] + Tb_sol_ini[2] * Vz_sol[2] + this.T_bal_sol_i_it[1] * Vpcapt4) / Vz[1];
                            this.T_bal_sol_moy_HX = (this.T_bal_sol_i_it[1] + this.T_bal_sol_i_it[2] + this.T_bal_sol_i_it[3] + this.T_bal_sol_i_it[4]) / 4;
                        }
                        else
                        {
                            /////Cas rare
                            double Vpcapt = Vp_loc - 4 * Vp_loc_sol;
                            this.T_bal_sol_i_it[2] = this.theta_cw;
                            this.T_bal_sol_i_it[3] = this.theta_cw;
                            this.T_bal_sol_i_it[4] = this.theta_cw;
                            this.T_ballon_i_it[1] = (Tb_ini[1] * (Vz[1] - Vz_sol[4] - Vz_sol[3] - Vz_sol[2] - Vz_sol[1] - Vpcapt) + Tb_sol_ini[4] * Vz_sol[4] + Tb_sol_ini[3] * Vz_sol[3] + Tb_sol_ini[2] * Vz_sol[2] + Tb_sol_ini[1] * Vz_sol[1] + this.theta_cw * Vpcapt) / Vz[1];
                            this.T_bal_sol_moy_HX = (this.T_bal_sol_i_it[1] + this.T_bal_sol_i_it[2] + this.T_bal_sol_i_it[3] + this.T_bal_sol_i_it[4]) / 4;
                        }
                    }

                }

                if (this.Solaire_direct == ESolaire_direct.sans_solaire_direct)
                {
                    // Without a solar tank, main zone 1 takes cold water directly.
                    this.T_ballon_i_it[1] = (Tb_ini[1] * (Vz[1] - Vp_loc) + this.theta_cw * Vp_loc) / Vz[1];
                }

                // Zones 2 to 4 each give Vp_loc to the zone above and receive Vp_loc from the zone
                // below at its start temperature. Example: Vz = 25, Vp_loc = 5, zone 4 at 60 and
                // zone 3 at 50 gives (60 × 20 + 50 × 5) / 25 = 58. The cap keeps Vp_loc at or
                // below every Vz[i], so no weight goes negative.
                for (int i = 2; i <= 4; i++)
                {
                    this.T_ballon_i_it[i] = (Tb_ini[i] * (Vz[i] - Vp_loc) + Tb_ini[i - 1] * Vp_loc) / Vz[i];
                }


                // Mixing after every sub-step keeps the profile stratified before the next
                // sub-step reads zone 4.
                this.T_ballon_i_it = Calcul_melange_zone(this.T_ballon_i_it);
                // Tb_ini now holds a copy of T_ballon_i_it, so the next sub-step
                // starts from the mixed result.
                Tb_ini = (double[])this.T_ballon_i_it.Clone();
                if (this.Solaire_direct == ESolaire_direct.solaire_direct_possible)
                {
                    this.T_bal_sol_i_it = Calcul_melange_zone_sol(this.T_bal_sol_i_it);
                    Tb_sol_ini = (double[])this.T_bal_sol_i_it.Clone();
                }

                j++;
            } while (j < Nb_iter_ecs + 1 && Qreq_rest > 0);
            // Whatever is still owed after the last sub-step, including the whole demand when no
            // water could be drawn.
            this.Qw_sto_unit_report = Qreq_rest;



        }

        /// <summary>
        /// Standing losses from the previous temperatures: Pez[i] is the temperature drop of zone
        /// i, and Pertes_ballon is the summed loss power. Example: Uz[1] ≈ 0.849 with the zone at
        /// 55 and ambient at 20 gives a loss of 0.849 × 35 ≈ 29.7 and a drop of 29.7 / (1.163 × 75)
        /// ≈ 0.34. A zone colder than ambient gets a negative drop, that is, a gain.
        /// </summary>
        public void Calcul_pertes(double Theta_amb, double[] T_hmoins1)
        {
            this.Pertes_ballon = 0;
            for (int i = 1; i <= 4; i++)
            {
                this.Pez[i] = Uz[i] * (T_hmoins1[i] - Theta_amb) / (cw * Vz[i]);
                this.Pertes_ballon = this.Pertes_ballon + Uz[i] * (T_hmoins1[i] - Theta_amb);
            }



        }

        /// <summary>
        /// Same loss calculation for the solar tank, using the Uz_sol and Vz_sol set in Initialise.
        /// </summary>
        public void Calcul_pertes_bal_sol(double Theta_amb, double[] T_hmoins1)
        {
            this.Pertes_ballon_sol = 0;
            for (int i = 1; i <= 4; i++)
            {
                this.Pez_sol[i] = Uz_sol[i] * (T_hmoins1[i] - Theta_amb) / (cw * Vz_sol[i]);
                this.Pertes_ballon_sol = this.Pertes_ballon_sol + Uz_sol[i] * (T_hmoins1[i] - Theta_amb);
            }

        }

        /// <summary>
        /// Switches base heating from zone 1's previous temperature; it is off whenever Text is
        /// below -5 and is not switched on at hours 7 to 10. The threshold rises with losses:
        /// Pertes_ballon = 50 and V_tot = 200 give 57 + 50 / (1.163 × 200) ≈ 57.21. Below
        /// T_arret_base it starts, and between T_arret_base and T_decl_base it keeps running only
        /// if marche_base1_h_moins1 was 1.
        /// </summary>
        public void regul_base1(int marche_base1_h_moins1, double Vp, double Pertes_ballon, double[] T_ballon_i_moins1)
        {

            int zone_meure_base = 1;
            marche_base1 = 0;
            /////Si T ext < -5° on coupe l'appoint au ballon pour éviter le gel de l'installation
            if (this.Text < -5.0)
            {
                marche_base1 = 0;
                return;
            }

            //////Régulation de l'appoint à permettre l'échange thermique dans le ballon
            if (this.Heure_legal < 7 || this.Heure_legal > 10)
            {
                if (T_ballon_i_moins1[zone_meure_base] < this.T_decl_base + Pertes_ballon / (cw * this.V_tot))//Si ballon_Tmesure < Tdecl + pertes 
                {
                    if (T_ballon_i_moins1[zone_meure_base] < this.T_arret_base)//si on est en dessous de l'hysterese on démarre
                    {
                        marche_base1 = 1;
                        return;
                    }
                    else//sinon on est dans l'hysterese
                    {
                        if (this.T_arret_base <= T_ballon_i_moins1[zone_meure_base] && T_ballon_i_moins1[zone_meure_base] < this.T_decl_base && marche_base1_h_moins1 == 1)
                        {
                            marche_base1 = 1;
                            return;
                        }
                        else marche_base1 = 0;
                    }
                    
                }
            }

        }

        public void regul_base3(int marche_base3_h_moins1, double Vp, double Pertes_ballon, double[] T_ballon_i_moins1)
        {

            // Same hysteresis, measured on zone 3 and without the hour window; any draw (Vp > 0)
            // switches it on as soon as zone 3 is below the loss-adjusted threshold.
            int zone_meure_base = 3;
            marche_base3 = 0;
            /////Si T ext < -5° on coupe l'appoint au ballon pour éviter le gel de l'installation
            if (this.Text < -5.0)
            {
                marche_base3 = 0;
                return;
            }

            if (T_ballon_i_moins1[zone_meure_base] < this.T_decl_base + Pertes_ballon / (cw * this.V_tot))//Si ballon_Tmesure < Tdecl + pertes 
            {
                if(Vp > 0)
                {
                    marche_base3 = 1;
                    return;
                }
                else
                {
                    if (T_ballon_i_moins1[zone_meure_base] < this.T_arret_base)//si on est en dessous de l'hysterese on démarre
                    {
                        marche_base3 = 1;
                        return;
                    }
                    else//sinon on est dans l'hysterese
                    {
                        if (this.T_arret_base <= T_ballon_i_moins1[zone_meure_base] && T_ballon_i_moins1[zone_meure_base] < this.T_decl_base && marche_base3_h_moins1 == 1)
                        {
                            marche_base3 = 1;
                            return;
                        }
                        else
                            marche_base3 = 0;
                    }
                }
                
            }
        }

        /// <summary>
        /// Auxiliary heater hysteresis on zone 3 around theta_c_ballon: with a setpoint of 60 and a
        /// band of 5, it starts below 55 and keeps running in [55, 60) only if it ran at the
        /// previous step. No frost or hour condition applies.
        /// </summary>
        public void regul_appoint_ballon(int marche_appoint_h_moins1, double Vp, double[] T_ballon_i_moins1)
        {
            marche_appoint = 0;
            int zone_meure_appoint = 3;

            if (T_ballon_i_moins1[zone_meure_appoint] < this.theta_c_ballon)
            {
                if (T_ballon_i_moins1[zone_meure_appoint] < this.theta_c_ballon - this.delta_theta_c_ap)
                {
                    marche_appoint = 1;
                    return;
                }
                else
                {
                    if (this.theta_c_ballon - this.delta_theta_c_ap <= T_ballon_i_moins1[zone_meure_appoint] && T_ballon_i_moins1[zone_meure_appoint] < this.theta_c_ballon && marche_appoint_h_moins1 == 1)
                    {
                        marche_appoint = 1;
                        return;
                    }
                    else
                        marche_appoint = 0;
                }
            }
        }

        /// <summary>
        /// Power needed to bring the whole tank's volume-weighted mean up to T_decl_base, plus the
        /// losses, floored at 0. Example: V_tot = 200 with a mean of 50 gives 1.163 × 200 × 7 =
        /// 1628.2, plus Pertes_ballon. The result is 0 when the source is off.
        /// </summary>
        public void calc_puiss_requise_base1(int marche_base1, double Pertes_ballon, double[] T_ballon_i_moins1)
        {

            double Tm1_base_tot = 0;
            Puissance_base_requise = 0;

            if (marche_base1 == 1)
            {
                for (int i = 1; i <= 4; i++)
                {
                    Tm1_base_tot = Tm1_base_tot + Vz[i] / this.V_reg_base1 * T_ballon_i_moins1[i];
                }
                Puissance_base_requise = Math.Max(cw * this.V_reg_base1 * (this.T_decl_base - Tm1_base_tot) + Pertes_ballon, 0.0);
            }
        }

        /// <summary>
        /// Same for zones 3 and 4 only: the mean is weighted over V_reg_base3, and only the share
        /// V_reg_base3 / V_tot of the losses is added (50 / 200, a quarter, in the example).
        /// </summary>
        public void calc_puiss_requise_base3(int marche_base3, double Pertes_ballon, double[] T_ballon_i_moins1)
        {

            double Tm1_base_tot = 0;
            Puissance_base_requise = 0;

            if (marche_base3 == 1)
            {
                for (int i = 3; i <= 4; i++)
                {
                    Tm1_base_tot = Tm1_base_tot + Vz[i] / this.V_reg_base3 * T_ballon_i_moins1[i];
                }
                Puissance_base_requise = Math.Max(cw * this.V_reg_base3 * (this.T_decl_base - Tm1_base_tot) + Pertes_ballon * V_reg_base3 / this.V_tot, 0.0);
            }
        }

        /// <summary>
        /// Power needed to lift the mean of zones 3 and 4 to theta_c_ballon, with no loss term and
        /// a floor at 0.
        /// </summary>
        public void calc_puiss_requise_appoint(int marche_appoint, double[] T_ballon_i_moins1)
        {
            double Tm1_base_tot = 0;
            Puissance_appoint_requise = 0;
            if (marche_appoint == 1)
            {
                for (int i = 3; i <= 4; i++)
                {
                    Tm1_base_tot = Tm1_base_tot + Vz[i] / this.V_reg_appoint * T_ballon_i_moins1[i];
                }
                Puissance_appoint_requise = Math.Max(cw * this.V_reg_appoint * (this.theta_c_ballon - Tm1_base_tot), 0.0);
            }
        }

        /// <summary>
        /// Turns a heating power into a temperature rise of one zone, P / (cw × Vz); for example,
        /// 100 into a zone of 25 gives 100 / 29.075 ≈ 3.44. Zero or negative power writes 0, so
        /// each call overwrites the zone's previous increment.
        /// </summary>
        public void Apport_puissance(int zone_ballon, double Puissance)
        {
            if (Puissance > 0)
            {
                this.Apport[zone_ballon] = Puissance / (cw * Vz[zone_ballon]);
            }
            else
                this.Apport[zone_ballon] = 0;
        }

        /// <summary>
        /// Mirror of Apport_puissance that keeps only negative power, stored as a negative
        /// temperature change; positive or zero power writes 0.
        /// </summary>
        public void puissance_negative(int zone_ballon, double Puissance)
        {
            if (Puissance < 0)
            {
                this.Apport_neg[zone_ballon] = Puissance / (cw * Vz[zone_ballon]);
            }
            else
                this.Apport_neg[zone_ballon] = 0;
        }

        /// <summary>
        /// Same conversion for a solar-tank zone, dividing by Vz_sol.
        /// </summary>
        public void Apport_puissance_sol(int zone_ballon, double Puissance)
        {
            if (Puissance > 0)
            {
                this.Apport_sol[zone_ballon] = Puissance / (cw * Vz_sol[zone_ballon]);
            }
            else
                this.Apport_sol[zone_ballon] = 0;
        }

        /// <summary>
        /// Final zone temperatures: the after-draw value minus the loss drop plus the heat-input
        /// rise, then mixed. The parameters shadow the properties of the same name, so any arrays
        /// of that shape can be passed.
        /// </summary>
        public void Calcul_T_ballon_i(double[] T_ballon_i_it, double[] Pez, double[] Apport)
        {
            for (int i = 1; i <= 4; i++)
                this.T_ballon_i[i] = T_ballon_i_it[i] - Pez[i] + Apport[i];

            this.T_ballon_i = Calcul_melange_zone(this.T_ballon_i);
        }

        /// <summary>
        /// Variant without the loss term, written to T_ballon_i_ch.
        /// </summary>
        public void Calcul_T_ballon_i_ch(double[] T_ballon_i_it, double[] Apport)
        {
            for (int i = 1; i <= 4; i++)
                this.T_ballon_i_ch[i] = T_ballon_i_it[i] + Apport[i];

            this.T_ballon_i_ch = Calcul_melange_zone(this.T_ballon_i_ch);
        }

        /// <summary>
        /// Same update for the solar tank, using its own mixing.
        /// </summary>
        public void Calcul_T_bal_sol_i(double[] T_bal_sol_i_it, double[] Pez_sol, double[] Apport_sol)
        {
            for (int i = 1; i <= 4; i++)
                this.T_bal_sol_i[i] = T_bal_sol_i_it[i] - Pez_sol[i] + Apport_sol[i];

            this.T_bal_sol_i = Calcul_melange_zone_sol(this.T_bal_sol_i);
        }

        /// <summary>
        /// Adds the auxiliary energy Q_fou_sto_app to zone 3 as a temperature rise and remixes. It
        /// works on the caller's array in place, because the mixing returns that same array;
        /// T_ballon_i here is the argument, not the property. Nothing changes when Q_fou_sto_app is
        /// zero or negative.
        /// </summary>
        public void Calcul_temp_fin(double Q_fou_sto_app, double[] T_ballon_i)
        {
            zone_appoint = 3;

            if (Q_fou_sto_app > 0)
            {
                this.Apport_appoint[zone_appoint] = Q_fou_sto_app / (cw * Vz[zone_appoint]);
                // Adds Apport_appoint to all four zones; only slot 3 is written in this class, so
                // the other zones receive their stored value, which is 0 after Initialise.
                for (int i = 1; i <= 4; i++)
                    T_ballon_i[i] = T_ballon_i[i] + Apport_appoint[i];

                T_ballon_i = Calcul_melange_zone(T_ballon_i);
            }

        }
    }
    #endregion
}
