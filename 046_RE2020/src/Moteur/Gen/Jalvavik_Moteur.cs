/*
 * Simulates hourly domestic hot water production from two four-zone tanks in series: a storage
 * tank whose top zone feeds zone 1 of a stratified tank, heated by a heat pump, with an auxiliary
 * generator topping up the stratified tank's upper zones. Initialise sizes the zones and, for
 * Jalvaviksystem, builds heat pump tables. Init_OnNewHour shifts the temperature and loss history.
 * Run_Ecs then draws water, computes losses and needs, and runs the heat pump (an internal model
 * fed by a solar loop, or Generateur_Ballon[0] for Geopacsystem) and Generateur_Ballon[1]. The
 * methods share the column field i and the zone arrays, so call order matters.
 */
using COMETH.Data;
using COMETH.Moteur;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.Jalvavik;
using RE2020.Extensions.Production_Stockage;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;

namespace RE2020.Moteur.Gen
{
    #region InitialisationExtension

    // Exported through MEF as a production/storage extension; the DataType metadata ties the
    // engine to Jalvavik_Data, which the Data setter casts to.
    [Export(typeof(IMoteur_Production_Stockage_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.Jalvavik_Data")]

    #endregion

    public class Jalvavik_Moteur : COMETH_Objet, IMoteur_Production_Stockage_Extension, IMoteur_Jalvavik
    {
        #region Constantes

        /// <summary>
        /// Equal to 1, so litres and kilograms are interchangeable; the energy lines multiply C_w
        /// directly by volumes in litres.
        /// </summary>
        public const double Rho_w = 1;           // [kg/l] Masse volumique de l'eau à 55°C 
        /// <summary>
        /// Converts litres times kelvins into watt-hours: heating 10 l by 10 K takes 116.3 Wh.
        /// </summary>
        public const double C_w = 1.163;       // [Wh/kg/K]	Chaleur massique de l'eau à 55°C 
        /// <summary>
        /// Target temperature of both tanks, the starting temperature of every zone, and the point
        /// at which the 55 °C performance row is interpolated.
        /// </summary>
        private const double Tcons_ball = 55;  // [°C] Consigne du ballon de stockage
        private const double DeltaT_hyst = 5;  // [K] Hystérésis
        /// <summary>
        /// Share of the stratified tank held by zones 3 and 4; a 300 l tank gives 49.5 l each to
        /// zones 3 and 4 and 100.5 l each to zones 1 and 2.
        /// </summary>
        private const double f_aux = 0.33;     // [-] Part du volume du ballon stratifié en partie haute


        #endregion

        #region Variables_ballons_de_stockage

        /// <summary>
        /// Litres drawn in each draw sub-step, indexed from 1 like Qw_sto_unit_i.
        /// </summary>
        private double[] Vp_i;
        /// <summary>
        /// Total litres drawn this hour; any positive value lets the heat pump and auxiliary
        /// requirement methods ask for heat.
        /// </summary>
        private double Vp;
        /// <summary>
        /// Energy in Wh still to deliver at the start of each draw sub-step; slot 1 is the hour's
        /// request plus last hour's carry-over.
        /// </summary>
        private double[] Qw_sto_unit_i;
        /// <summary>
        /// Energy left undelivered after each sub-step, which becomes the next sub-step's request.
        /// </summary>
        private double[] Qw_sto_unit_report_i;
        /// <summary>
        /// Counts hours that end with more than 0.1 Wh undelivered; it is only reset in
        /// Initialise_Ballons_Stockage, so it accumulates over the run, and once it passes 24 the
        /// draw throws.
        /// </summary>
        private int Nbh_report;
        /// <summary>
        /// Previous hour's undelivered energy, added to this hour's request by Calcul_puisage_ECS.
        /// </summary>
        private double Qw_sto_unit_report_h_moins_1;
        /// <summary>
        /// Current column of Tz_strat_i and Tz_stock_i, shared by the draw loop,
        /// Calcul_melange_zones, the requirement methods and both temperature update methods; local
        /// loops that declare their own i shadow it, which is why they read this.i.
        /// </summary>
        private int i;
        /// <summary>
        /// Upper bound on draw sub-steps per hour: the volume of both tanks divided by the smallest
        /// zone, rounded down.
        /// </summary>
        private double Nb_iter;
        /// <summary>
        /// Zone temperatures at the end of the previous hour; the requirement tests compare them
        /// with the setpoint.
        /// </summary>
        private double[] Tz_strat_h_moins_1;
        /// <summary>
        /// Zone temperatures two hours back; the requirement tests use them to tell whether a zone
        /// is warming.
        /// </summary>
        private double[] Tz_strat_h_moins_2;
        private double[] Tz_stock_h_moins_1;
        private double[] Tz_stock_h_moins_2;
        private double[] Vz_strat;
        private double[] Vz_stock;
        /// <summary>
        /// Cap on each sub-step's draw, so a single sub-step never displaces more than the smallest
        /// zone.
        /// </summary>
        private double Vz_min;
        /// <summary>
        /// Storage tank loss coefficient after the status adjustment; it is shared among the zones
        /// by volume.
        /// </summary>
        private double UA_stock_utile;
        /// <summary>
        /// Per-zone share of UA_stock_utile in W/K, indexed 1 to 4.
        /// </summary>
        private double[] Uz_stock;
        private double UA_strat_utile;
        private double[] Uz_strat;
        /// <summary>
        /// Per-zone hourly losses in W for the current hour;
        /// Calcul_temperatures_apres_apports_PAC_et_pertes subtracts them from the zone
        /// temperatures.
        /// </summary>
        private double[] Pez_stock;
        private double[] Pez_stock_h_moins_1;
        private double[] Pez_strat;
        private double[] Pez_strat_h_moins_1;
        /// <summary>
        /// Zone temperatures by [zone, column]; column 0 holds the previous hour's end state and
        /// each later column is a draw, heating or auxiliary step.
        /// </summary>
        private double[,] Tz_strat_i;
        private double[,] Tz_stock_i;
        /// <summary>
        /// Energy left undelivered at the end of this hour, moved to Qw_sto_unit_report_h_moins_1
        /// at the next hour start.
        /// </summary>
        private double Qw_sto_unit_report;
        /// <summary>
        /// End-of-hour stratified tank temperatures, written by
        /// Calcul_temperatures_apres_apports_appoint after the auxiliary heat.
        /// </summary>
        private double[] Tz_strat;
        /// <summary>
        /// End-of-hour storage tank temperatures, written by
        /// Calcul_temperatures_apres_apports_PAC_et_pertes.
        /// </summary>
        private double[] Tz_stock;
        /// <summary>
        /// Sum of the four Pez_stock values; it is added to the heat pump requirement and reported
        /// in Phi_vc.
        /// </summary>
        private double Pe_stock;
        private double Pe_strat;
        /// <summary>
        /// Energy in Wh asked of the heat pump for the stratified tank this hour; 0 means off.
        /// </summary>
        private double Qreq_strat_PAC;
        /// <summary>
        /// Energy in Wh asked of the heat pump for the storage tank this hour.
        /// </summary>
        private double Qreq_stock_PAC;
        /// <summary>
        /// Energy in Wh asked of the auxiliary generator for zones 3 and 4 of the stratified tank.
        /// </summary>
        private double Qreq_strat_app;

        #endregion

        #region Constantes_propres_à_la_PAC


        /// <summary>
        /// Together with C_wg and Dv_boucle_sol, it gives the solar loop heat capacity rate
        /// Dv·Rho_wg·C_wg used by every solar loop and outlet formula.
        /// </summary>
        public const double Rho_wg = 1.039;    // [kg/l] Masse volumique de l'eau à 25°C
        public const double C_wg = 1.038;       // [Wh/kg/K]	Chaleur massique de l'eau à 25°C
        /// <summary>
        /// Multiplies the sky-to-air temperature gap in the night radiation term.
        /// </summary>
        private const double hre = 5.5;       // [W/m²/K] Coefficient d'échanges convectifs
        /// <summary>
        /// Read each hour from the solar loop data; only its cosine enters, as the night radiation
        /// factor.
        /// </summary>
        private double Beta;                  // [°] Inclinaison du plan des capteurs solaires sur l'horizontal */
        /// <summary>
        /// Taken each hour as the Pmax reported by Generateur_Ballon[0] after a zero-demand run.
        /// </summary>
        private double Isr_star;              // [W/m²] Apport solaire reporté sur le plan des capteurs */
        /// <summary>
        /// Last hour's heat pump outlet less one pipe loss.
        /// </summary>
        private double Tentree_capteur;       // [°C] Température d'entrée de la boucle solaire dans le champ de capteurs
        private double Tsortie_capteur;       // [°C] Température de sortie de la boucle solaire du champ de capteurs
        /// <summary>
        /// Set once from Rdim in Initialise_Boucle_Solaire.
        /// </summary>
        private double Dv_boucle_sol;         // [l/h] Débit de la boucle solaire
        /// <summary>
        /// Zero by day; at night it is computed from sky and air temperatures.
        /// </summary>
        private double Qer_star;              // [W/m²] Rayonnement nocturne 

        /// <summary>
        /// Returned by Calcul_boucle_solaire and used as the heat pump upstream temperature.
        /// </summary>
        private double Tsortie_boucle_sol;    // [°C] Température de retour de la boucle solaire en sortie de pompe

        // Déclarations du compteur de chauffe
        public int flag;
        #endregion

        #region Variables_du_moteur

        //* Déclaration de l'objet _Data */
        public Jalvavik_Data _Data;

        // Initialisations générales
        private E_Id_En_Gen Id_En_Gen_PAC;

        // Variables propres au moteur
        private double Tentree_PAC;
        /// <summary>
        /// Read each hour the storage tank call has capacity left; Qfou_PAC_stock is divided by it
        /// to give the load ratio.
        /// </summary>
        private double Pmax_Geopac;         // [W] // Puissance maximale de la PAC Geopac
        /// <summary>
        /// Consumption of the Geopacsystem generator under zero demand, captured at the first step
        /// and subtracted from the storage tank consumption.
        /// </summary>
        private double Paux_Geopac;         // [W] // Consommation auxiliare de la PAC Geopac chargée sur la zone basse du ballon de stockage


        // Initialisations générales
        private E_Id_En_Gen Id_En_Gen_app;
        /// <summary>
        /// When it is Service_mixte, the auxiliary downstream temperature is raised by the expected
        /// heating.
        /// </summary>
        private RT_Types_Fonctionnements_Generateur Id_Fou_Gen_app;
        /// <summary>
        /// Copied to Qprelec at the end of Run_Ecs.
        /// </summary>
        private double Qpr_elec_app;

        // Variables propres au moteur
        private double Theta_aval_app;
        /// <summary>
        /// Auxiliary consumption, added to Q_cons and booked under the auxiliary energy.
        /// </summary>
        private double Qcons_app_strat;
        /// <summary>
        /// Auxiliary heat delivered to zone 3 of the stratified tank.
        /// </summary>
        private double Qfou_app_strat;
        private double Tcharge_app;
        private double Waux_pro_app;
        private double Pmax_app;

        // Variables propres à Titre_V_PAC_Boostr_Ballon_Eff et à Titre_V_PAC_Boostr_Ballon
        public const double COP_util_max = 3.4; ///<summary>Limite COP utile Titre V selon méthode de mesure DTU 60.1 §F.2.1.2.2</summary>
        /// <summary>
        /// Below this upstream temperature the heat pump delivers nothing.
        /// </summary>
        public const double Theta_min_am = -10; ///<summary>Limite basse des tableaux de performance ou la puissance peut être reliée linéairement.</summary>
        /// <summary>
        /// Above this the heat pump delivers nothing; between 48.5 and 75 °C the interpolation
        /// clamps to the last upstream column.
        /// </summary>
        public const double Theta_max_am = 75;  ///<summary>Limite haute des tableaux de performance ou la puissance peut être reliée linéairement.</summary>
        /// <summary>
        /// Sum of the stratified and storage load ratios from the last Run_Ecs; the Jalvaviksystem
        /// Waux_Pro formula reads it before it is updated for the hour.
        /// </summary>
        private double Tcharge_PAC;

        // Variables propres à Titre_V_PAC_Boostr_Ballon_Eff
        private double COP_pc;
        /// <summary>
        /// Absorbed power in W after the ×1000 applied to TableauPabs.
        /// </summary>
        private double Pabs_pc;
        /// <summary>
        /// Heat pump auxiliary power in W from Initialise_PAC; it is charged to the stratified tank
        /// call only.
        /// </summary>
        private double Paux;
        /// <summary>
        /// Requirement divided by Rdim; results are multiplied by Rdim again.
        /// </summary>
        private double Qreq_act;
        /// <summary>
        /// Share of heat pump power left after the stratified tank call (1 minus its load ratio);
        /// it caps the storage tank call and turns it off at 0.
        /// </summary>
        private double Rpuis_dispo;
        /// <summary>
        /// Heat pump outlet at the end of the last hour, the start point of the solar loop inlet
        /// calculation.
        /// </summary>
        private double Tsortie_PAC_h_moins_1;
        /// <summary>
        /// Set at the end of the storage tank heat pump call; it becomes Tsortie_PAC_h_moins_1 at
        /// the next hour start.
        /// </summary>
        private double Tsortie_PAC;

        // Variables propres à la production d'ECS 
        private double Tcharge_PAC_h_moins_1;

        // Variables de debug qualifiées en exposées dans le TraceXML
        private double Qcons_PAC_strat;
        /// <summary>
        /// Heat pump heat delivered to zone 1 of the stratified tank, already multiplied by Rdim.
        /// </summary>
        private double Qfou_PAC_strat;
        /// <summary>
        /// Stratified tank load ratio; in Geopacsystem it comes from the generator and sets
        /// Rpuis_dispo.
        /// </summary>
        private double Tcharge_PAC_strat;
        /// <summary>
        /// Heat drawn from the solar loop by the stratified tank call; it lowers Tsortie_PAC.
        /// </summary>
        private double Phi_sout_PAC_strat;
        /// <summary>
        /// Circulator power scaled by the load ratio; Geopacsystem leaves it unset.
        /// </summary>
        private double Waux_pro_PAC_strat;

        // Variables de debug qualifiées en exposées dans le TraceXML (fin)
        private double Qcons_PAC_stock;
        /// <summary>
        /// Heat pump heat delivered to zone 1 of the storage tank.
        /// </summary>
        private double Qfou_PAC_stock;
        /// <summary>
        /// Storage tank load ratio; it is added to Tcharge_PAC_strat to form Tcharge_PAC.
        /// </summary>
        private double Tcharge_PAC_stock;
        /// <summary>
        /// Heat drawn from the solar loop by the storage tank call.
        /// </summary>
        private double Phi_sout_PAC_stock;
        /// <summary>
        /// Geopacsystem sets it to 0 at the first step and leaves it there.
        /// </summary>
        private double Waux_pro_PAC_stock;

        #endregion

        #region Initialisations_des_ballons_de_stockage

        /// <summary>
        /// Builds zone volumes, start temperatures, loss coefficients and start losses; it must run
        /// before any hourly call, since every later method indexes these arrays. Slot 0 of each
        /// five-element array is unused: zone 1 takes incoming water, and zone 4 of the stratified
        /// tank is where water is drawn.
        /// </summary>
        private void Initialise_Ballons_Stockage()
        {
            #region Initialisation_Zones_Ballons

            // [l] Volume des zones
            Vz_strat = new double[5];
            // Each storage zone holds a quarter of the tank, e.g. 50 l each for 200 l.
            Vz_stock = new double[5];
            // Zones 1 and 2 share the lower (1 − f_aux) part equally, and zones 3 and 4 share the
            // f_aux part.
            Vz_strat[1] = (1 - f_aux) * _Data.Vtot_strat / 2;
            Vz_strat[2] = Vz_strat[1];
            Vz_strat[3] = f_aux * _Data.Vtot_strat / 2;
            Vz_strat[4] = Vz_strat[3];
            for (int i = 1; i < 5; ++i)
            { Vz_stock[i] = _Data.Vtot_stock / 4; }
            // Since f_aux is below 0.5, strat zone 4 is never larger than zone 1; stock zone 1 can
            // still be smaller.
            Vz_min = Math.Min(Vz_strat[1], Vz_strat[4]);
            Vz_min = Math.Min(Vz_min, Vz_stock[1]);
            // With 300 l and 200 l, Vz_min is 49.5 l and Nb_iter is floor(500 / 49.5) = 10.
            Nb_iter = Math.Floor((_Data.Vtot_strat + _Data.Vtot_stock) / Vz_min);

            // [°C] Température des zones
            Tz_strat = new double[5];
            Tz_stock = new double[5];
            Tz_strat_h_moins_1 = new double[5];
            Tz_strat_h_moins_2 = new double[5];
            Tz_stock_h_moins_1 = new double[5];
            Tz_stock_h_moins_2 = new double[5];
            for (int i = 1; i < 5; ++i)
            {
                // Flat history at the setpoint makes the first-hour "zone warming" test (h-2 below
                // h-1) false.
                Tz_strat[i] = Tcons_ball;
                Tz_strat_h_moins_1[i] = Tcons_ball;
                Tz_strat_h_moins_2[i] = Tcons_ball;
                Tz_stock[i] = Tcons_ball;
                Tz_stock_h_moins_1[i] = Tcons_ball;
                Tz_stock_h_moins_2[i] = Tcons_ball;
            }

            // [W/K] Déperditions de chacune des zones du ballon de stockage
            Uz_stock = new double[5];
            Uz_strat = new double[5];
            // Certifiee multiplies the declared UA by 1.1, Justifiee keeps it, and any other
            // status throws.
            switch (_Data.Statut_UA_stock)
            {
                case E_Statut_UA_stock.Certifiee:
                    UA_stock_utile = _Data.UA_stock * 1.1;
                    break;
                case E_Statut_UA_stock.Justifiee:
                    UA_stock_utile = _Data.UA_stock;
                    break;
                default:
                    throw new Exception(String.Format("Statut_UA_stock non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée).", _Data.Name));
            }
            for (int i = 1; i < 5; ++i)
            {
                // Shares UA by volume share; a 2 W/K tank with equal zones gives 0.5 W/K each.
                Uz_stock[i] = UA_stock_utile * Vz_stock[i] / _Data.Vtot_stock;
            }
            switch (_Data.Statut_UA_strat)
            {
                case E_Statut_UA_strat.Certifiee:
                    UA_strat_utile = _Data.UA_strat * 1.1;
                    break;
                case E_Statut_UA_strat.Justifiee:
                    UA_strat_utile = _Data.UA_strat;
                    break;
                default:
                    throw new Exception(String.Format("Statut_UA_strat non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée).", _Data.Name));
            }
            for (int i = 1; i < 5; ++i)
            {
                // Zones 3 and 4 get the f_aux / 2 share of the coefficient, zones 1 and 2 the
                // rest.
                Uz_strat[i] = UA_strat_utile * Vz_strat[i] / _Data.Vtot_strat;
            }

            // [W] Déperditions de chacune des zones du ballon de stockage
            Pez_strat = new double[5];
            Pez_strat_h_moins_1 = new double[5];
            Pez_stock = new double[5];
            Pez_stock_h_moins_1 = new double[5];
            Pe_strat = 0;
            Pe_stock = 0;
            for (int i = 1; i < 5; ++i)
            {
                // These start values stay in force for the whole first hour, because
                // Calcul_pertes_stockage returns early at T_Simul 0; with 0.5 W/K and Theta_amb 20
                // °C each zone loses 15 W.
                Pez_strat[i] = Uz_strat[i] * (50 - Theta_amb); // On calcule les déperditions à 50°C pour l'initialisation.
                Pe_strat = Pe_strat + Pez_strat[i];
                Pez_strat_h_moins_1[i] = Pez_strat[i];
                Pez_stock[i] = Uz_stock[i] * (50 - Theta_amb); // On calcule les déperditions à 50°C pour l'initialisation.
                Pe_stock = Pe_stock + Pez_stock[i];
                Pez_stock_h_moins_1[i] = Pez_stock[i];
            }

            // [L/h] Du report associé au volume de puisage
            Nbh_report = 0;
            #endregion
        }
        #endregion

        #region Initialisation ballon

        /// <summary>
        /// Must run once per hour before Run_Ecs; Tz_stock and Tz_strat still hold the end of the
        /// previous Run_Ecs, so they become the h-1 state here.
        /// </summary>
        private void Init_OnNewHour_Ballons_Stockage()
        {
            // Each h-2 takes the old h-1 before h-1 takes the current value. Array contents are
            // copied, so later in-place writes do not alter the history.
            Tz_stock_h_moins_2 = (double[])Tz_stock_h_moins_1.Clone();
            Tz_stock_h_moins_1 = (double[])Tz_stock.Clone();
            Pez_stock_h_moins_1 = (double[])Pez_stock.Clone();

            Tz_strat_h_moins_2 = (double[])Tz_strat_h_moins_1.Clone();
            Tz_strat_h_moins_1 = (double[])Tz_strat.Clone();
            Pez_strat_h_moins_1 = (double[])Pez_strat.Clone();

            // Moves the carry-over so Calcul_puisage_ECS adds it to this hour's request.
            Qw_sto_unit_report_h_moins_1 = Qw_sto_unit_report;
        }
        #endregion

        #region Calculs ECS

        /// <summary>
        /// Draws the requested energy from zone 4 of the stratified tank in sub-steps of at most
        /// Vz_min litres, pushing each zone's water up one zone and feeding mains water into stock
        /// zone 1. Tecs_max_gen is the lowest zone 4 temperature at which any water is drawn. i is
        /// left at the last draw column for the methods that follow.
        /// </summary>
        private void Calcul_puisage_ECS(double Qreq_ecs, double Tecs_max_gen)
        {

            // Nb_iter + 3 slots: the loop can reach i = Nb_iter + 1 and writes slot i + 1, and
            // Calcul_temperatures_apres_apports_PAC_et_pertes then moves i one column further.
            Qw_sto_unit_i = new double[(int)Nb_iter + 3];
            Qw_sto_unit_report_i = new double[(int)Nb_iter + 3];
            Vp_i = new double[(int)Nb_iter + 3];
            Tz_stock_i = new double[5, (int)Nb_iter + 3];
            Tz_strat_i = new double[5, (int)Nb_iter + 3];

            // [Wh] Énergie d'Eau Chaude Sanitaire à fournir de l'heure précédente plus l'énergie de report.
            Qw_sto_unit_i[1] = Qreq_ecs + Qw_sto_unit_report_h_moins_1;

            // [l] Volume de puisage total
            Vp = 0;

            // Column 0 starts from last hour's end state.
            for (int i = 1; i < 5; ++i)
            {
                Tz_stock_i[i, 0] = Tz_stock_h_moins_1[i];
                Tz_strat_i[i, 0] = Tz_strat_h_moins_1[i];
            }

            // The field i is reset each hour because the column arrays were just reallocated.
            i = 0;
            do
            {
                ++i;
                // [l] Puisage du sous volume de puisage considéré
                if (Tz_strat_i[4, i - 1] >= Tecs_max_gen)
                { // Si Tz_strat_i[4,i-1] >= Tecs_max_Gen on a une zone 4 à température pour fournir les besoins de puisage
                    // 2000 Wh with zone 4 at 55 °C and Teau at 10 °C needs 2000 / (1.163 × 45) ≈
                    // 38.2 l, under a 49.5 l cap, so one sub-step covers it and the remainder is
                    // 0.
                    Vp_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_strat_i[4, i - 1] - Teau.Valeur)), Vz_min);
                    // Remainder is what the drawn volume at zone 4's temperature rise above mains
                    // water could not cover.
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i] - C_w * Vp_i[i] * (Tz_strat_i[4, i - 1] - Teau.Valeur);
                }
                else
                { // La zone 4 n'est pas à température pour fournir les besoins de puisage, on ne puise rien du tout.
                    // With zone 4 too cold nothing is drawn and the request is carried unchanged;
                    // the loop repeats until i passes Nb_iter, and the hour ends with a
                    // carry-over.
                    Vp_i[i] = 0;
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }

                // [°C] Température des zones au i  en fonction de leur puisage
                Tz_strat_i[1, i] = (Tz_strat_i[1, i - 1] * (Vz_strat[1] - Vp_i[i]) + Tz_stock_i[4, i - 1] * Vp_i[i]) / Vz_strat[1];
                // Stock zone 1 mixes with mains water, while strat zone 1 above mixes with stock
                // zone 4 from the previous column, which links the two tanks in series.
                Tz_stock_i[1, i] = (Tz_stock_i[1, i - 1] * (Vz_stock[1] - Vp_i[i]) + Teau.Valeur * Vp_i[i]) / Vz_stock[1];
                for (int j = 2; j < 5; ++j) // On calcule pour les autres zones
                {
                    // Each zone gives up Vp_i litres and takes the same volume from the zone
                    // below; 100 l at 50 °C taking 20 l at 40 °C gives (50 × 80 + 40 × 20) / 100 =
                    // 48 °C.
                    Tz_strat_i[j, i] = (Tz_strat_i[j, i - 1] * (Vz_strat[j] - Vp_i[i]) + Tz_strat_i[j - 1, i - 1] * Vp_i[i]) / Vz_strat[j];
                    Tz_stock_i[j, i] = (Tz_stock_i[j, i - 1] * (Vz_stock[j] - Vp_i[i]) + Tz_stock_i[j - 1, i - 1] * Vp_i[i]) / Vz_stock[j];
                }

                // [l] Cumul du volume puisé
                Vp += Vp_i[i];

                // On mélange les zones si besoin
                Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
                // Mixing after each sub-step means the next zone 4 test sees an ordered profile.
                Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

                // The next sub-step asks only for what this one left.
                Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];
            } while ((i <= Nb_iter) & (Qw_sto_unit_report_i[i] > 0));

            // On calcule les mélanges des zones une dernière fois juste pour être sûr
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            // Repeats the merge on the final column; an ordered column is left unchanged.
            Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

            // Remainders at or below 0.1 Wh are still carried over but do not count as a short
            // hour.
            if (Qw_sto_unit_report_i[i] > 0.1)
            {
                ++Nbh_report;
            }

            // Throws once the running count of short hours passes 24.
            if (Nbh_report > 24) // On a un problème
            {
                throw new Exception(String.Format("La production ECS {0} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.", _Data.Name));
            }

            Qw_sto_unit_report = Qw_sto_unit_report_i[i]; // [Wh]
        }
        #endregion

        #region Calcul_melange_zones
        /// <summary>
        /// Removes temperature inversions in column i (the shared field) by replacing adjacent
        /// zones with their volume-weighted mean until temperatures never decrease from zone 1 to
        /// zone 4. When zone j is warmer than j + 1 the pair is merged, and the merge grows to j +
        /// 2 and j + 3 while the running mean still exceeds the next zone. The array is changed in
        /// place and returned.
        /// </summary>
        private double[,] Calcul_melange_zones(double[,] Tz_i, double[] Vz)
        {

            int j = 1;
            while (!((Tz_i[j, i] <= Tz_i[j + 1, i]) && (Tz_i[j + 1, i] <= Tz_i[j + 2, i]) && (Tz_i[j + 2, i] <= Tz_i[j + 3, i])))
            {
                if ((j + 1 <= 4) && (Tz_i[j, i] > Tz_i[j + 1, i]))
                {
                    // With equal volumes and [55, 50, 56, 57], the pair mean 52.5 is not above 56,
                    // so only zones 1 and 2 become 52.5.
                    if ((j + 2 <= 4) && ((Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]) > Tz_i[j + 2, i]))
                    {
                        if ((j + 3 <= 4) && ((Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]) > Tz_i[j + 3, i]))
                        {
                            // All four zones take the tank's mean temperature.
                            Tz_i[j + 3, i] = Tz_i[j + 2, i] = Tz_i[j + 1, i] = Tz_i[j, i] = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i] + Vz[j + 3] * Tz_i[j + 3, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2] + Vz[j + 3]);

                        }
                        else
                        {
                            Tz_i[j + 2, i] = Tz_i[j + 1, i] = Tz_i[j, i] = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]);

                        }
                    }
                    else
                    {
                        Tz_i[j + 1, i] = Tz_i[j, i] = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]);

                    }
                    // Restarts at zone 1 because a merged block may now be colder than a zone
                    // below it.
                    j = 1;
                }
                else
                {
                    // Zone j is not warmer than j + 1, so the next pair is examined.
                    ++j;
                }
            }

            return (Tz_i);
        }



        #endregion


        #region Calcul pertes de stockage ballon

        /// <summary>
        /// Recomputes per-zone losses from the h-1 temperatures against Theta_amb and totals them
        /// per tank; at T_Simul 0 it keeps the 50 °C start values. A 0.5 W/K zone at 55 °C with
        /// Theta_amb 20 °C loses 17.5 W.
        /// </summary>
        private void Calcul_pertes_stockage()
        {
            if (Cadenceur.T_Simul.Valeur == 0)
            {
                return;
            }
            else
            {
                Pe_strat = 0;
                Pe_stock = 0;
                for (int i = 1; i < 5; ++i)
                {
                    Pez_strat[i] = Uz_strat[i] * (Tz_strat_h_moins_1[i] - Theta_amb);
                    Pe_strat = Pe_strat + Pez_strat[i];

                    Pez_stock[i] = Uz_stock[i] * (Tz_stock_h_moins_1[i] - Theta_amb);
                    Pe_stock = Pe_stock + Pez_stock[i];
                }
            }
        }
        #endregion


        #region Calcul_puissance_requise_ballon_strat_PAC

        /// <summary>
        /// Sets Qreq_strat_PAC, the energy to bring the whole stratified tank to Tcons_ball plus
        /// its hourly loss, or 0 when the heat pump stays off. It reads the post-draw column
        /// this.i, so it must follow Calcul_puisage_ECS and Calcul_pertes_stockage.
        /// </summary>
        private void Calcul_puissance_requise_ballon_strat_PAC()
        {
            double Tmoy_strat_PAC = 0;
            // Threshold is the setpoint plus the drop zone 1's own loss would cause in an hour; 10
            // W in 100.5 l adds 10 / (1.163 × 100.5) ≈ 0.086 K.
            if (Tz_strat_h_moins_1[1] < Tcons_ball + (Pez_strat_h_moins_1[1] / (C_w * Vz_strat[1])))
            {                                                                                                         // Si puisage en cours ou zone remonte et que zone 1 proche consigne : on ne fait pas fonctionner la PAC
                // Heats when water was drawn, when zone 1 is below 50 °C, or when it lies strictly
                // between 50 °C and the setpoint and was warmer at h-1 than at h-2.
                if ((Vp > 0) || (Tz_strat_h_moins_1[1] < 50) || ((50 < Tz_strat_h_moins_1[1]) && (Tz_strat_h_moins_1[1] < Tcons_ball) && (Tz_strat_h_moins_2[1] < Tz_strat_h_moins_1[1])))
                {
                    for (int i = 1; i < 5; ++i)
                    {
                        // Volume-weighted mean of the post-draw zone temperatures.
                        Tmoy_strat_PAC += Vz_strat[i] * Tz_strat_i[i, this.i] / _Data.Vtot_strat;   // Au préalable on calcule la valeur moyenne de la température du ballon de stockage
                    }
                    // A 300 l tank averaging 50 °C with 20 W of losses asks 1.163 × 300 × 5 + 20 =
                    // 1764.5 Wh; a mean above the setpoint can push the sum below 0, hence the
                    // floor.
                    Qreq_strat_PAC = Math.Max(C_w * _Data.Vtot_strat * (Tcons_ball - Tmoy_strat_PAC) + Pe_strat, 0); // [Wh] Puissance abs. équivalente à fournir pour tout le ballon de stockage si besoin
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
        #endregion

        #region Calcul_puissance_requise_ballon_stock_PAC		

        /// <summary>
        /// Same rules as the stratified tank version, applied to the storage tank and writing
        /// Qreq_stock_PAC.
        /// </summary>
        private void Calcul_puissance_requise_ballon_stock_PAC()
        {
            double Tmoy_stock_PAC = 0;

            // Uses the storage tank's zone 1 and its own h-1 loss for the threshold.
            if (Tz_stock_h_moins_1[1] < Tcons_ball + (Pez_stock_h_moins_1[1] / (C_w * Vz_stock[1])))
            {                                                                                                        // Si puisage en cours ou zone remonte et que zone 1 proche consigne : on ne fait pas fonctionner la PAC
                if ((Vp > 0) || (Tz_stock_h_moins_1[1] < 50) || ((50 < Tz_stock_h_moins_1[1]) && (Tz_stock_h_moins_1[1] < Tcons_ball) && (Tz_stock_h_moins_2[1] < Tz_stock_h_moins_1[1])))
                {
                    for (int i = 1; i < 5; ++i)
                    {
                        Tmoy_stock_PAC += Vz_stock[i] * Tz_stock_i[i, this.i] / _Data.Vtot_stock;       // Au préalable on calcule la valeur moyenne de la température du ballon de stockage
                    }
                    // The storage tank's losses are added so the heat pump also covers the hour's
                    // loss.
                    Qreq_stock_PAC = Math.Max((C_w * _Data.Vtot_stock * (Tcons_ball - Tmoy_stock_PAC)) + Pe_stock, 0);    // [Wh] Puissance abs. équivalente à fournir pour tout le ballon de stockage si besoin                  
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
        #endregion

        #region Calcul_temperatures_apres_apports_PAC_et_pertes

        /// <summary>
        /// Advances i to a new column, applies one hour of heat pump input to zone 1 of each tank
        /// and losses to every zone, then mixes. Both Qfou_PAC values must already be set for the
        /// hour. Only Tz_stock is final here; the stratified tank is finished by
        /// Calcul_temperatures_apres_apports_appoint.
        /// </summary>
        private void Calcul_temperatures_apres_apports_PAC_et_pertes()
        {
            ++i;
            // 1000 W delivered with a 5 W loss in 100.5 l raises zone 1 by 995 / (1.163 × 100.5) ≈
            // 8.51 K.
            Tz_strat_i[1, i] = Tz_strat_i[1, i - 1] + (Qfou_PAC_strat - Pez_strat[1]) / (C_w * Vz_strat[1]);
            Tz_stock_i[1, i] = Tz_stock_i[1, i - 1] + (Qfou_PAC_stock - Pez_stock[1]) / (C_w * Vz_stock[1]);
            for (int j = 2; j < 5; ++j)
            {
                // Zones 2 to 4 receive no heat pump input, only their own loss.
                Tz_strat_i[j, i] = Tz_strat_i[j, i - 1] - Pez_strat[j] / (C_w * Vz_strat[j]);
                Tz_stock_i[j, i] = Tz_stock_i[j, i - 1] - Pez_stock[j] / (C_w * Vz_stock[j]);
            }
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);
            // The stratified tank is copied only after the auxiliary step.
            for (int k = 1; k < 5; ++k)
            {
                Tz_stock[k] = Tz_stock_i[k, i];
            }
        }
        #endregion

        #region Calcul_puissance_requise_ballon_strat_appoint

        /// <summary>
        /// Sets Qreq_strat_app from zone 3's history and the mean of zones 3 and 4 in the current
        /// column, which is now the post-heat-pump one. Unlike the heat pump requirement, no loss
        /// term is added.
        /// </summary>
        private void Calcul_puissance_requise_ballon_strat_appoint()
        {
            double Tmoy_strat_app = 0;
            // Same threshold logic as the heat pump tests, applied to zone 3.
            if (Tz_strat_h_moins_1[3] < Tcons_ball + (Pez_strat_h_moins_1[3] / (C_w * Vz_strat[3])))
            { // Si puisage en cours ou zone remonte et que zone 3 proche consigne : on ne fait pas appoint
                if ((Vp > 0) || (Tz_strat_h_moins_1[3] < 50) || ((50 < Tz_strat_h_moins_1[3]) && (Tz_strat_h_moins_1[3] < Tcons_ball) && (Tz_strat_h_moins_2[3] < Tz_strat_h_moins_1[3])))
                {
                    for (int i = 3; i < 5; ++i)
                    {
                        Tmoy_strat_app = Tmoy_strat_app + Vz_strat[i] * Tz_strat_i[i, this.i] / (Vz_strat[3] + Vz_strat[4]); // Température partie haute  
                    }
                    // Zones 3 and 4 totalling 99 l with a mean of 52 °C ask 1.163 × 99 × 3 ≈ 345.4
                    // Wh.
                    Qreq_strat_app = Math.Max(C_w * (Vz_strat[3] + Vz_strat[4]) * (Tcons_ball - Tmoy_strat_app), 0); // [Wh] Puissance abs. équivalente à fournir pour tout le ballon de stockage si besoin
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

        #endregion

        #region Calcul_temperatures_apres_apports_appoint

        /// <summary>
        /// Adds the auxiliary heat to zone 3 in the current column without advancing i, mixes, and
        /// stores the result as the hour's end state of the stratified tank. 345 Wh into 49.5 l
        /// raises zone 3 by about 6.0 K before mixing.
        /// </summary>
        private void Calcul_temperatures_apres_apports_appoint()
        {
            Tz_strat_i[3, i] = Tz_strat_i[3, i] + Qfou_app_strat / (C_w * Vz_strat[3]);
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            for (int i = 1; i < 5; ++i)
            {
                Tz_strat[i] = Tz_strat_i[i, this.i];
            }
        }

        #endregion

        #region Initialisation_boucle_solaire

        /// <summary>
        /// Rdim 2 gives 3000 l/h.
        /// </summary>
        private void Initialise_Boucle_Solaire()
        {
            Dv_boucle_sol = (_Data.Rdim + 1) * 1000;                          // [l/h] Débit de la boucle solaire
        }
        #endregion

        #region Init_OnNewHour_Boucle_Solaire

        /// <summary>
        /// Runs each hour for Jalvaviksystem: it requires solar loop data on Generateur_Ballon[0],
        /// reads Beta, and runs the loop with zero demand so its Pmax can be read as the irradiance
        /// on the collector plane.
        /// </summary>
        private void Init_OnNewHour_Boucle_Solaire()
        {
            // Any other generator at index 0 throws an ArgumentException.
            if (!(Generateur_Ballon[0].Generateur_Pour_Stockage.Data is Jalvavik_Boucle_Solaire_Data))
            {
                throw new System.ArgumentException("La boucle solaire connectée doit être la boucle solaire du Titre V JALVAVIK.");
            }

            Beta = (Generateur_Ballon[0].Generateur_Pour_Stockage.Data as Jalvavik_Boucle_Solaire_Data).Beta;
            // The zero-demand run refreshes the loop's outputs before Pmax is read.
            Generateur_Ballon[0].Run_Ecs(0, 0, 0);
            Isr_star = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
        }
        #endregion

        #region Calcul_boucle_solaire

        /// <summary>
        /// Computes the solar loop temperature delivered to the heat pump from last hour's heat
        /// pump outlet, using the climate outputs of this hour.
        /// </summary>
        private double Calcul_boucle_solaire()
        {
            // [°C] Température d'entrée de la boucle solaire dans le champ de capteurs
            Tentree_capteur = Tsortie_PAC_h_moins_1 - _Data.Ue * (Tsortie_PAC_h_moins_1 - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);

            // [W/m²] Rayonnement nocturne
            if (Hauteur_soleil.Valeur > 0.01)                                       // Si en jour
            {
                // By day (sun height above 0.01) there is no night radiation term.
                Qer_star = 0;
            }
            else
            {
                // Sky-to-air gap times the cosine of the tilt, clipped at 0.
                Qer_star = hre * (Te_ciel.Valeur - Theta_ext.Valeur) * Math.Max(Math.Cos(Beta * Math.PI / 180), 0);
            }

            // [°C] Température de sortie de la boucle solaire du champ de capteurs
            Tsortie_capteur = (_Data.S_capteur * (1 - _Data.Rat_capt_masq / 100) * (Qer_star + Isr_star * _Data.Eta_0 * _Data.K_theta * (1 - _Data.bu * V_vent.Valeur)) + _Data.S_capteur * (_Data.b1 + _Data.b2 * V_vent.Valeur) * (Theta_ext.Valeur - Tentree_capteur / 2) + Dv_boucle_sol * Rho_wg * C_wg * Tentree_capteur) / (Dv_boucle_sol * Rho_wg * C_wg + (_Data.b1 + _Data.b2 * V_vent.Valeur) * _Data.S_capteur / 2);

            // [°C] Température de retour de la boucle solaire en sortie de pompe
            Tsortie_boucle_sol = Tsortie_capteur - _Data.Ue * (Tsortie_capteur - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);
            // Tsortie_capteur solves m·c·(Tout − Tin) = S·gains − S·(b1 + b2·V)·((Tin + Tout) / 2
            // − Text) for Tout, with m·c = Dv·Rho_wg·C_wg; only the gains carry the mask ratio.
            // Each pipe leg removes Ue·(T − Text) / (2·m·c): Ue 10 W/K, 40 °C, 0 °C outside and
            // 3000 l/h give about 0.062 K.
            return Tsortie_boucle_sol;
        }
        #endregion


        #region Requis_classe_Jalvavik_Moteur
        /// <summary>
        /// Creates the two consumption containers that Run_Ecs fills by energy index.
        /// </summary>
        public Jalvavik_Moteur()
        {
            drapeau_Q_cef_ECS = 0;
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            flag = 0;
        }
        public int Id_Parent_Production_Stockage { get; set; }
        ~Jalvavik_Moteur() // Ajout du destructeur Jalvavik_Moteur
        {
            Q_Cef_Ecs = null; // On met à null Q_Cef_Ecs
            Q_Cef_Ch = null; // On met à null Q_Cef_Ch
        }
        #endregion

        #region Calcul Jalvavik_Moteur

        public int drapeau_Q_cef_ECS { get; set; }
        #endregion
        #region Requis_classe_Jalvavik_Moteur
        /// <summary>
        /// Setter casts to Jalvavik_Data, so any other NORBEMEX_Data_Generateur raises
        /// InvalidCastException.
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            set { _Data = (Jalvavik_Data)value; }
        }

        /// <summary>
        /// Index 0 is the solar loop (Jalvaviksystem) or the heat pump generator (Geopacsystem);
        /// index 1 is the auxiliary. Both are read every hour.
        /// </summary>
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }
        /// <summary>
        /// Passed on to the auxiliary when this engine runs as Service_mixte.
        /// </summary>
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
        public double Q_cons
        {
            get;
            internal set;
        }
        public double Q_fou { get; set; }
        public double R_fonctecs { get; internal set; }
        public double Taux_Charge { get; internal set; }
        /// <summary>
        /// Used for every loss; it must be set before Initialise because the start losses read it.
        /// </summary>
        public double Theta_amb { get; set; }
        public double Waux_Pro { get; internal set; }

        /// <summary>
        /// Jalvaviksystem builds tanks, solar loop and heat pump tables; Geopacsystem builds only
        /// the tanks, since its heat pump is Generateur_Ballon[0].
        /// </summary>
        public void Initialise()
        {
            // Heat pump consumption is always booked as electricity.
            Id_En_Gen_PAC = E_Id_En_Gen.elec; // La PAC du Titre V ne peut être que l'électricité

            switch (_Data.Type_Systeme)
            {
                case E_Type_systeme.Jalvaviksystem:
                    Initialise_Ballons_Stockage();
                    Initialise_Boucle_Solaire();
                    Initialise_PAC();
                    break;
                case E_Type_systeme.Geopacsystem:
                    Initialise_Ballons_Stockage();
                    break;
                default:
                    throw new Exception(String.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name)); ;
            }
        }

        /// <summary>
        /// Hourly start: it shifts tank history and, for Jalvaviksystem, refreshes the solar loop
        /// and heat pump outlet. At the first step it checks the generators, and every hour it
        /// passes IdEcs_Seul to the auxiliary.
        /// </summary>
        public void Init_OnNewHour(Object sender, EventArgs e)
        {
            switch (_Data.Type_Systeme)
            {
                case E_Type_systeme.Jalvaviksystem:
                    Init_OnNewHour_Ballons_Stockage();
                    Init_OnNewHour_Boucle_Solaire();
                    Init_OnNewHour_PAC();
                    break;
                case E_Type_systeme.Geopacsystem:
                    // Checked only once: Geopacsystem needs an electric, single-service generator
                    // at index 0.
                    if (Cadenceur.T_Simul.Valeur == 0)
                    {
                        string NomGenerateurinterne = Generateur_Ballon[0].Generateur_Pour_Stockage.Data.Name;
                        if (!(Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen == E_Id_En_Gen.elec && Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Simple_service))
                        {
                            throw new Exception(String.Format("Le générateur {0} connecté au Titre V Geopacsystem doit être un générateur thermodynamique à compression électrique simple service (ECS uniquement) de marque Jalsarel.", NomGenerateurinterne));
                        }
                    }
                    Init_OnNewHour_Ballons_Stockage();
                    break;
                default:
                    throw new Exception(String.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name)); ;
            }

            // Vérification du flux de production obligatoire : présence d'un générateur d'appoint connecté
            if (Cadenceur.T_Simul.Valeur == 0)
            {
                // At the first step the engine throws unless at least one auxiliary source is
                // connected.
                if (_Data.Source_Ballon_Appoint_Collection.Count == 0)
                {
                    throw new Exception(String.Format("Aucun générateur d'appoint n'est connecté à {0}. L'association d'un générateur d'appoint à {0} est obligatoire.", _Data.Name));
                }
            }

            //Passer les infos de la Pac au générateur appoint mono générateur pour transporter les Te a assurer(traitement différent de celui prévu pour la pac)
            if (Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Simple_service)
                ((Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul) = 1;
            else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Service_mixte)
                ((Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul) = IdEcs_Seul;                                    


        }

        /// <summary>
        /// Sun height separates day from night in the night radiation term.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Hauteur_soleil)]
        public ISortieMoteur<double> Hauteur_soleil { get; set; }

        /// <summary>
        /// Wind speed reduces collector gains through bu and raises losses through b2.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.V_Vent_gen)]
        public ISortieMoteur<double> V_vent { get; set; }

        /// <summary>
        /// Sky temperature feeds the night radiation term.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Te_ciel)]
        public ISortieMoteur<double> Te_ciel { get; set; }

        /// <summary>
        /// Outdoor temperature drives collector and pipe losses, and is the heat pump outlet at the
        /// first hour.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        /// <summary>
        /// Mains water temperature enters stock zone 1 and sets the energy per drawn litre.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Teau { get; set; }


        #region Variables_Generées_Jalvavik_Geopac

        /// <summary>
        /// Upstream temperature axis for the columns of both matrices, ascending.
        /// </summary>
        public double[] TableauGenereValTempAmont { get; private set; }

        /// <summary>
        /// Downstream temperature axis for the rows of both matrices, ascending.
        /// </summary>
        public double[] TableauGenereValTempAval { get; private set; }


        /// <summary>
        /// COP matrix indexed [downstream row, upstream column]; the pivot sits at row 4 (45 °C)
        /// and column 2 (8.5 °C).
        /// </summary>
        public double[,] TableauPerformance { get; private set; }


        /// <summary>
        /// Absorbed power matrix in kW, laid out like TableauPerformance and multiplied by 1000 at
        /// use.
        /// </summary>
        public double[,] TableauPabs { get; private set; }

        #endregion


        #region Initialisation_PAC	
        /// <summary>
        /// Derives the pivot and 65 °C COP from the performance status, fills both 7×5 matrices by
        /// scaling the pivot values with fixed ratios, and sets Paux. It runs only for
        /// Jalvaviksystem.
        /// </summary>
        private void Initialise_PAC()
        {

            double COP_pivot_min_TRV_utile;
            // Stays 0 for D__Office and Titre_V, whose tables do not use it.
            double COP_45_min_TRV_utile = 0;

            switch (_Data.Statut_Performances)
            {

                // Certified values are used as declared.
                case E_Statut_Performances.Certifie:
                    COP_pivot_min_TRV_utile = _Data.COP_pivot;
                    COP_45_min_TRV_utile = _Data.COP_10_65; //45 == 10/65
                    break;
                case E_Statut_Performances.Justifie:    // Abattement de 10%

                    // Justified values lose 10 %.
                    COP_pivot_min_TRV_utile = _Data.COP_pivot * (1 - 0.1);
                    COP_45_min_TRV_utile = _Data.COP_10_65 * (1 - 0.1); //45 == 10/65
                    break;

                case E_Statut_Performances.D__Office: // Abattement tarif réglementaire Titre V

                    // Loses 20 % and is capped at COP_util_max; 4.5 becomes min(3.6, 3.4) = 3.4.
                    COP_pivot_min_TRV_utile = Math.Min(_Data.COP_pivot * (1 - 0.2), COP_util_max);
                    break;

                case E_Statut_Performances.Titre_V:

                    // Fixed COP; the declared COP is not read.
                    COP_pivot_min_TRV_utile = 2.72; // Valeur par défaut pour ce cas

                    break;
                default:
                    throw new Exception(String.Format("Statut_Performances non valide dans {0}. Voulu : 0 (Certifie) ou 1 (Justifie).", _Data.Name)); ;

            }

            // Absorbed powers are used as declared whatever the status.
            double Pabs_pivot_min_TRV_utile = _Data.Pabs_pivot;          // [W]
            double Pabs_45_min_TRV_utile = _Data.Pabs_10_65;       // [W]

            // Neither axis is a superset of the other; the 55 °C row exists only as a downstream
            // value.
            TableauGenereValTempAmont = new double[] { -6.5, -1.5, 8.5, 18.5, 48.5 };
            TableauGenereValTempAval = new double[] { 5, 15, 25, 35, 45, 55, 65 };

            // Column ratios from -6.5 to 48.5 °C upstream: 0.7, 0.8, 1, 1.2, 1.8 around the 8.5 °C
            // pivot column.
            double Ratio_COP_5 = 0.70; //X5p/Xpivot
            double Ratio_COP_15 = 0.80; //X15p/Xpivot
            double Ratio_COP_25 = 1.20; //X25p/Xpivot
            double Ratio_COP_35 = 1.80; //X35p/Xpivot
            // The Ratio_Pabs_0 to Ratio_Pabs_20 values scale the COP rows at 5 to 35 °C
            // downstream.
            double Ratio_Pabs_0 = 1.6;
            double Ratio_Pabs_7 = 1.5;
            double Ratio_Pabs_12 = 1.4;
            double Ratio_Pabs_20 = 1.2;
            double Ratio_Pabs_20_45 = 0.80;
            double Ratio_Pabs_20_55 = 0.60;
            double Ratio_Pabs_25 = 0.80;
            double Ratio_Pabs_30 = 0.90;
            double Ratio_Pabs_35 = 1.10;
            double Ratio_Pabs_45 = 1.40;
            double Ratio_Pabs_20_H1 = 1.4;
            double Ratio_Pabs_20_H2 = 1.3;
            double Ratio_Pabs_20_H3 = 1.2;
            double Ratio_Pabs_20_H4 = 1.1;
            double Ratio_Pabs_20_H6 = 0.9;
            double Ratio_Pabs_20_H7 = 0.8;


            // Only these two statuses use the declared 65 °C values for the last two rows.
            if (_Data.Statut_Performances == E_Statut_Performances.Certifie || _Data.Statut_Performances == E_Statut_Performances.Justifie)
            {
                // On interpole  
                double COP_pivot_min_TRV_utile_10 = Tcons_ball * (COP_45_min_TRV_utile - COP_pivot_min_TRV_utile) / 20 - (COP_45_min_TRV_utile * 45 - COP_pivot_min_TRV_utile * 65) / 20;
                // The line through (45 °C, pivot) and (65 °C, 10/65 value) evaluated at
                // Tcons_ball; COP 3.0 and 2.0 give 2.5 in the 55 °C row.
                double Pabs_pivot_min_TRV_utile_10 = Tcons_ball * (Pabs_45_min_TRV_utile - Pabs_pivot_min_TRV_utile) / 20 - (Pabs_45_min_TRV_utile * 45 - Pabs_pivot_min_TRV_utile * 65) / 20;
                // A pivot COP of 3 at 18.5 °C upstream and 15 °C downstream gives 3 × 1.2 × 1.5 =
                // 5.4.
                TableauPerformance = new double[,]
                {   {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_0, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_0, COP_pivot_min_TRV_utile*Ratio_Pabs_0, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_0, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_0},
                    {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_7, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_7, COP_pivot_min_TRV_utile*Ratio_Pabs_7, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_7, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_7},
                    {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_12, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_12, COP_pivot_min_TRV_utile*Ratio_Pabs_12, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_12, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_12},
                    {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_20, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_20, COP_pivot_min_TRV_utile*Ratio_Pabs_20, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_20, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_20},
                    {COP_pivot_min_TRV_utile*Ratio_COP_5, COP_pivot_min_TRV_utile*Ratio_COP_15, COP_pivot_min_TRV_utile, COP_pivot_min_TRV_utile*Ratio_COP_25, COP_pivot_min_TRV_utile*Ratio_COP_35},
                    {COP_pivot_min_TRV_utile_10*Ratio_COP_5, COP_pivot_min_TRV_utile_10*Ratio_COP_15, COP_pivot_min_TRV_utile_10, COP_pivot_min_TRV_utile_10*Ratio_COP_25, COP_pivot_min_TRV_utile_10*Ratio_COP_35},
                    {COP_45_min_TRV_utile*Ratio_COP_5, COP_45_min_TRV_utile*Ratio_COP_15, COP_45_min_TRV_utile, COP_45_min_TRV_utile*Ratio_COP_25, COP_45_min_TRV_utile*Ratio_COP_35}};

                // Columns scale by 0.8, 0.9, 1, 1.1, 1.4, and rows 0 to 3 by the H1 to H4 ratios.
                TableauPabs = new double[7, 5] {{Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H1, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H1, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H1, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H1, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H1},
                    {Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H2, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H2, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H2, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H2, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H2},
                    {Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H3, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H3, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H3, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H3, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H3},
                    {Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H4, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H4, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H4, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H4, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H4},
                    {Pabs_pivot_min_TRV_utile*Ratio_Pabs_25, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30, Pabs_pivot_min_TRV_utile, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45},
                    {Pabs_pivot_min_TRV_utile_10*Ratio_Pabs_25, Pabs_pivot_min_TRV_utile_10*Ratio_Pabs_30, Pabs_pivot_min_TRV_utile_10, Pabs_pivot_min_TRV_utile_10*Ratio_Pabs_35, Pabs_pivot_min_TRV_utile_10*Ratio_Pabs_45},
                    {Pabs_45_min_TRV_utile*Ratio_Pabs_25, Pabs_45_min_TRV_utile*Ratio_Pabs_30, Pabs_45_min_TRV_utile, Pabs_45_min_TRV_utile*Ratio_Pabs_35, Pabs_45_min_TRV_utile*Ratio_Pabs_45},
                };
            }
            else // Statut_Performances D__Office ou Titre_V
            {
                // Without declared 65 °C values, the 55 and 65 °C rows scale the pivot by 0.8 and
                // 0.6.
                TableauPerformance = new double[,]

                {
                    // 1 ligne : 5 °C aval
                    {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_0, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_0, COP_pivot_min_TRV_utile*Ratio_Pabs_0, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_0, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_0},
                    // 2 ligne : 15 °C aval
                     {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_7, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_7, COP_pivot_min_TRV_utile*Ratio_Pabs_7, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_7, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_7},
                    //  3 ligne : 25 °C aval
                     {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_12, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_12, COP_pivot_min_TRV_utile*Ratio_Pabs_12, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_12, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_12},
                    // 4 ligne : 35 °C aval
                     {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_20, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_20, COP_pivot_min_TRV_utile*Ratio_Pabs_20, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_20, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_20},
                    // 5 ligne : 45 °C aval
                     {COP_pivot_min_TRV_utile*Ratio_COP_5, COP_pivot_min_TRV_utile*Ratio_COP_15, COP_pivot_min_TRV_utile, COP_pivot_min_TRV_utile*Ratio_COP_25, COP_pivot_min_TRV_utile*Ratio_COP_35},
                    // 6 ligne : 55 °C aval
                      {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_20_45, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_20_45, COP_pivot_min_TRV_utile*Ratio_Pabs_20_45, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_20_45, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_20_45},
                     // 7 ligne : 65 °C aval
                      {COP_pivot_min_TRV_utile*Ratio_COP_5*Ratio_Pabs_20_55, COP_pivot_min_TRV_utile*Ratio_COP_15*Ratio_Pabs_20_55, COP_pivot_min_TRV_utile*Ratio_Pabs_20_55, COP_pivot_min_TRV_utile*Ratio_COP_25*Ratio_Pabs_20_55, COP_pivot_min_TRV_utile*Ratio_COP_35*Ratio_Pabs_20_55 }
                  };

                // The 55 and 65 °C rows use the H6 and H7 ratios.
                TableauPabs = new double[,] {
                    // 1 ligne : 5 °C aval
                   { Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H1, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H1, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H1, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H1, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H1 },
                    // 2 ligne : 15 °C aval
                    { Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H2, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H2, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H2, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H2, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H2 },
                   // 3 ligne : 25 °C aval
                    { Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H3, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H3, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H3, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H3, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H3 },
                    // 4 ligne : 35 °C aval
                    { Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H4, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H4, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H4, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H4, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H4 },
                     // 5 ligne : 45 °C aval
                   { Pabs_pivot_min_TRV_utile*Ratio_Pabs_25, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30, Pabs_pivot_min_TRV_utile, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45 },
                    // 6 ligne : 55 °C aval
                   { Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H6, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H6, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H6, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H6, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H6 },
                    // 7 ligne : 65 °C aval
                   { Pabs_pivot_min_TRV_utile*Ratio_Pabs_25*Ratio_Pabs_20_H7, Pabs_pivot_min_TRV_utile*Ratio_Pabs_30*Ratio_Pabs_20_H7, Pabs_pivot_min_TRV_utile*Ratio_Pabs_20_H7, Pabs_pivot_min_TRV_utile*Ratio_Pabs_35*Ratio_Pabs_20_H7, Pabs_pivot_min_TRV_utile*Ratio_Pabs_45*Ratio_Pabs_20_H7 },
                };
            }

            // Pabs_pivot 1 kW with Taux 0.05 gives 50 W.
            Paux = Pabs_pivot_min_TRV_utile * _Data.Taux * 1000;                  // [W] // Puissance auxiliaire de la pac
        }
        #endregion


        #region Init_OnNewHour_PAC

        /// <summary>
        /// At the first step the heat pump outlet starts at the outdoor temperature; later it takes
        /// the value left by the last Run_Ecs.
        /// </summary>
        private void Init_OnNewHour_PAC()
        {
            if (Cadenceur.T_Simul.Valeur == 0)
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

        #endregion


        #region Calcul_puissance_fournie_ballon_strat_PAC
        /// <summary>
        /// Heat pump model for the stratified tank: it caps the heat at Pmax = Pabs·COP
        /// interpolated at the given temperatures, derives consumption from the load ratio, and
        /// sets Rpuis_dispo for the storage tank call, which must come next.
        /// </summary>
        private void Calcul_puissance_fournie_ballon_strat_PAC(double aQreq,//                       // [Wh] Besoin de stockage
                                                    double aTheta_aval,//                       // [°C] Température aval
                                                    double aTheta_amont)//                       // [°C] Température amont
        {
            // Results are multiplied back by Rdim below.
            Qreq_act = aQreq / _Data.Rdim;

            double Qprodrec_abs;
            double Qcons_e;
            double Rcharg_pc;
            double Rpuis_abs;

            // Calcul de Qprodrec_abs (puissance à l'echangeur d'une PAC)
            if ((Qreq_act == 0) || (aTheta_amont < Theta_min_am) || (aTheta_amont > Theta_max_am)) // Protection ou la puissance és nulle ou température hors limite.
            {
                Rpuis_abs = 0;
                Rcharg_pc = 0;
                Qcons_e = Paux;
                Qprodrec_abs = 0;
            }
            else
            {
                // Upstream comes before downstream, matching the helper's parameter order.
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);

                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval) * 1000;
                // Pabs 1000 W with COP 3 gives 3000 W.
                double Pmax = Pabs_pc * COP_pc;                                                         // [W] // Puissance maximale de la PAC
                // The heat pump never delivers more than asked or more than Pmax.
                Qprodrec_abs = Math.Min(Qreq_act, Pmax);

                // 1500 Wh asked of 3000 W gives 0.5.
                Rcharg_pc = Qprodrec_abs / Pmax;

                // Calcul de Pcons_elec (consommation électrique à la PAC)
                double Val_vap_refroi_abs = Pmax * 1;                                                    // [W] // Pertes thermiques cycle thermodynamique (end)  
                // The chain below reduces to (Pabs − Paux)·R + Paux + (Pabs − Paux)·0.5·R·(1 − R)
                // / 26, with R = Rcharg_pc.
                double Qprodrec_abs_maxcorrigee = Pabs_pc - Paux;
                double Max_COP_utile_corrige = Pmax / Qprodrec_abs_maxcorrigee;
                double Max_COP_reel_corrige = 1 * Qprodrec_abs_maxcorrigee * 1 / (1 * Pabs_pc - 1 * Paux);
                double Perf_reelle_corrige = Max_COP_utile_corrige * Max_COP_reel_corrige;
                double Val_compr_absurde = Val_vap_refroi_abs / Perf_reelle_corrige;
                double Val_prodrefroi_absurde = Val_compr_absurde * (1 - ((1 - Rcharg_pc) / 1));
                double Val_pertepac_absurde = Val_compr_absurde * (0.5 * Rcharg_pc * (1 - Rcharg_pc)) / 26;
                // Pabs 1000 W, Paux 50 W and R 0.5 give 475 + 50 + 950 × 0.125 / 26 ≈ 529.6 W.
                Qcons_e = Val_prodrefroi_absurde + Paux + Val_pertepac_absurde;

                Rpuis_abs = Qprodrec_abs / Qcons_e;
            }
            // Out of range or with no demand, the Paux branch still charges Paux here.
            Qcons_PAC_strat = _Data.Rdim * Qcons_e;                               // [W] Consommation Thermodynamique*Rdim
            Qfou_PAC_strat = _Data.Rdim * Qprodrec_abs;                           // [W] Production thermique*Rdim)
            Tcharge_PAC_strat = Rcharg_pc;                                        // [0..1] Taux de charge
            // Full load leaves 0, which turns the storage tank call off.
            Rpuis_dispo = 1 - Rcharg_pc;                                          // [0..1] Ratio de puissance disponible
            // Only heat above consumption counts, floored at 0.
            Phi_sout_PAC_strat = _Data.Rdim * Math.Max(0, Qprodrec_abs - Qcons_e);// [W] Puissance recyclée sur l'air extérieur
            // Scaled by load ratio but not by Rdim.
            Waux_pro_PAC_strat = Rcharg_pc * _Data.Pcirc_second;                  // [W] Circulateur ECS appoint
        }

        #endregion


        #region Calcul_puissance_fournie_ballon_stock_PAC		
        /// <summary>
        /// Storage tank counterpart, limited to Rpuis_dispo·Pmax and without Paux, so the auxiliary
        /// power is counted once. It also sets Tsortie_PAC from both calls' heat taken from the
        /// solar loop.
        /// </summary>
        private void Calcul_puissance_fournie_ballon_stock_PAC(double aQreq,//                          // [Wh] Besoin de stockage
                                                    double aTheta_aval,//                        // [°C] Température aval
                                                    double aTheta_amont//                          // [°C] Température amont
                                                    )                         // 
        {

            // Read before the on/off test so that a zero requirement turns the call off.
            Qreq_act = aQreq / _Data.Rdim;

            double Qprodrec_abs;
            double Qcons_e;
            double Rcharg_pc;
            double Rpuis_abs;

            // Calcul de Qprodrec_abs (puissance au condenseur d'une PAC)
            if ((Qreq_act == 0) || (aTheta_amont < Theta_min_am) || (aTheta_amont > Theta_max_am) || (Rpuis_dispo == 0))
            {
                Rpuis_abs = 0;
                Rcharg_pc = 0;
                Qcons_e = 0;
                Qprodrec_abs = 0;
            }
            else
            {
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);

                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval) * 1000;
                double Pmax = Pabs_pc * COP_pc;                                                         // [W] // Puissance maximale de la PAC
                // With 0.3 of the power left and Pmax 3000 W, at most 900 W.
                Qprodrec_abs = Math.Min(Qreq_act, Rpuis_dispo * Pmax);

                Rcharg_pc = Qprodrec_abs / Pmax;

                // Calcul de Pcons_elec (consommation électrique à la PAC)
                double Val_vap_refroi_abs = Pmax * 1;                                                  // [W] // Pertes thermiques cycle thermodynamique (end)                                                    
                double Qprodrec_abs_maxcorrigee = Pabs_pc - Paux;
                double Max_COP_utile_corrige = Pmax / Qprodrec_abs_maxcorrigee;
                double Max_COP_reel_corrige = 1 * Qprodrec_abs_maxcorrigee * 1 / (1 * Pabs_pc - 1 * Paux);
                double Perf_reelle_corrige = Max_COP_utile_corrige * Max_COP_reel_corrige;
                double Val_compr_absurde = Val_vap_refroi_abs / Perf_reelle_corrige;
                double Val_prodrefroi_absurde = Val_compr_absurde * (1 - ((1 - Rcharg_pc) / 1));
                double Val_pertepac_absurde = Val_compr_absurde * (0.5 * Rcharg_pc * (1 - Rcharg_pc)) / 26;
                // Same chain as the stratified call minus the Paux term.
                Qcons_e = Val_prodrefroi_absurde + Val_pertepac_absurde;

                Rpuis_abs = Qprodrec_abs / Qcons_e;


            }
            Qcons_PAC_stock = _Data.Rdim * Qcons_e;                                   // [W] Consommation Thermodynamique*Rdim (Qcons_PAC_stock = _Data.Rdim*Qcons_e)
            Qfou_PAC_stock = _Data.Rdim * Qprodrec_abs;                               // [W] Production thermique*Rdim)
            Tcharge_PAC_stock = Rcharg_pc;                                            // [0..1] Taux de charge
            Phi_sout_PAC_stock = _Data.Rdim * Math.Max(0, Qprodrec_abs - Qcons_e);    // [W] Puissance recyclée sur l'air extérieur
            Waux_pro_PAC_stock = Rcharg_pc * _Data.Pcirc_second;                      // [W] Circulateur ECS appoint
            // 2000 W taken from a 3000 l/h loop lowers it by 2000 / (3000 × 1.039 × 1.038) ≈ 0.62
            // K.
            Tsortie_PAC = aTheta_amont - (Phi_sout_PAC_strat + Phi_sout_PAC_stock) / (Dv_boucle_sol * Rho_wg * C_wg);

        }
        #endregion



        //Code ajouté spécifiquement pour ce Moteur :

        internal class PointInterpolationTheta
        {
            /// <summary>
            /// Brackets ipThetaH in an ascending table and keeps the two indices and temperatures
            /// for C.
            /// </summary>
            public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
            {
                ThetaH = ipThetaH;

                // Below the table both indices are 0 and Theta1 equals ThetaH, so C is 0 and the
                // first entry is used.
                if (ipThetaH < ipTableauValTheta[0])
                {
                    I1 = 0;
                    I2 = 0;
                    Theta1 = ThetaH; //temp impossible
                    Theta2 = ipTableauValTheta[0];
                }
                else if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
                {
                    // Above the table both indices are last and Theta2 equals ThetaH, so C is 1
                    // and the last entry is used.
                    I1 = ipTableauValTheta.Length - 1;
                    I2 = ipTableauValTheta.Length - 1;
                    Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                    Theta2 = ThetaH; //temp impossible
                }
                else
                {
                    // Takes the first entry at or above ipThetaH; 3.5 in the upstream table gives
                    // indices 1 and 2.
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


            public double ThetaH { get; private set; }
            public int I1 { get; private set; }
            public double Theta1 { get; private set; }
            public int I2 { get; private set; }
            public double Theta2 { get; private set; }

            /// <summary>
            /// Fraction of the way from Theta1 to Theta2; 3.5 between -1.5 and 8.5 gives 0.5.
            /// </summary>
            public double C
            {
                get
                {
                    return (ThetaH - Theta1) / (Theta2 - Theta1);
                }
            }

        }



        /// <summary>
        /// Bilinear interpolation over a [downstream, upstream] matrix, with values outside the
        /// axes clamped to the edge rows or columns.
        /// </summary>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            double valeurInterpolee = 0;

            //l'interpolation se fait en 2d sur les températures amont / aval
            PointInterpolationTheta pivotInterpTheta_Amont = new PointInterpolationTheta(TableauGenereValTempAmont, ipTheta_Amont);
            PointInterpolationTheta pivotInterpTheta_Aval = new PointInterpolationTheta(TableauGenereValTempAval, ipTheta_Aval);
            // At 3.5 °C upstream and 45 °C downstream with a pivot COP of 3, C is 0.5 and 1,
            // giving 0.5 × 2.4 + 0.5 × 3.0 = 2.7.
            valeurInterpolee = (1 - pivotInterpTheta_Amont.C) * (1 - pivotInterpTheta_Aval.C) * ipMatriceAvalAmont[pivotInterpTheta_Aval.I1, pivotInterpTheta_Amont.I1]
                        + pivotInterpTheta_Amont.C * (1 - pivotInterpTheta_Aval.C) * ipMatriceAvalAmont[pivotInterpTheta_Aval.I1, pivotInterpTheta_Amont.I2]
                        + pivotInterpTheta_Aval.C * (1 - pivotInterpTheta_Amont.C) * ipMatriceAvalAmont[pivotInterpTheta_Aval.I2, pivotInterpTheta_Amont.I1]
                        + pivotInterpTheta_Amont.C * pivotInterpTheta_Aval.C * ipMatriceAvalAmont[pivotInterpTheta_Aval.I2, pivotInterpTheta_Amont.I2];

            return valeurInterpolee;
        }

        /// <summary>
        /// Hourly hot water step: draw, losses, heat pump requirements and delivery, tank update,
        /// auxiliary requirement and delivery, final update, then totals. aTheta_aval is the
        /// minimum temperature at zone 4 for drawing. It returns the heat delivered by the heat
        /// pump and the auxiliary.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Sets i to the post-draw column that the requirement methods read.
            Calcul_puisage_ECS(aQreq, aTheta_aval);
            Calcul_pertes_stockage();

            Calcul_puissance_requise_ballon_strat_PAC();
            Calcul_puissance_requise_ballon_stock_PAC();

            switch (_Data.Type_Systeme)
            {
                case E_Type_systeme.Jalvaviksystem:
                    // Solar loop temperature becomes the heat pump upstream temperature.
                    Tentree_PAC = Calcul_boucle_solaire();
                    // Downstream temperature is the mean of zone 1 after the draw and at h-1; the
                    // stratified call must precede the storage call.
                    Calcul_puissance_fournie_ballon_strat_PAC(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, Tentree_PAC);
                    Calcul_puissance_fournie_ballon_stock_PAC(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, Tentree_PAC);
                    break;
                case E_Type_systeme.Geopacsystem:
                    if (Cadenceur.T_Simul.Valeur == 0)
                    {
                        // Captures the generator's zero-demand consumption once, for subtraction
                        // below.
                        Generateur_Ballon[0].Run_Ecs(0, 10, 1); //On fait un run pour récuperer Paux
                        Paux_Geopac = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                        Waux_pro_PAC_stock = 0;
                    }

                    // Zone 1 mean temperature as for Jalvaviksystem; the full power share is
                    // offered.
                    Qfou_PAC_strat = Generateur_Ballon[0].Run_Ecs(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, 1);
                    Qcons_PAC_strat = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                    Tcharge_PAC_strat = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
                    
                    // Avant d'appeler Generateur_Ballon[0], on utilise Rpuis = Rdispo
                    Rpuis_dispo = 1 - Tcharge_PAC_strat;
                    // The storage tank gets what the stratified tank left.
                    Qfou_PAC_stock = Generateur_Ballon[0].Run_Ecs(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, Rpuis_dispo);                  
                    // With 0.4 left, 1000 W returned counts as 400 W.
                    Qfou_PAC_stock = Qfou_PAC_stock * Rpuis_dispo; //Puissance réellement venue
                    Qcons_PAC_stock = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                    // Removes the zero-demand consumption, floored at 0.
                    Qcons_PAC_stock = Math.Max((Qcons_PAC_stock * Rpuis_dispo) - Paux_Geopac, 0);  // Prise en compte des auxiliaires
                    if (Rpuis_dispo == 0)
                    {
                        Tcharge_PAC_stock = 0.0;
                    }
                    else
                    {
                        Pmax_Geopac = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
                        // Load ratio recomputed from the scaled output and the generator's Pmax.
                        Tcharge_PAC_stock = (Qfou_PAC_stock / Pmax_Geopac); //Recalculé manuellement par le titre V
                    }

                    //Waux_pro_PAC_strat Non valué du fait de l'absence du BM2 dans le résultat du Generateur_Ballon[0]
                    //Waux_pro_PAC_stock Non valué du fait de l'absence du BM2 dans le résultat du Generateur_Ballon[0]
                    break;
                default:
                    throw new Exception(String.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name)); ;
            }
                        
            // Advances i; the auxiliary lines below read column i − 1, the post-draw column.
            Calcul_temperatures_apres_apports_PAC_et_pertes();

            // Appoint electrique RT2005
            Calcul_puissance_requise_ballon_strat_appoint();
            // First run gives Pmax and the service type needed for the downstream temperature; its
            // results are replaced by the second run.
            Generateur_Ballon[1].Run_Ecs(Qreq_strat_app, (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2, 1);
            Pmax_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
            Id_Fou_Gen_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen;
            if (Id_Fou_Gen_app == RT_Types_Fonctionnements_Generateur.Service_mixte)
            {
                // A 300 l tank gives 6 × 300 − 1111 = 689; 345 Wh asked of a 2000 W generator
                // raises the downstream temperature by about 0.5 K.
                double Cp_pois_app = 6.0 * _Data.Vtot_strat + (-1111);  // CP de l'appoint : polynome issue d'une regression (VTH2/Cp = 6V-1111)
                Theta_aval_app = ((Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2) + (Math.Min(Qreq_strat_app, Pmax_app) / Cp_pois_app);
            }
            else
            {
                Theta_aval_app = (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2;
            }

            // Second run with the adjusted downstream temperature gives the heat and consumption
            // kept.
            Qfou_app_strat = Generateur_Ballon[1].Run_Ecs(Qreq_strat_app, Theta_aval_app, 1);
            Qcons_app_strat = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
            Id_En_Gen_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;

            Tcharge_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
            Waux_pro_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
            Qpr_elec_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;


            // Writes Tz_strat, completing the hour's tank state.
            Calcul_temperatures_apres_apports_appoint();

            // Heat pump and auxiliary consumption, whatever their energies.
            Q_cons = Qcons_PAC_strat + Qcons_PAC_stock + Qcons_app_strat;

            // Consommation des auxiliaires
            switch (_Data.Type_Systeme)
            {
                case E_Type_systeme.Jalvaviksystem:
                    // Adds primary circulator power at the previous Run_Ecs's Tcharge_PAC, since
                    // that is only updated below.
                    Waux_Pro = Waux_pro_PAC_strat + Waux_pro_PAC_stock + _Data.Pcirc_prim * Tcharge_PAC + Waux_pro_app;
                    break;
                case E_Type_systeme.Geopacsystem:
                    Waux_Pro = Waux_pro_app;
                    break;
                default:
                    throw new Exception(String.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name));
            }

            // When the auxiliary also uses electricity, everything goes in one slot; otherwise the
            // auxiliary consumption goes under its own energy.
            if (Id_En_Gen_app == Id_En_Gen_PAC)
            {
                Q_Cef_Ecs[Id_En_Gen_PAC] = Q_cons + Waux_Pro;
            }
            else
            {
                Q_Cef_Ecs[Id_En_Gen_PAC] = Qcons_PAC_strat + Qcons_PAC_stock + Waux_Pro;
                Q_Cef_Ecs[Id_En_Gen_app] = Qcons_app_strat;
            }

            // Heat delivered this hour by the heat pump and the auxiliary.
            Q_fou = Qfou_PAC_strat + Qfou_PAC_stock + Qfou_app_strat;
            // Reported Pmax is the auxiliary's.
            Pmax = Pmax_app;
            // With the internal model the two ratios sum to at most 1, since the storage call is
            // limited to 1 − Tcharge_PAC_strat.
            Tcharge_PAC = Tcharge_PAC_strat + Tcharge_PAC_stock;
            Taux_Charge = Tcharge_PAC;
            R_fonctecs = 1;
            // Both tanks' losses for the hour.
            Phi_vc = Pe_stock + Pe_strat;
            Qprelec = Qpr_elec_app;
            Qrest = 0;

            return Q_fou;
        }

        /// <summary>
        /// This engine does no space heating and always returns 0.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)

        {
            return 0;
        }

        /// <summary>
        /// Needs no end-of-run work.
        /// </summary>
        public void Termine(Object sender, EventArgs e)
        {
        }


        #endregion

    }
}
