/*
 * Simulates a water tank split into four equal zones, heated by two units named PAC Eau/Eau and
 * PAC CO2, and books the electricity they use to ECS and to heating. Initialise reads _Data and
 * builds the tank state and each unit's performance tables. Init_OnNewHour turns the last step's
 * end state into the new start state. Run_Ecs and then Run_Ch work on shared fields: the zone
 * temperature grid Tz_i, its column cursor i, the per-unit results and the ECS totals. Each unit's
 * output comes from COP and absorbed-power tables interpolated on two temperatures.
 */
using System;
using System.Linq;
using RE2020.ObjectManager.MelmelorBionic;
using RE2020.Core.Engine;

namespace RE2020.Core {
    /// <summary>
    /// Implements the heating, ECS and generator engine interfaces over one shared state. Nearly
    /// every member reads _Data, so Data must hold a T5_MelmelorBionic_Data before Initialise or
    /// any run is called. Theta_amb must also be set before Initialise, because the starting zone
    /// losses use it.
    /// </summary>
    class MELMELORBionic_Moteur : COMETH_Objet, IMoteur_Service_Chauffage, IMoteur_Service_ECS, IMoteur_Generateur_Extension {
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        /// <summary>
        /// Allocates both consumption records at construction, because Run_Ecs and Run_Ch write
        /// into them by Id_En_Gen and never create them.
        /// </summary>
        public MELMELORBionic_Moteur() {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
        }
        ~MELMELORBionic_Moteur() {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }
        #region IMoteur_Generateur Membres
        /// <summary>
        /// Returns the object held in _Data, which stays null until assigned; Initialise,
        /// Id_Fou_Gen and every calculation dereference it.
        /// </summary>
        public NORBEMEX_Data_Generateur Data {
            get { return _Data; }
            // Only T5_MelmelorBionic_Data is accepted; a non-null value of another type throws
            // InvalidCastException.
            set { _Data = (T5_MelmelorBionic_Data)value; }
        }
        /// <summary>
        /// Read as a switch by both passes. When it is 0, Run_Ecs runs the PAC Eau/Eau output step.
        /// When it is 1, Run_Ecs books ECS consumption itself, and the PAC CO2 step of the ECS pass
        /// commits the zone temperatures to Tz.
        /// </summary>
        public int IdEcs_Seul { get; set; }
        /// <summary>
        /// Key under which both consumption records are written; Initialise fixes it to
        /// electricity, so all consumption is booked under that one energy.
        /// </summary>
        public E_Id_En_Gen Id_En_Gen { get; internal set; }
        /// <summary>
        /// Forwarded from _Data, so reading it before Data is set throws a NullReferenceException.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return _Data.Id_Fou_Gen; } }
        /// <summary>
        /// Set by Run_Ecs to Pe, the sum of the four zone losses last computed; Run_Ch leaves it
        /// unchanged.
        /// </summary>
        public double Phi_vc { get; internal set; }
        public double Pmax { get; internal set; }
        public double Pn_Gen_Ch { get; set; }
        public double Pn_Gen_Ecs { get; set; }
        public double Qprelec { get; internal set; }
        /// <summary>
        /// Unmet heating energy. Run_Ch sets it to what is left of the request after storage and
        /// the direct supplies of PAC Eau/Eau and PAC CO2; Run_Ecs sets it to 0.
        /// </summary>
        public double Qrest { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }
        public double Q_cons { get; internal set; }
        public double Q_fou { get; set; }
        public double R_fonctecs { get; internal set; }
        /// <summary>
        /// Sum of the two units' load ratios, not an average, so two units each at full load give
        /// 2; both runs overwrite it.
        /// </summary>
        public double Taux_Charge { get; internal set; }
        /// <summary>
        /// Ambient temperature for zone losses. Initialise_Ballon_Stockage reads it once, and
        /// Calcul_pertes_stockage reads it on each ECS pass where T_Simul is not 0.
        /// </summary>
        public double Theta_amb { get; set; }
        /// <summary>
        /// PAC Eau/Eau circulation power for the pass: its load ratio times Pcircu_PAC_Eau_Eau,
        /// copied by both runs.
        /// </summary>
        public double Waux_Pro { get; internal set; }
        int IMoteur_Generateur.Id_Parent_Production_Stockage { get; set; }

        public int IdGnr_ecs_saisonnier { get; set; }
        #endregion

        /// <summary>
        /// Order matters: Id_En_Gen is fixed first, then the tank state is built from _Data and
        /// Theta_amb, then both units' tables. Both steps can throw on an invalid status or table
        /// in _Data, and a throw leaves the engine only partly set.
        /// </summary>
        public void Initialise() {
            Id_En_Gen = E_Id_En_Gen.Electricite;
            Initialise_Ballon_Stockage();
            Initialise_PAC();
        }
        /// <summary>
        /// Starts a new step: the end temperatures and ECS leftover of the last step become the
        /// start values, and both units get full capacity with zeroed outputs. Without this call
        /// the passes start from stale temperatures and the units keep the last step's reduced
        /// capacity.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e) {
            Init_OnNewHour_Ballon_Stockage();
            Init_OnNewHour_PAC();
        }
        /// <summary>
        /// Runs the ECS pass in a fixed order. It draws the request plus the carried leftover from
        /// the tank and recomputes losses. PAC Eau/Eau then moves heat from zone 1 to zone 3, and
        /// PAC CO2 covers the undelivered part directly and refills zone 4 at 65. Each step
        /// advances the shared column cursor i in Tz_i, so the steps must keep this order. It
        /// returns Q_fou and leaves Qcons_tot_ecs and Qreq_ecs for Run_Ch.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo) {
            //Ballon AECS
            this.Calcul_fourniture_ECS(aQreq, aTheta_aval);
            // The energy the draw loop could not deliver becomes the PAC CO2 direct request.
            // Calcul_puissance_fournie_PAC_CO2_ECS later subtracts what it supplies directly from
            // the same leftover.
            this.Qreq_inst_PAC_CO2 = Qw_sto_unit_report;
            // Losses use the start-of-step temperatures, so Pez and Pe stay constant for the rest
            // of this pass and through the heating pass.
            this.Calcul_pertes_stockage();
            //PAC Eau/Eau
            this.Calcul_puissance_requise_PAC_Eau_Eau_ECS();
            // When IdEcs_Seul is not 0, the output step is skipped. The temperature step below
            // still runs, using the Qsout and Qfou values the fields already hold, which are zero
            // right after Init_OnNewHour_PAC.
            if (this.IdEcs_Seul == 0) {
                // The downstream temperature is the mean of zone 2 now and at the start of the
                // step; the upstream temperature is zone 1 less 2.5. Example: zone 2 at 40 then 38
                // and zone 1 at 25 give 39 and 22.5.
                this.Calcul_puissance_fournie_PAC_Eau_Eau_ECS(Qreq_ball_PAC_Eau_Eau, (this.Tz_i[2, this.i] + this.Tz_h_moins_1[2]) / 2, this.Tz_i[1, this.i] - DeltaT_hyst_PAC_Eau_Eau);
            }
            // Applies the extraction from zone 1, the supply to zone 3 and all four zone losses as
            // one new column.
            this.Calcul_temperatures_apres_apports_PAC_Eau_Eau_et_pertes_ECS();
            //PAC CO2
            this.Calcul_puissance_requise_PAC_CO2_ECS();
            // PAC CO2 is asked for its zone 4 refill plus the undelivered ECS energy. Its upstream
            // temperature is the outdoor Theta_ext and its downstream temperature is zone 1.
            this.Calcul_puissance_fournie_PAC_CO2_ECS(Qreq_ball_PAC_CO2 + Qreq_inst_PAC_CO2, this.Tz_i[1, this.i], Climat.Theta_ext.Valeur);
            this.Calcul_temperatures_apres_apports_PAC_CO2_ECS();
            // Qcons_tot_ecs and Qreq_ecs, set just below, are what Run_Ch later shares between ECS
            // and heating, so they must hold until the heating pass of the same step.
            this.Qcons_tot_ecs = Qcons_PAC_Eau_Eau + Qcons_PAC_CO2 + Waux_pro_PAC_Eau_Eau;

            //Attribuer les resultats a la variables generiques de classe
            this.Qreq_ecs = aQreq;
            this.Waux_Pro = Waux_pro_PAC_Eau_Eau;
            this.Q_cons = Qcons_PAC_Eau_Eau + Qcons_PAC_CO2;
            // When only ECS is served, ECS consumption is booked here; otherwise Run_Ch books both
            // ECS and heating from its proportional split.
            if (this.IdEcs_Seul == 1) {
                this.Q_Cef_Ecs[this.Id_En_Gen] = Q_cons + Waux_pro_PAC_Eau_Eau;
            }
            // Qsout is the negative extraction, so the PAC Eau/Eau terms add up to Rdim times its
            // consumption. With 800 extracted and 416.5 consumed, 1216.5 − 800 = 416.5, and the
            // PAC CO2 output is added to that.
            this.Q_fou = Qfou_PAC_Eau_Eau + Qsout_PAC_Eau_Eau + Qfou_PAC_CO2;
            // Load ratios are added, so two units at full load give 2.
            this.Tcharge_PAC = Tcharge_PAC_Eau_Eau + Tcharge_PAC_CO2;
            this.Taux_Charge = Tcharge_PAC;
            this.R_fonctecs = 0;
            this.Phi_vc = Pe;
            this.Qprelec = 0;
            this.Qrest = 0;

            return Q_fou;
        }
        /// <summary>
        /// Runs the heating pass on the tank state left by Run_Ecs. It continues the column cursor
        /// i in Tz_i, which only Calcul_fourniture_ECS allocates, so Run_Ecs must have run earlier
        /// in the step. Storage in zones 2 and 3 serves the request first. PAC Eau/Eau and PAC CO2
        /// then cover the rest directly and send any surplus to storage, each limited to the
        /// capacity share the ECS pass left.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo) {
            //Declaration initiale
            Qfou_ball_PAC_CO2 = 0;
            // Clearing the outputs keeps ECS-pass values out of the heating totals.
            // Rpuis_dispo_PAC_CO2 and Rpuis_dispo_PAC_Eau_Eau are not reset, and they are what
            // limits each unit to its remaining capacity.
            Qfou_ball_PAC_Eau_Eau = 0;
            Qfou_inst_PAC_CO2 = 0;
            Qfou_inst_PAC_Eau_Eau = 0;
            Qfou_PAC_CO2 = 0;
            Qfou_PAC_Eau_Eau = 0;
            Qsout_PAC_Eau_Eau = 0;
            Qcons_PAC_Eau_Eau = 0;
            Qcons_PAC_CO2 = 0;
            //Ballon BECS
            Calcul_fourniture_chauffage(aQreq, aTheta_aval);
            //PAC Eau/Eau
            Calcul_puissance_requise_PAC_Eau_Eau_Ch();
            // In heating, PAC Eau/Eau gets a downstream temperature of zone 2 plus 2.5 rather than
            // the ECS pass's mean; the upstream temperature is still zone 1 less 2.5.
            Calcul_puissance_fournie_PAC_Eau_Eau_Ch(Qreq_ball_PAC_Eau_Eau, Tz_i[2, i] + DeltaT_hyst_PAC_Eau_Eau, Tz_i[1, i] - DeltaT_hyst_PAC_Eau_Eau);
            Calcul_temperatures_apres_apports_PAC_Eau_Eau_Ch();
            //PAC CO2
            Calcul_puissance_requise_PAC_CO2_Ch();
            // The heating energy still unmet after storage and PAC Eau/Eau becomes the PAC CO2
            // direct request.
            Qreq_inst_PAC_CO2 = Qrest_ch;
            Calcul_puissance_fournie_PAC_CO2_Ch(Qreq_ball_PAC_CO2 + Qreq_inst_PAC_CO2, Tz_i[1, i], Climat.Theta_ext.Valeur);
            Calcul_temperatures_apres_apports_PAC_CO2_Ch();
            //Calculs complementaires ECS
            Waux_Pro = Waux_pro_PAC_Eau_Eau;
            Q_cons = Qcons_PAC_Eau_Eau + Qcons_PAC_CO2;
            // The auxiliary power added to consumption is only the PAC Eau/Eau circulation power.
            double Waux_solar_et_hp_et_ecs = Waux_pro_PAC_Eau_Eau; //pas de solaire dans MELMELORBionic
            // This heating pass's consumption, combined below with Qcons_tot_ecs from the ECS pass
            // before the split.
            double Q_fourni_ch_ecs = Q_cons + Waux_solar_et_hp_et_ecs;
            double Q_fourni_ch = aQreq;

            // The hour's total consumption is the ECS pass (Qcons_tot_ecs) plus this heating pass.
            // It is shared between ECS and heating in proportion to the energy each requested.
            // Example: ECS 3000, heating 1000 and a total of 1600 give 1200 to ECS and 400 to
            // heating. An hour with no request books the standby consumption to heating.
            Q_Cef_Ecs[this.Id_En_Gen] = (Qreq_ecs + Q_fourni_ch) == 0 ? 0 : Qreq_ecs * (Qcons_tot_ecs + Q_fourni_ch_ecs) / (Qreq_ecs + Q_fourni_ch);
            Q_Cef_Ch[this.Id_En_Gen] = (Qreq_ecs + Q_fourni_ch) == 0 ? Qcons_tot_ecs + Q_fourni_ch_ecs : Q_fourni_ch * (Qcons_tot_ecs + Q_fourni_ch_ecs) / (Qreq_ecs + Q_fourni_ch);
            // Same formula as in Run_Ecs, but the heating-pass values replace the ECS figures in
            // Q_fou and Taux_Charge.
            Q_fou = Qfou_PAC_Eau_Eau + Qsout_PAC_Eau_Eau + Qfou_PAC_CO2;
            Tcharge_PAC = Tcharge_PAC_Eau_Eau + Tcharge_PAC_CO2;
            Taux_Charge = Tcharge_PAC;
            Qprelec = 0;
            // Unmet heating after storage and both units' direct supplies.
            Qrest = this.Qrest_ch;
            return Q_fou;

        }
        public void Termine(object sender, EventArgs e) {
        }
        #region Methodes et prorietes Initialisation ballon stockage
        //constantes
        public const double Rho_w = 1.0;
        /// <summary>
        /// Energy per unit volume per degree. Every zone energy here is C_w × volume × temperature
        /// difference, e.g. 1.163 × 50 × 10 = 581.5.
        /// </summary>
        public const double C_w = 1.163;
        /// <summary>
        /// Temperature at which PAC CO2 water enters zone 4, the PAC CO2 request target, the
        /// starting temperature of zones 3 and 4, and the 65 entry of the PAC Eau/Eau downstream
        /// grid.
        /// </summary>
        private const double Tcons_ball_z34 = 65.0;
        /// <summary>
        /// Temperature to which PAC Eau/Eau cools zone 1 and the starting temperature of zone 1; it
        /// also supplies the 15 entry of both downstream grids.
        /// </summary>
        private const double Tcons_ball_z1 = 15.0;
        /// <summary>
        /// In the shown code it is used only as the 10 entry of the PAC CO2 downstream grid and of
        /// its measured-temperature lists.
        /// </summary>
        private const double DeltaT_hyst_PAC_CO2 = 10.0;
        /// <summary>
        /// Shifts the PAC Eau/Eau upstream temperature, and its heating-pass downstream
        /// temperature, by 2.5. It also sets the heating-pass zone 1 trigger at 15 + 2.5 = 17.5.
        /// </summary>
        private const double DeltaT_hyst_PAC_Eau_Eau = 2.5;
        /// <summary>
        /// Added to Climat.Teau to get the temperature of water entering zone 1 during draws, e.g.
        /// Teau 10 gives 15.
        /// </summary>
        private const double DeltaT_ech = 5.0;

        //variables locales
        private double[] Vp_eq_i;
        /// <summary>
        /// Total volume drawn in the current ECS pass, summed from Vp_eq_i.
        /// </summary>
        private double Vp_eq;
        /// <summary>
        /// Volume of 65 water moved into zone 4 at each PAC CO2 step; index 0 holds the whole
        /// volume the storage share can heat.
        /// </summary>
        private double[] Vb_j;
        /// <summary>
        /// Part of the volume not moved at each PAC CO2 step, placed in the next index before the
        /// next step.
        /// </summary>
        private double[] Vb_j_report;
        /// <summary>
        /// ECS energy still requested at each draw step; step i+1 starts from what step i could not
        /// deliver.
        /// </summary>
        private double[] Qw_sto_unit_i;
        private double[] Qw_sto_unit_report_i;
        /// <summary>
        /// Consecutive steps that began with an ECS leftover above 0.1; more than 24 makes
        /// Calcul_fourniture_ECS throw.
        /// </summary>
        private int Nbh_report;
        /// <summary>
        /// Leftover from the previous step, added to this step's ECS request; set by
        /// Init_OnNewHour_Ballon_Stockage.
        /// </summary>
        private double Qw_sto_unit_report_h_moins_1;

        //variables dans les classes
        //i
        int i;
        //Nb_iter dans les classes
        double Nb_iter;
        //Tz_h_moins_1 dans les classes
        double[] Tz_h_moins_1;
        //Vz dans les classes
        double[] Vz;
        //Vz_min dans les classes
        double Vz_min;
        //UA_utile dans les classes
        double UA_utile;
        //Uz dans les classes
        double[] Uz;
        //Pez dans les classes
        double[] Pez;
        //Qfou_ball_max_PAC_Eau_Eau dans les classes
        double Qfou_ball_max_PAC_Eau_Eau;
        //Qsto_dispo_ch dans les classes
        double Qsto_dispo_ch;
        //Qsto_fou_ch dans les classes
        double Qsto_fou_ch;
        //Qrest_ch dans les classes
        double Qrest_ch;
        //Tz_i dans les classes
        double[,] Tz_i;
        //Qw_sto_unit_report dans les classes
        double Qw_sto_unit_report;
        //Tz dans les classes
        double[] Tz;
        //Pe dans les classes
        double Pe;
        //Qreq_ball_PAC_Eau_Eau dans les classes
        double Qreq_ball_PAC_Eau_Eau;
        //Qreq_ball_PAC_CO2 dans les classes
        double Qreq_ball_PAC_CO2;
        //Qreq_inst_PAC_CO2 dans les classes
        double Qreq_inst_PAC_CO2;


        /// <summary>
        /// Set through the Data setter; every calculation reads its tank and unit inputs from it.
        /// </summary>
        public T5_MelmelorBionic_Data _Data;

        /// <summary>
        /// ECS-pass total: both units' consumption plus the PAC Eau/Eau circulation power, shared
        /// between ECS and heating by Run_Ch.
        /// </summary>
        private double Qcons_tot_ecs;
        /// <summary>
        /// ECS request as passed to Run_Ecs, without the carried leftover; it weights the ECS share
        /// in Run_Ch.
        /// </summary>
        private double Qreq_ecs;

        public const double DeltaT_evap = -5.0;
        public const double DeltaT_cond = 5.0;

        //variables des PAC
        private double Tcharge_PAC;
        /// <summary>
        /// Last interpolated COP and absorbed power; each unit call overwrites them, so they hold
        /// the values of whichever unit ran last.
        /// </summary>
        private double COP_pc;
        private double Pabs_pc;
        /// <summary>
        /// Request divided by the unit's Rdim; overwritten by each unit call.
        /// </summary>
        private double Qreq_act;
        /// <summary>
        /// Share of PAC CO2 capacity left after the ECS pass (1 − its load ratio), reset to 1 each
        /// step; the heating pass caps output at the full output times this share.
        /// </summary>
        private double Rpuis_dispo_PAC_CO2;
        /// <summary>
        /// Same for PAC Eau/Eau: 1 − its ECS-pass load ratio, reset to 1 each step.
        /// </summary>
        private double Rpuis_dispo_PAC_Eau_Eau;
        private double Qcons_PAC_Eau_Eau;
        /// <summary>
        /// PAC Eau/Eau heat delivered, equal to extraction plus consumption, times Rdim; the
        /// heating pass splits it into a direct part and a storage part.
        /// </summary>
        private double Qfou_PAC_Eau_Eau;
        private double Qfou_inst_PAC_Eau_Eau;
        private double Qfou_ball_PAC_Eau_Eau;
        private double Tcharge_PAC_Eau_Eau;
        /// <summary>
        /// PAC Eau/Eau extraction from zone 1 as a negative energy, −Rdim × the heat delivered at
        /// the source side.
        /// </summary>
        private double Qsout_PAC_Eau_Eau;
        private double Waux_pro_PAC_Eau_Eau;
        private double Qcons_PAC_CO2;
        private double Qfou_PAC_CO2;
        private double Qfou_inst_PAC_CO2;
        /// <summary>
        /// PAC CO2 output not used directly; it is turned into a volume of 65 water moved into zone
        /// 4.
        /// </summary>
        private double Qfou_ball_PAC_CO2;
        private double Tcharge_PAC_CO2;

        /// <summary>
        /// Builds the tank's start state from _Data and Theta_amb: four equal zones (index 0
        /// unused), fixed starting temperatures, the loss coefficient split per zone and the
        /// starting losses. It also clears the consecutive-leftover count.
        /// </summary>
        private void Initialise_Ballon_Stockage() {
            //Calcul de Vz
            Vz = new double[5];
            for (int j = 1; j < 5; j++) {
                // Each zone holds a quarter of Vtot, e.g. 200 gives 50 per zone.
                Vz[j] = _Data.Vtot / 4;
            }
            // With equal zones Vz_min is Vtot/4, so Nb_iter = floor(Vtot/Vz_min) is 4, e.g. 200/50
            // = 4. Nb_iter sizes the work arrays and bounds the draw and refill loops.
            Vz_min = Math.Min(Vz[1], Vz[4]);
            Vz_min = Math.Min(Vz_min, Vz[2]);
            Vz_min = Math.Min(Vz_min, Vz[3]);

            //Calcul de Nb_iter
            Nb_iter = Math.Floor(_Data.Vtot / Vz_min);

            //Calcul de initialise_Tz et Tz_h_moins_1
            Tz = new double[5];
            Tz_h_moins_1 = new double[5];
            // The starting column 15, 40, 65, 65 already does not decrease from zone 1 to zone 4,
            // which is the order Calcul_melange_zones keeps.
            Tz[1] = Tcons_ball_z1;
            Tz[2] = 40;
            Tz[3] = Tcons_ball_z34;
            Tz[4] = Tcons_ball_z34;

            // The start-of-step copy must match Tz before the first step, since the first draw and
            // loss calculations read Tz_h_moins_1.
            for (int j = 1; j < 5; j++) {
                Tz_h_moins_1[j] = Tz[j];
            }

            //Calcul de UA_Utile et Uz
            Uz = new double[5];

            // A justified UA is raised by 10%, a certified one is used as given, and the default
            // is 0.175 × Vtot^0.55. For example, Vtot 200 gives about 3.23, and a justified UA of
            // 2 gives 2.2.
            switch (_Data.Statut_UA) {
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                    UA_utile = _Data.UA * 1.1;
                    break;

                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    UA_utile = _Data.UA;
                    break;

                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                    UA_utile = 0.175 * Math.Pow(_Data.Vtot, 0.55);
                    break;
                default:
                    // Any other status stops initialisation, with the tank name in the message.
                    throw new System.Exception(String.Format("Statut_UA non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée) ou 2 (Par défaut) .", _Data.Name));

            }

            // Each zone gets UA_utile in proportion to its volume, here a quarter: 3.23 / 4 ≈
            // 0.81.
            for (int j = 1; j < 5; j++) {

                Uz[j] = UA_utile * Vz[j] / _Data.Vtot;

            }

            //Calcul de Pez et Pe
            Pez = new double[5];
            Pe = 0;

            // A zone's loss is Uz × (zone temperature − Theta_amb), and Pe is their sum, e.g. 0.81
            // × (65 − 20) ≈ 36.3 for zone 4. A zone colder than Theta_amb gives a negative loss.
            for (int j = 1; j < 5; j++) {
                Pez[j] = (Uz[j] * (Tz[j] - Theta_amb));
                Pe += Pez[j];
            }

            //Initialisation du report de 0
            Nbh_report = 0;
        }
        /// <summary>
        /// Copies the end-of-step temperatures and leftover into the start values read by the next
        /// ECS pass; the last PAC CO2 step of the previous step wrote Tz.
        /// </summary>
        private void Init_OnNewHour_Ballon_Stockage() {
            for (int j = 1; j < 5; j++) {
                Tz_h_moins_1[j] = Tz[j];
            }

            //Egalise Qw_sto_unit_report_j_moins_1
            Qw_sto_unit_report_h_moins_1 = Qw_sto_unit_report;


        }
        /// <summary>
        /// Serves the ECS request from the tank in draw steps. Each step draws at most Vz_min from
        /// zone 4, moves each zone's content into the next zone up, lets inlet water into zone 1
        /// and remixes any inverted zones. Steps stop when the request is met or after Nb_iter+1
        /// steps, and the undelivered energy becomes Qw_sto_unit_report. The parameter Qreq_ecs
        /// hides the field of the same name.
        /// </summary>
        private void Calcul_fourniture_ECS(double Qreq_ecs, double Tecs_max_gen) {
            //Initailisation des variables de classe
            Qw_sto_unit_i = new double[(int)Nb_iter + 3];
            // Step arrays use indices 1 to Nb_iter+2 (index Nb_iter+2 is written after the last
            // step), hence the length Nb_iter+3. The later PAC steps of both passes keep adding
            // columns to the same Tz_i.
            Qw_sto_unit_report_i = new double[(int)Nb_iter + 3];
            Vp_eq_i = new double[(int)Nb_iter + 3];
            Tz_i = new double[5, 3 * (int)Nb_iter + 3];


            // The request includes the energy left undelivered at the previous step, so shortfalls
            // carry forward.
            Qw_sto_unit_i[1] = Qreq_ecs + Qw_sto_unit_report_h_moins_1;
            Vp_eq = 0;
            for (int j = 1; j < 5; j++) {
                // Column 0 holds the start-of-step temperatures; each step writes the next column.
                Tz_i[j, 0] = Tz_h_moins_1[j];
            }


            //Boucle do while
            i = 0;
            do {
                //Ecrire les sorties directement dans les variables de classe 
                //Calcul des soutirages
                i++;
                // Water is drawn only if zone 4 is at least 5 above the required downstream
                // temperature, e.g. 60 for 55. With zone 4 at 60 and Teau 10, each unit volume
                // gives 1.163 × 45 = 52.335. A request of 3000 then needs 57.3, which is capped to
                // 50; that delivers 2616.75 and leaves 383.25.
                if (Tz_i[4, i - 1] >= Tecs_max_gen + 5) {
                    Vp_eq_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_i[4, i - 1] - (this.Climat.Teau.Valeur + DeltaT_ech))), Vz_min);
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i] - C_w * Vp_eq_i[i] * (Tz_i[4, i - 1] - (this.Climat.Teau.Valeur + DeltaT_ech));
                } else {
                    Vp_eq_i[i] = 0;
                    // If zone 4 is not hot enough, nothing is drawn and the whole request stays
                    // undelivered, so the loop repeats until Nb_iter+1 steps have run.
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }


                //Melange entre eau intérieur du bouilleur et eau de l'eau de ville
                Tz_i[1, i] = ((Tz_i[1, i - 1] * (Vz[1] - Vp_eq_i[i])) + (this.Climat.Teau.Valeur + DeltaT_ech) * Vp_eq_i[i]) / Vz[1];

                //Remontée de l'eau dans le ballon
                for (int j = 2; j < 5; j++) {
                    // Each zone takes in the drawn volume at the old temperature of the zone
                    // below, while zone 1, just above, takes inlet water. With 50 drawn from zones
                    // of 50, each zone takes the previous temperature of the zone below.
                    Tz_i[j, i] = ((Tz_i[j, i - 1] * (Vz[j] - Vp_eq_i[i])) + (Tz_i[j - 1, i - 1] * Vp_eq_i[i])) / Vz[j];
                }

                //Mise a jour de la variable globale
                Vp_eq += Vp_eq_i[i];

                //Mélange des zones tant que la température de l'eau de la zone i est inférieure à la température de l'eau de la zone i+1;
                Tz_i = Calcul_melange_zones(Tz_i, Vz);

                // The next step starts from this step's shortfall.
                Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];

            } while (i <= Nb_iter && Qw_sto_unit_report_i[i] > 0);



            // A final remix of the last column before the results are read.
            Tz_i = Calcul_melange_zones(Tz_i, Vz);
            // Counts consecutive hours that began with a leftover above 0.1. An hour without one
            // sets the count back to zero, so the 24-hour limit applies to hours in a row.
            if (Qw_sto_unit_report_h_moins_1 > 0.1) {
                this.Nbh_report++;
            } else {
                this.Nbh_report = 0;
            }
            // The 25th consecutive step with a leftover above 0.1 throws, naming the system from
            // _Data.
            if (Nbh_report > 24) {
                throw new Exception($"La production ECS {_Data.Name} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.");
            }
            // A leftover above 0.1 is kept as is. Any other value passes through Math.Max(0, …),
            // which keeps a small positive value and turns a negative one into 0.
            if (Qw_sto_unit_report_i[i] > 0.1) {
                this.Qw_sto_unit_report = Qw_sto_unit_report_i[i];
            } else {
                Qw_sto_unit_report = Math.Max(0, Qw_sto_unit_report_i[i]);
            }


        }
        /// <summary>
        /// Restores the order of column i so temperatures do not decrease from zone 1 to zone 4. An
        /// inverted pair becomes its volume-weighted mean. The mix takes in the next zone, and then
        /// the one after, while the mean is still warmer than it, and the scan restarts at zone 1
        /// after each merge. With equal volumes, 40, 30, 50, 60 becomes 35, 35, 50, 60. The
        /// parameter hides the field, and the same array is changed and returned.
        /// </summary>
        private double[,] Calcul_melange_zones(double[,] Tz_i, double[] Vz) {
            int j = 1;
            while (Tz_i[j, i] > Tz_i[j + 1, i] || Tz_i[j + 1, i] > Tz_i[j + 2, i] || Tz_i[j + 2, i] > Tz_i[j + 3, i]) {
                if (j + 1 <= 4 && Tz_i[j, i] > Tz_i[j + 1, i]) {
                    double Temperature_resultante;
                    // If the merged pair is still warmer than the next zone, that zone joins the
                    // merge. For example, 50, 30, 35 gives a pair mean of 40 > 35, so all three
                    // become 38.33 with equal volumes.
                    if (j + 2 <= 4 && (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]) > Tz_i[j + 2, i]) {
                        if (j + 3 <= 4 && (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]) > Tz_i[j + 3, i]) {

                            Tz_i[j + 3, i] = Tz_i[j + 2, i] = Tz_i[j + 1, i] = Tz_i[j, i] = Temperature_resultante = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i] + Vz[j + 3] * Tz_i[j + 3, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2] + Vz[j + 3]);

                            // A merge can leave a new inversion lower down, so the scan restarts
                            // at zone 1 each time.
                            j = 1;
                        } else {


                            Tz_i[j + 2, i] = Tz_i[j + 1, i] = Tz_i[j, i] = Temperature_resultante = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]);

                            j = 1;
                        }

                    } else {

                        Tz_i[j + 1, i] = Tz_i[j, i] = Temperature_resultante = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]);

                        j = 1;
                    }
                } else {

                    // This pair is in order; move one zone up.
                    j++;
                }
            }


            return Tz_i;

        }

        /// <summary>
        /// Recomputes zone losses from the start-of-step temperatures. When Cadenceur.T_Simul is 0,
        /// the losses from Initialise_Ballon_Stockage are kept.
        /// </summary>
        private void Calcul_pertes_stockage() {
            if (this.Cadenceur.T_Simul.Valeur != 0) {
                Pe = 0;
                for (int j = 1; j < 5; j++) {
                    Pez[j] = (Uz[j] * (Tz_h_moins_1[j] - Theta_amb));
                    Pe += Pez[j];
                }
            }
        }
        #endregion
        #region Methodes et propriétés Calcul puissances PAC Eau/Eau
        /// <summary>
        /// Transforme les entrées fournies par l'utilisateur dans le bon format.
        /// </summary>
        protected void InitialiserMatriceDepuisEntreePacEauEau() {
            //Pivot
            Ind_pivot_lign = 4;
            // The PAC Eau/Eau reference cell is row 4 (45 on the downstream grid) and column 1
            // (8.5 upstream). MettreMatriceAZeroSaufPivot and the default tables read these
            // fields. Initialise_PAC sets them for PAC CO2 first, so this call must come after the
            // PAC CO2 table build.
            Ind_pivot_coll = 1;
            // Without measured performance, the tables hold only the reference cell;
            // Construire_Matrices_COP_Pabs_PAC_Eau_Eau derives every other cell from it with fixed
            // factors.
            if (_Data.Statut_Donnee_PAC_Eau_Eau == E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree) {
                //Pabs
                _TableauPabs_PAC_Eau_Eau = new double[7, 6];

                //On assigne la valeur fourni par l'utilisateur au point de rerérence
                if (_Data.Val_Pabs_PAC_Eau_Eau <= 0) {
                    throw new System.Exception(String.Format("La valeur Val_Pabs_PAC_Eau_Eau de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                }
                // Absorbed power is entered in kW and stored in W, e.g. 1.5 becomes 1500.
                _TableauPabs_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll] = _Data.Val_Pabs_PAC_Eau_Eau * 1000.0;

                //Comp
                _TableauPerformance_PAC_Eau_Eau = new double[7, 6];
                if (_Data.Statut_Val_Pivot_PAC_Eau_Eau == RT_Valeur_Declaree_Defaut.Valeur_Declaree) {
                    if (_Data.Val_Cop_PAC_Eau_Eau <= 0) {
                        throw new System.Exception(String.Format("La valeur Val_Cop_PAC_Eau_Eau de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                    }

                    // A declared COP is cut to 80% and capped at 3.7: 4 gives 3.2, and 5 gives
                    // 3.7. Without a declared value, the reference COP is 0.8 × 3.7 = 2.96.
                    _TableauPerformance_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll] = Math.Min(_Data.Val_Cop_PAC_Eau_Eau * 0.8, Val_util_max_PAC_Eau_Eau);
                } else {
                    _TableauPerformance_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll] = Val_util_max_PAC_Eau_Eau * 0.8;
                }

                //COR
                _TableauCOR_PAC_Eau_Eau = new double[7, 6];

            } else {
                //Pabs
                if (_TableauPabs_PAC_Eau_Eau == null) {
                    // Measured tables are parsed only while still null, so a table already present
                    // is kept. Empty text gives null, which VerifierEntreePacEauEau rejects.
                    _TableauPabs_PAC_Eau_Eau = LireMatriceTexte<double>(_Data.Pabs_PAC_Eau_Eau);

                    // When the measured temperatures are just the reference pair, every cell but
                    // the reference one is zeroed, so the default fill later derives the whole
                    // table from that cell.
                    if (_Data.Theta_Amont_PAC_Eau_Eau == E_Temperatures_Amont_PAC_Eau_Eau.Huit_et_demi_celsius && _Data.Theta_Aval_PAC_Eau_Eau == E_Temperatures_Aval_PAC_Eau_Eau.Quarante_cinq_celsius) {
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs_PAC_Eau_Eau);
                    }
                }

                //Comp
                if (_TableauPerformance_PAC_Eau_Eau == null) {
                    _TableauPerformance_PAC_Eau_Eau = LireMatriceTexte<double>(_Data.Performance_PAC_Eau_Eau);

                    if (_Data.Theta_Amont_PAC_Eau_Eau == E_Temperatures_Amont_PAC_Eau_Eau.Huit_et_demi_celsius && _Data.Theta_Aval_PAC_Eau_Eau == E_Temperatures_Aval_PAC_Eau_Eau.Quarante_cinq_celsius) {
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance_PAC_Eau_Eau);
                    }
                }

                //COR
                if (_TableauCOR_PAC_Eau_Eau == null) {
                    _TableauCOR_PAC_Eau_Eau = LireMatriceTexte<double>(_Data.COR_PAC_Eau_Eau);

                    if (_Data.Theta_Amont_PAC_Eau_Eau == E_Temperatures_Amont_PAC_Eau_Eau.Huit_et_demi_celsius && _Data.Theta_Aval_PAC_Eau_Eau == E_Temperatures_Aval_PAC_Eau_Eau.Quarante_cinq_celsius) {
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR_PAC_Eau_Eau);
                    }
                }
            }
        }

        /// <summary>
        /// Vérifie les entrées pour le calcul de la PAC eau/eau
        /// </summary>
        protected void VerifierEntreePacEauEau() {
            //On vérifie d'abord que les matrices sont bien définie
            if (_TableauCOR_PAC_Eau_Eau == null || _TableauPerformance_PAC_Eau_Eau == null || _TableauPabs_PAC_Eau_Eau == null) {
                // Null comes from empty input text or from a path that never built the table.
                throw new System.Exception(String.Format("Au moins une matrice d'entrée de la PAC Eau/Eau dans {0} n'est pas spécifiée", _Data.Name));
            }

            // The dimensions must match the 7-by-6 grid (7 downstream and 6 upstream temperatures)
            // that interpolation and the default fill index into.
            if (_TableauPerformance_PAC_Eau_Eau.GetLength(0) != 7) {
                throw new System.Exception(String.Format("La matrice Performance_PAC_Eau_Eau dans {0} doit comporter 7 lignes.", _Data.Name));
            }

            if (_TableauPerformance_PAC_Eau_Eau.GetLength(1) != 6) {
                throw new System.Exception(String.Format("La matrice Performance_PAC_Eau_Eau dans {0} doit comporter 6 colonnes.", _Data.Name));
            }

            if (_TableauPabs_PAC_Eau_Eau.GetLength(0) != 7) {
                throw new System.Exception(String.Format("La matrice Pabs_PAC_Eau_Eau dans {0} doit comporter 7 lignes.", _Data.Name));
            }

            if (_TableauPabs_PAC_Eau_Eau.GetLength(1) != 6) {
                throw new System.Exception(String.Format("La matrice Pabs_PAC_Eau_Eau dans {0} doit comporter 6 colonnes.", _Data.Name));
            }

            if (_TableauCOR_PAC_Eau_Eau.GetLength(0) != 7) {
                throw new System.Exception(String.Format("La matrice COR_PAC_Eau_Eau dans {0} doit comporter 7 lignes.", _Data.Name));
            }

            if (_TableauCOR_PAC_Eau_Eau.GetLength(1) != 6) {
                throw new System.Exception(String.Format("La matrice COR_PAC_Eau_Eau dans {0} doit comporter 6 colonnes.", _Data.Name));
            }


            // Measured data needs both temperature codes, since ExtraireTemps_Amont and
            // ExtraireTemps_Aval turn them into the measured temperature lists.
            if (_Data.Statut_Donnee_PAC_Eau_Eau == E_Existe_Valeur_Certifiee_Mesuree.Val_Perf_Certifiee_ou_Mesuree) {
                if (_Data.Theta_Amont_PAC_Eau_Eau == 0 || _Data.Theta_Aval_PAC_Eau_Eau == 0) {
                    throw new System.Exception(String.Format("Une des balises Theta_Amont_PAC_Eau_Eau ou Theta_Aval_PAC_Eau_Eau dans {0} n'est pas spécifiée", _Data.Name));
                }
            }
        }

        /// <summary>
        /// Decides how much heat PAC Eau/Eau should extract from zone 1 in the ECS pass and how
        /// much zones 3 and 4 can still take. Extraction starts only when zone 1 is above 17.5 plus
        /// the temperature drop its loss would cause.
        /// </summary>
        private void Calcul_puissance_requise_PAC_Eau_Eau_ECS() {
            if (Tz_i[1, i] > Tcons_ball_z1 + 2.5 + Pez[1] / (C_w * Vz[1])) {
                // The request is the energy to bring zone 1 down to 15 plus its loss. Zone 1 at 25
                // with volume 50 gives 1.163 × 50 × 10 = 581.5 + Pez[1].
                Qreq_ball_PAC_Eau_Eau = Math.Max(C_w * Vz[1] * (Tz_i[1, i] - Tcons_ball_z1) + Pez[1], 0);
                double Theta_moy_ball = 0;
                for (int j = 3; j < 5; j++) {
                    Theta_moy_ball += Vz[j] * Tz_i[j, i] / (Vz[3] + Vz[4]);
                }
                // The room in zones 3 and 4 is the energy to lift their volume-weighted mean to
                // Theta_max_av_PAC_Eau_Eau plus their losses, floored at 0. Volumes of 50, a mean
                // of 50 and a maximum of 60 give 1163 plus losses.
                Qfou_ball_max_PAC_Eau_Eau = Math.Max(C_w * (Vz[3] + Vz[4]) * (_Data.Theta_max_av_PAC_Eau_Eau - Theta_moy_ball) + Pez[3] + Pez[4], 0);

            } else {
                Qreq_ball_PAC_Eau_Eau = 0;
                Qfou_ball_max_PAC_Eau_Eau = 0;
            }
        }
        /// <summary>
        /// Adds one column. Zone 1 loses the extraction (Qsout is negative) and its loss, zone 3
        /// gains the PAC Eau/Eau supply less its loss, and zones 2 and 4 only lose. For example,
        /// Qsout −800 and Pez[1] 5 on volume 50 lower zone 1 by 805 / 58.15 ≈ 13.8.
        /// </summary>
        private void Calcul_temperatures_apres_apports_PAC_Eau_Eau_et_pertes_ECS() {
            this.i++;
            Tz_i[1, i] = Tz_i[1, i - 1] + (Qsout_PAC_Eau_Eau - Pez[1]) / (C_w * Vz[1]);
            Tz_i[2, i] = Tz_i[2, i - 1] - Pez[2] / (C_w * Vz[2]);
            Tz_i[3, i] = Tz_i[3, i - 1] + (Qfou_PAC_Eau_Eau - Pez[3]) / (C_w * Vz[3]);
            Tz_i[4, i] = Tz_i[4, i - 1] - Pez[4] / (C_w * Vz[4]);
            //Mélange des zones tant que la température de l'eau de la zone i est inférieure à la température de l'eau de la zone i+1;
            Tz_i = Calcul_melange_zones(Tz_i, Vz);
        }
        /// <summary>
        /// The PAC CO2 refill request in the ECS pass, made only while zone 4 is below 55.
        /// </summary>
        private void Calcul_puissance_requise_PAC_CO2_ECS() {
            if (Tz_i[4, i] < 55) {
                // The energy to heat one zone-4 volume from zone 1's temperature to 65; volume 50
                // and zone 1 at 15 give 1.163 × 50 × 50 = 2907.5.
                Qreq_ball_PAC_CO2 = Math.Max(C_w * Vz[4] * (Tcons_ball_z34 - Tz_i[1, i]), 0);
            } else {
                Qreq_ball_PAC_CO2 = 0;
            }
        }
        /// <summary>
        /// Turns the storage share of PAC CO2 output into 65 water entering zone 4, each zone
        /// taking content from the zone above, opposite to the ECS draws. The volume is what that
        /// share can heat from zone 1's temperature: 2907.5 with zone 1 at 15 heats 2907.5 / 58.15
        /// = 50.
        /// </summary>
        private void Calcul_temperatures_apres_apports_PAC_CO2_ECS() {
            //initialiser les variables locale
            Vb_j = new double[(int)Nb_iter + 3];
            Vb_j_report = new double[(int)Nb_iter + 3];

            //i déjà défini en amont
            Vb_j[0] = Qfou_ball_PAC_CO2 / (C_w * (Tcons_ball_z34 - Tz_i[1, i]));
            int j = 0;

            do {
                //incrémenter localement i et j
                i++;
                j++;


                //Calcul de Vb_j 
                Vb_j[j] = Math.Min(Vb_j[j - 1], Vz_min);
                Vb_j_report[j] = Vb_j[j - 1] - Vb_j[j];
                //Remontée de l'eau dans la zone de chauffe
                Tz_i[4, i] = (Tz_i[4, i - 1] * (Vz[4] - Vb_j[j]) + Tcons_ball_z34 * Vb_j[j]) / Vz[4];
                // Zone 4, set just above, takes the 65 water: 30 into a zone of 50 at 55 gives (55
                // × 20 + 65 × 30) / 50 = 61. Each lower zone k takes the moved volume at the old
                // temperature of zone k+1.
                for (int k = 1; k < 4; k++) {
                    Tz_i[k, i] = ((Tz_i[k, i - 1] * (Vz[k] - Vb_j[j])) + (Tz_i[k + 1, i - 1] * Vb_j[j])) / Vz[k];
                }
                //Mélange des zones tant que la température de l'eau de la zone i est inférieure à la température de l'eau de la zone i+1;
                Tz_i = Calcul_melange_zones(Tz_i, Vz);

                Vb_j[j + 1] = Vb_j_report[j];
            } while (j <= Nb_iter && Vb_j_report[j] > 0);
            Tz_i = Calcul_melange_zones(Tz_i, Vz);
            // Only when IdEcs_Seul is 1 is the end state committed here; otherwise the heating
            // pass's PAC CO2 step writes Tz.
            if (this.IdEcs_Seul == 1) {
                for (int k = 1; k < 5; k++) {
                    Tz[k] = Tz_i[k, i];
                }
            }
        }
        #endregion
        #region Methodes et propriétés Calcul puissances PAC Eau/Eau Chauffage
        /// <summary>
        /// Serves heating first from zones 2 and 3, down to Tch_max_gen, taking the energy from
        /// zone 3 alone before remixing. With volumes of 50 and zones at 50 and 60, the mean of 55
        /// against 45 gives 1.163 × 100 × 10 = 1163. A request of 800 takes 800, zone 3 falls by
        /// about 13.8 to 46.2, and the remix sets both zones to about 48.1.
        /// </summary>
        private void Calcul_fourniture_chauffage(double ipQreq, double Tch_max_gen) {
            Qsto_dispo_ch = 0;
            Qsto_fou_ch = 0;

            //Stockage disponible
            double Theta_moy_ball = 0;
            for (int j = 2; j < 4; j++) {
                Theta_moy_ball += Vz[j] * Tz_i[j, i] / (Vz[2] + Vz[3]);
            }

            Qsto_dispo_ch = Math.Max(C_w * (Vz[2] + Vz[3]) * (Theta_moy_ball - Tch_max_gen), 0);

            //Fourniture par le stockage
            Qsto_fou_ch = Math.Min(ipQreq, Qsto_dispo_ch);

            //Entre-soutirage du ballon
            i++;
            // A new column is started; zones 1, 2 and 4 are copied unchanged.
            Tz_i[3, i] = Tz_i[3, i - 1] - Qsto_fou_ch / (C_w * Vz[3]);
            for (int j = 1; j < 3; j++) {
                Tz_i[j, i] = Tz_i[j, i - 1];
            }
            Tz_i[4, i] = Tz_i[4, i - 1];

            //Mélange des zones tant que la température de l'eau de la zone i est inférieure à la température de l'eau de la zone i+1;
            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            //Besoin restant
            Qrest_ch = ipQreq - Qsto_fou_ch;
        }
        /// <summary>
        /// PAC Eau/Eau needs for the heating pass: as in the ECS version but without loss terms.
        /// The room in zones 3 and 4 is computed whether or not zone 1 calls for extraction.
        /// </summary>
        private void Calcul_puissance_requise_PAC_Eau_Eau_Ch() {

            // The trigger is zone 1 above 17.5, with no loss term.
            if (Tz_i[1, i] > Tcons_ball_z1 + DeltaT_hyst_PAC_Eau_Eau) {
                Qreq_ball_PAC_Eau_Eau = Math.Max(C_w * Vz[1] * (Tz_i[1, i] - Tcons_ball_z1), 0);

            } else {
                Qreq_ball_PAC_Eau_Eau = 0;

            }
            double Theta_moy_ball = 0;
            for (int j = 3; j < 5; j++) {
                Theta_moy_ball += Vz[j] * Tz_i[j, i] / (Vz[3] + Vz[4]);
            }
            Qfou_ball_max_PAC_Eau_Eau = Math.Max(C_w * (Vz[3] + Vz[4]) * (_Data.Theta_max_av_PAC_Eau_Eau - Theta_moy_ball), 0);
        }
        /// <summary>
        /// Adds one column for heating. Zone 1 loses the extraction, and zone 3 gains only the
        /// storage share Qfou_ball_PAC_Eau_Eau, because the direct share went to heating. No zone
        /// loss is applied.
        /// </summary>
        private void Calcul_temperatures_apres_apports_PAC_Eau_Eau_Ch() {
            this.i++;
            Tz_i[1, i] = Tz_i[1, i - 1] + Qsout_PAC_Eau_Eau / (C_w * Vz[1]);
            Tz_i[2, i] = Tz_i[2, i - 1];
            Tz_i[3, i] = Tz_i[3, i - 1] + Qfou_ball_PAC_Eau_Eau / (C_w * Vz[3]);
            Tz_i[4, i] = Tz_i[4, i - 1];
            //Mélange des zones tant que la température de l'eau de la zone i est inférieure à la température de l'eau de la zone i+1;
            Tz_i = Calcul_melange_zones(Tz_i, Vz);

        }
        /// <summary>
        /// The heating-pass PAC CO2 refill request, made while zone 3 is below 55 and sized on zone
        /// 3's volume and zone 1's temperature.
        /// </summary>
        private void Calcul_puissance_requise_PAC_CO2_Ch() {
            if (Tz_i[3, i] < 55) {
                Qreq_ball_PAC_CO2 = Math.Max(C_w * Vz[3] * (Tcons_ball_z34 - Tz_i[1, i]), 0);
            } else {
                Qreq_ball_PAC_CO2 = 0;
            }
        }
        /// <summary>
        /// Same refill as the ECS version, run on the heating pass's columns. The end state is
        /// always written to Tz here, so it becomes the next step's start state through
        /// Init_OnNewHour_Ballon_Stockage.
        /// </summary>
        private void Calcul_temperatures_apres_apports_PAC_CO2_Ch() {
            //initialiser les variables locale
            Vb_j = new double[(int)Nb_iter + 3];
            Vb_j_report = new double[(int)Nb_iter + 3];
            // The storage share of the heating-pass PAC CO2 output, as a volume heated from zone
            // 1's temperature to 65.
            Vb_j[0] = Qfou_ball_PAC_CO2 / (C_w * (Tcons_ball_z34 - Tz_i[1, i]));
            int j = 0;

            do {
                //incrémenter localement i et j
                i++;
                j++;


                //Calcul de Vb_j 
                Vb_j[j] = Math.Min(Vb_j[j - 1], Vz_min);
                Vb_j_report[j] = Vb_j[j - 1] - Vb_j[j];
                //Remontée de l'eau dans la zone de chauffe
                Tz_i[4, i] = (Tz_i[4, i - 1] * (Vz[4] - Vb_j[j]) + Tcons_ball_z34 * Vb_j[j]) / Vz[4];
                for (int k = 1; k < 4; k++) {
                    Tz_i[k, i] = ((Tz_i[k, i - 1] * (Vz[k] - Vb_j[j])) + (Tz_i[k + 1, i - 1] * Vb_j[j])) / Vz[k];
                }
                //Mélange des zones tant que la température de l'eau de la zone i est inférieure à la température de l'eau de la zone i+1;
                Tz_i = Calcul_melange_zones(Tz_i, Vz);

                Vb_j[j + 1] = Vb_j_report[j];
            } while (j <= Nb_iter && Vb_j_report[j] > 0);

            Tz_i = Calcul_melange_zones(Tz_i, Vz);
            for (int k = 1; k < 5; k++) {
                Tz[k] = Tz_i[k, i]; //temperatures à l'instant i
            }
        }
        #endregion
        #region Methodes et propriétés Initialisation PAC
        /// <summary>
        /// The grids interpolerDepuisMatriceAvalAmont reads. Each unit's output method points them
        /// at its own grids just before interpolating, and the interpolation depends on that
        /// assignment.
        /// </summary>
        public double[] TableauGenereValTempAmont { get; private set; }
        public double[] TableauGenereValTempAval { get; private set; }
        /// <summary>
        /// Working tables for interpolation, indexed [downstream, upstream]; absorbed powers are in
        /// W. The Construire_Matrices_* methods fill them.
        /// </summary>
        public double[,] TableauPerformance_PAC_CO2 { get; private set; }
        public double[,] TableauPabs_PAC_CO2 { get; private set; }
        public double[,] TableauPerformance_PAC_Eau_Eau { get; private set; }
        public double[,] TableauPabs_PAC_Eau_Eau { get; private set; }
        /// <summary>
        /// Upstream and downstream grids, both ascending, as PointInterpolationTheta requires.
        /// </summary>
        public double[] TableauValTempAmont_PAC_CO2 { get; private set; }
        public double[] TableauValTempAval_PAC_CO2 { get; private set; }
        /// <summary>
        /// Standby fraction. Multiplied by the absorbed power at the reference cell, it gives
        /// Pabs_mini_pour_LR_min, which is added to consumption only in the ECS pass and feeds the
        /// part-load formulas in both passes.
        /// </summary>
        public double mTaux_PAC_CO2 { get; private set; }
        /// <summary>
        /// The minimum continuous load ratio and its factor, used by the part-load formulas; both
        /// are 1 unless continuous operation is declared.
        /// </summary>
        public double mLRContmin_PAC_CO2 { get; private set; }
        public double mCCP_LRContmin_PAC_CO2 { get; private set; }
        public double[] TableauValTempAmont_PAC_Eau_Eau { get; private set; }
        public double[] TableauValTempAval_PAC_Eau_Eau { get; private set; }
        public double mTaux_PAC_Eau_Eau { get; private set; }
        public double mLRContmin_PAC_Eau_Eau { get; private set; }
        public double mCCP_LRContmin_PAC_Eau_Eau { get; private set; }

        /// <summary>
        /// Builds both units' parameters and tables. For each unit it sets the standby fraction and
        /// part-load parameters, parses and checks the input tables, sets the grids and then fills
        /// the working tables. PAC CO2 goes first, and the grids are assigned before
        /// Construire_Matrices_*, whose measured branch looks up temperatures in them.
        /// </summary>
        private void Initialise_PAC() {
            //PAC CO2
            switch (_Data.Statut_Taux_PAC_CO2) {
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                    // The default standby fraction is 2%; a justified value is raised by 10% (0.03
                    // → 0.033), and a certified one is used as given.
                    mTaux_PAC_CO2 = 0.02;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                    mTaux_PAC_CO2 = _Data.Taux_PAC_CO2 * 1.1;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    mTaux_PAC_CO2 = _Data.Taux_PAC_CO2;
                    break;
                default:
                    throw new System.Exception(String.Format("Valeur de Statut_Taux_PAC_CO2 dans {0} non prise en charge", _Data.Name));
            }

            // Default and on-off operation both give 1 and 1. The part-load formulas then reduce
            // to full-load electricity times the load ratio, plus a cycling loss term.
            switch (_Data.Statut_Fonct_Part_PAC_CO2) {
                case E_Valeur_Declaree_Defaut.Valeur_Par_Defaut:
                    mLRContmin_PAC_CO2 = 1;
                    mCCP_LRContmin_PAC_CO2 = 1;
                    break;
                case E_Valeur_Declaree_Defaut.Valeur_Declaree:
                    switch (_Data.Fonctionnement_Compresseur_PAC_CO2) {
                        case E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur:
                            switch (_Data.Statut_Fonctionnement_Continu_PAC_CO2) {
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                                    mLRContmin_PAC_CO2 = _Data.LRContmin_PAC_CO2;
                                    mCCP_LRContmin_PAC_CO2 = _Data.CCP_LRcontmin_PAC_CO2;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                                    // Justified values get a margin: the minimum load ratio rises
                                    // by 0.05 and its factor drops by 10%, so 0.3 and 0.9 become
                                    // 0.35 and 0.81.
                                    mLRContmin_PAC_CO2 = _Data.LRContmin_PAC_CO2 + 0.05;
                                    mCCP_LRContmin_PAC_CO2 = _Data.CCP_LRcontmin_PAC_CO2 * 0.9;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                                    // Default continuous parameters: a minimum load ratio of 0.4
                                    // and a factor of 1.
                                    mLRContmin_PAC_CO2 = 0.4;
                                    mCCP_LRContmin_PAC_CO2 = 1;
                                    break;
                                default:
                                    throw new System.Exception(String.Format("Valeur de Statut_Fonctionnement_Continu_PAC_CO2 dans {0} non prise en charge", _Data.Name));
                            }
                            break;
                        case E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur:
                            mLRContmin_PAC_CO2 = 1;
                            mCCP_LRContmin_PAC_CO2 = 1;
                            break;
                        default:
                            throw new System.Exception(String.Format("Valeur de Fonctionnement_Compresseur_PAC_CO2 dans {0} non prise en charge", _Data.Name));
                    }
                    break;
                default:
                    throw new System.Exception(String.Format("Valeur de Statut_Fonct_Part_PAC_CO2 dans {0} non prise en charge", _Data.Name));
            }

            // Tables are parsed and checked while Ind_pivot_lign and Ind_pivot_coll point at the
            // PAC CO2 reference cell (2, 2).
            InitialiserMatriceDepuisEntreePacCO2();
            VerifierEntreePacCO2();
            // Set before Construire_Matrices_COP_Pabs_PAC_CO2, whose measured branch looks up
            // measured temperatures in these grids. The 15 and 10 entries come from Tcons_ball_z1
            // and DeltaT_hyst_PAC_CO2.
            TableauValTempAmont_PAC_CO2 = new double[] { -7, 2, 7, 20, 35 };
            TableauValTempAval_PAC_CO2 = new double[] { 2, DeltaT_hyst_PAC_CO2, Tcons_ball_z1, 20, 26, 50 };
            // Allocated here because the measured branch copies into these arrays; the default
            // branch replaces them.
            TableauPerformance_PAC_CO2 = new double[6, 5];
            TableauPabs_PAC_CO2 = new double[6, 5];
            Construire_Matrices_COP_Pabs_PAC_CO2();

            //PAC Eau/Eau
            switch (_Data.Statut_Taux_PAC_Eau_Eau) {
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                    mTaux_PAC_Eau_Eau = 0.02;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                    mTaux_PAC_Eau_Eau = _Data.Taux_PAC_Eau_Eau * 1.1;
                    break;
                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    mTaux_PAC_Eau_Eau = _Data.Taux_PAC_Eau_Eau;
                    break;
                default:
                    throw new System.Exception(String.Format("Valeur de Statut_Taux_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
            }

            switch (_Data.Statut_Fonct_Part_PAC_Eau_Eau) {
                case E_Valeur_Declaree_Defaut.Valeur_Par_Defaut:
                    mLRContmin_PAC_Eau_Eau = 1;
                    mCCP_LRContmin_PAC_Eau_Eau = 1;
                    break;
                case E_Valeur_Declaree_Defaut.Valeur_Declaree:
                    switch (_Data.Fonctionnement_Compresseur_PAC_Eau_Eau) {
                        case E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur:
                            switch (_Data.Statut_Fonctionnement_Continu_PAC_Eau_Eau) {
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                                    mLRContmin_PAC_Eau_Eau = _Data.LRContmin_PAC_Eau_Eau;
                                    mCCP_LRContmin_PAC_Eau_Eau = _Data.CCP_LRcontmin_PAC_Eau_Eau;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                                    mLRContmin_PAC_Eau_Eau = _Data.LRContmin_PAC_Eau_Eau + 0.05;
                                    mCCP_LRContmin_PAC_Eau_Eau = _Data.CCP_LRcontmin_PAC_Eau_Eau * 0.9;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                                    mLRContmin_PAC_Eau_Eau = 0.4;
                                    mCCP_LRContmin_PAC_Eau_Eau = 1;
                                    break;
                                default:
                                    throw new System.Exception(String.Format("Valeur de Statut_Fonctionnement_Continu_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
                            }
                            break;
                        case E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur:
                            mLRContmin_PAC_Eau_Eau = 1;
                            mCCP_LRContmin_PAC_Eau_Eau = 1;
                            break;
                        default:
                            throw new System.Exception(String.Format("Valeur de Fonctionnement_Compresseur_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
                    }
                    break;
                default:
                    throw new System.Exception(String.Format("Valeur de Statut_Fonct_Part_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
            }

            // Moves the reference cell to (4, 1) for PAC Eau/Eau; this comes after the PAC CO2
            // build, which needed (2, 2).
            InitialiserMatriceDepuisEntreePacEauEau();
            VerifierEntreePacEauEau();
            TableauValTempAmont_PAC_Eau_Eau = new double[] { 3.5, 8.5, 13.5, 18.5, 28.5, 48.5 };
            TableauValTempAval_PAC_Eau_Eau = new double[] { 5, Tcons_ball_z1, 25, 35, 45, 55, Tcons_ball_z34 };
            TableauPerformance_PAC_Eau_Eau = new double[7, 6];
            TableauPabs_PAC_Eau_Eau = new double[7, 6];
            Construire_Matrices_COP_Pabs_PAC_Eau_Eau();
        }
        /// <summary>
        /// Gives both units full capacity and zeroes their outputs at each new step. The load
        /// ratios and Waux_pro_PAC_Eau_Eau keep their values until a unit step recomputes them.
        /// </summary>
        private void Init_OnNewHour_PAC() {
            Rpuis_dispo_PAC_CO2 = 1;
            Rpuis_dispo_PAC_Eau_Eau = 1;
            Qfou_ball_PAC_CO2 = 0;
            Qfou_ball_PAC_Eau_Eau = 0;
            Qfou_inst_PAC_CO2 = 0;
            Qfou_PAC_CO2 = 0;
            Qfou_PAC_Eau_Eau = 0;
            Qsout_PAC_Eau_Eau = 0;
            Qcons_PAC_Eau_Eau = 0;
            Qcons_PAC_CO2 = 0;
        }
        #endregion
        #region Methodes et propriétés Calcul puissances PAC Eau/Eau & PAC CO2 ECS
        /// <summary>
        /// PAC Eau/Eau output in the ECS pass. It divides the request by Rdim and interpolates COP
        /// and absorbed power at the given temperatures. It caps source-side heat by the request
        /// and by the room in zones 3 and 4, then prices electricity with the part-load model.
        /// Results are multiplied back by Rdim, so Rdim 2 halves what the tables see and doubles
        /// the outputs.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_Eau_Eau_ECS(double ipQreq, double ipTheta_aval, double ipTheta_amont) {

            //Variables locales
            double Qcons;
            double Tcharge_machine;
            double Pth_deliv;

            this.TableauGenereValTempAmont = TableauValTempAmont_PAC_Eau_Eau;
            this.TableauGenereValTempAval = TableauValTempAval_PAC_Eau_Eau;
            Qreq_act = ipQreq / _Data.Rdim_PAC_Eau_Eau;

            // Standby power is the standby fraction times the absorbed power at the reference cell
            // (45 downstream, 8.5 upstream), e.g. 0.02 × 1000 = 20 W.
            double Pabs_mini_pour_LR_min = mTaux_PAC_Eau_Eau * TableauPabs_PAC_Eau_Eau[4, 1];

            // With no request or no room, the unit is idle but still draws standby power, which
            // goes into Qcons_PAC_Eau_Eau.
            if (Qreq_act == 0 || Qfou_ball_max_PAC_Eau_Eau == 0) {
                Tcharge_machine = 0;
                Qcons = Pabs_mini_pour_LR_min;
                Pth_deliv = 0;
                Qfou_PAC_Eau_Eau = 0;
            } else {
                //Recherche de la performance par interpolation
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);

                //Recherche de la puissance absorbée (P_abs) par interpolation
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);

                //Puissance provenant de l'environnement 
                double Pp_PAC_Eau_Eau_av_limit_PerfStockage = Math.Min(COP_pc * Pabs_pc, Qfou_ball_max_PAC_Eau_Eau / _Data.Rdim_PAC_Eau_Eau) / COP_pc;

                // Source-side heat at full load is Pabs × (COP − 1); the capped value applies the
                // storage limit first. COP 3, Pabs 1000 and a room of 3000 with Rdim 1 give 2000
                // both ways. A request of 800 then gives Pth_deliv 800 and a load ratio of 0.4.
                double P_PAC_Eau_Eau_Env = Pabs_pc * (COP_pc - 1);
                double P_PAC_Eau_Eau_Env_Av_Limitation = Pp_PAC_Eau_Eau_av_limit_PerfStockage * (COP_pc - 1);
                Pth_deliv = Math.Min(Qreq_act, P_PAC_Eau_Eau_Env_Av_Limitation);

                //Calcul du taux de fonctionnement de la PAC
                double Pth_deliv_lr_mini = mLRContmin_PAC_Eau_Eau * P_PAC_Eau_Eau_Env;
                Tcharge_machine = Pth_deliv / P_PAC_Eau_Eau_Env;

                // The load relative to the minimum continuous load: 0.4 stays 0.4 with mLRContmin
                // 1 and becomes 0.8 with 0.5.
                double Tcharge_Theoriquement_Possible = Pth_deliv / Pth_deliv_lr_mini;

                // Calcul de la puissance appel electrique à pleine charge mini
                double Pelec_pleine_charge_lr_mini = Pabs_pc - Pabs_mini_pour_LR_min; ;

                // Calcul de la puissance électrique minimale en utilisant LRCcompmin et le cycle de charge CCP
                double Pmin_pour_LR_min_etcycle = (mLRContmin_PAC_Eau_Eau * Pelec_pleine_charge_lr_mini * mCCP_LRContmin_PAC_Eau_Eau) / (mLRContmin_PAC_Eau_Eau * Pabs_pc - mCCP_LRContmin_PAC_Eau_Eau * Pabs_mini_pour_LR_min);

                //Rapport entre le performance comp ration des puissances P_PAC_Eau_Eau_Env / Pelec_pleine_charge_lr_mini
                double Ratio_Env_Elec_LR = P_PAC_Eau_Eau_Env / Pelec_pleine_charge_lr_mini;
                // The full-load ratio of source heat to compressor electricity, and its value at
                // minimum load. With mLRContmin 0.4, mCCP 0.9, Pabs 1000 and standby 20, the
                // minimum-load factor is 0.4 × 980 × 0.9 / (400 − 18) ≈ 0.924.
                double Ratio_Env_Elec_LR_Mini = Ratio_Env_Elec_LR * Pmin_pour_LR_min_etcycle;

                double Pelec_compresseur;
                double Recours_Resisatnce_Electrique;




                // The continuous-modulation formula applies only to declared continuous operation
                // at or above the minimum load; every other case uses the cycling formula.
                if (_Data.Statut_Fonct_Part_PAC_Eau_Eau == E_Valeur_Declaree_Defaut.Valeur_Declaree && _Data.Fonctionnement_Compresseur_PAC_Eau_Eau == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur && Pth_deliv >= Pth_deliv_lr_mini) {

                    // The ratio moves linearly from its full-load value at load 1 to the
                    // minimum-load value at load mLRContmin, and electricity is the heat divided
                    // by that ratio.
                    double Ratio_Env_Elec_av_LR = Ratio_Env_Elec_LR * (1.0 + (Pmin_pour_LR_min_etcycle - 1.0) * ((1.0 - Tcharge_machine) / (1.0 - mLRContmin_PAC_Eau_Eau)));
                    Pelec_compresseur = Pth_deliv / Ratio_Env_Elec_av_LR;
                    Recours_Resisatnce_Electrique = 0;

                } else {
                    double Pth_deliv_corrige_pour_LR_min = Pth_deliv_lr_mini / Ratio_Env_Elec_LR_Mini;
                    // Cycling: electricity at minimum load scaled by x = load / mLRContmin, plus a
                    // loss of 0.5 × x × (1 − x) / 26 of it. With defaults (1, 1), Pabs 1000,
                    // standby 20 and load 0.4: 980 × 0.4 = 392, plus a loss of 980 × 0.5 × 0.24 /
                    // 26 ≈ 4.5, so Qcons ≈ 416.5.
                    Pelec_compresseur = Pth_deliv_corrige_pour_LR_min * (1.0 - (mLRContmin_PAC_Eau_Eau - Tcharge_machine) / mLRContmin_PAC_Eau_Eau);
                    double Val_Max_Perte_PAC = 0.5;
                    double Temperature_reservoir_froid_pour_pertes_PAC_reversible = 26.0;
                    Recours_Resisatnce_Electrique = Pth_deliv_corrige_pour_LR_min * (Val_Max_Perte_PAC * Tcharge_Theoriquement_Possible * (1.0 - Tcharge_Theoriquement_Possible) / Temperature_reservoir_froid_pour_pertes_PAC_reversible);
                }

                // In the ECS pass, consumption always includes standby, whether the unit runs or
                // is idle.
                Qcons = Pelec_compresseur + Pabs_mini_pour_LR_min + Recours_Resisatnce_Electrique;

                // Heat delivered to zone 3 is the source heat plus the electricity: 800 + 416.5 =
                // 1216.5 with Rdim 1.
                Qfou_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Math.Max(0, Pth_deliv + Qcons);
            }

            Qcons_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Qcons;
            Tcharge_PAC_Eau_Eau = Tcharge_machine;
            // The heating pass may use only the capacity left over: a load ratio of 0.4 leaves
            // 0.6.
            Rpuis_dispo_PAC_Eau_Eau = 1 - Tcharge_machine; //Mettre le taux de charge a jour
            // Extraction from zone 1 is stored as a negative energy, so adding it to
            // Qfou_PAC_Eau_Eau leaves the consumption.
            Qsout_PAC_Eau_Eau = -_Data.Rdim_PAC_Eau_Eau * Pth_deliv;
            // Circulation power scales with the load ratio, e.g. 0.4 × 50 = 20.
            Waux_pro_PAC_Eau_Eau = Tcharge_machine * _Data.Pcircu_PAC_Eau_Eau;


        }
        /// <summary>
        /// PAC CO2 output in the ECS pass. Full output is Pabs × COP, not COP − 1, and delivered
        /// heat is capped by the request only. The output is split between the direct ECS shortfall
        /// and storage.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_CO2_ECS(double ipQreq, double ipTheta_aval, double ipTheta_amont) {

            //Variables locales
            double Qcons;
            double Tcharge_machine;
            double Pth_deliv;

            this.TableauGenereValTempAmont = TableauValTempAmont_PAC_CO2;
            this.TableauGenereValTempAval = TableauValTempAval_PAC_CO2;


            Qreq_act = ipQreq / _Data.Rdim_PAC_CO2;
            // Standby uses the PAC CO2 reference cell (15 downstream, 7 upstream).
            double Pabs_mini_pour_LR_min = mTaux_PAC_CO2 * TableauPabs_PAC_CO2[2, 2];

            // An idle unit still draws standby power, which goes into Qcons_PAC_CO2.
            if (Qreq_act == 0) {
                Tcharge_machine = 0;
                Qcons = Pabs_mini_pour_LR_min;
                Pth_deliv = 0;
            } else {
                //Recherche de la performance par interpolation
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_CO2, ipTheta_amont, ipTheta_aval);

                //Recherche de la puissance absorbée (P_abs) par interpolation
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_CO2, ipTheta_amont, ipTheta_aval);

                double P_PAC_CO2_Env = Pabs_pc * COP_pc;
                // COP 2 and Pabs 1500 give a full output of 3000; a request of 1200 gives a load
                // of 0.4.
                Pth_deliv = Math.Min(Qreq_act, P_PAC_CO2_Env);
                //Calcul du taux de fonctionnement de la PAC
                double Pth_deliv_lr_mini = mLRContmin_PAC_CO2 * P_PAC_CO2_Env;
                Tcharge_machine = Pth_deliv / P_PAC_CO2_Env;
                double Tcharge_Theoriquement_Possible = Pth_deliv / Pth_deliv_lr_mini;

                // Calcul de la puissance appel electrique à pleine charge mini
                double Pelec_pleine_charge_lr_mini = Pabs_pc - Pabs_mini_pour_LR_min;

                // Calcul de la puissance électrique minimale en utilisant LRCcompmin et le cycle de charge CCP
                double Pmin_pour_LR_min_etcycle = (mLRContmin_PAC_CO2 * Pelec_pleine_charge_lr_mini * mCCP_LRContmin_PAC_CO2) / (mLRContmin_PAC_CO2 * Pabs_pc - mCCP_LRContmin_PAC_CO2 * Pabs_mini_pour_LR_min);

                //Rapport entre le COP et le performance comp ration des puissances P_PAC_CO2_Env / Pelec_pleine_charge_lr_mini
                double Ratio_Env_Elec_LR = P_PAC_CO2_Env / Pelec_pleine_charge_lr_mini;
                double Ratio_Env_Elec_LR_Mini = Ratio_Env_Elec_LR * Pmin_pour_LR_min_etcycle;

                double Pelec_compresseur;
                double Recours_Resisatnce_Electrique;

                if (_Data.Statut_Fonct_Part_PAC_CO2 == E_Valeur_Declaree_Defaut.Valeur_Declaree && _Data.Fonctionnement_Compresseur_PAC_CO2 == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur && Pth_deliv >= Pth_deliv_lr_mini) {

                    double Ratio_Env_Elec_av_LR = Ratio_Env_Elec_LR * (1 + (Pmin_pour_LR_min_etcycle - 1) * ((1 - Tcharge_machine) / (1 - mLRContmin_PAC_CO2)));
                    Pelec_compresseur = Pth_deliv / Ratio_Env_Elec_av_LR;
                    Recours_Resisatnce_Electrique = 0;

                } else {
                    double Pth_deliv_corrige_pour_LR_min = Pth_deliv_lr_mini / Ratio_Env_Elec_LR_Mini;
                    Pelec_compresseur = Pth_deliv_corrige_pour_LR_min * (1 - (mLRContmin_PAC_CO2 - Tcharge_machine) / mLRContmin_PAC_CO2);
                    double Val_Max_Perte_PAC = 0.5;
                    double Temperature_reservoir_froid_pour_pertes_PAC_reversible = 26.0;
                    Recours_Resisatnce_Electrique = Pth_deliv_corrige_pour_LR_min * (Val_Max_Perte_PAC * Tcharge_Theoriquement_Possible * (1 - Tcharge_Theoriquement_Possible) / Temperature_reservoir_froid_pour_pertes_PAC_reversible);
                }

                Qcons = Pelec_compresseur + Pabs_mini_pour_LR_min + Recours_Resisatnce_Electrique;
            }

            Qcons_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qcons;

            Qfou_PAC_CO2 = _Data.Rdim_PAC_CO2 * Pth_deliv;
            // Direct supply goes first to the ECS shortfall. An output of 2000 against a shortfall
            // of 500 gives 500 direct, 1500 to storage and a leftover of 0.
            Qfou_inst_PAC_CO2 = Math.Min(Qreq_inst_PAC_CO2, Qfou_PAC_CO2);
            Qfou_ball_PAC_CO2 = Qfou_PAC_CO2 - Qfou_inst_PAC_CO2;
            Qw_sto_unit_report = Math.Max(0, Qw_sto_unit_report - Qfou_inst_PAC_CO2);
            Tcharge_PAC_CO2 = Tcharge_machine;
            Rpuis_dispo_PAC_CO2 = 1 - Tcharge_machine; //Mettre le taux de charge a jour
        }
        /// <summary>
        /// PAC Eau/Eau output in the heating pass, following the ECS version with four differences.
        /// The heat cap also counts unmet heating, and output is limited to the capacity the ECS
        /// pass left. Consumption excludes standby, and delivered heat is split between unmet
        /// heating and zone 3.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_Eau_Eau_Ch(double ipQreq, double ipTheta_aval, double ipTheta_amont) {

            //Variables locales
            double Qcons;
            double Tcharge_machine;
            double Pth_deliv;

            this.TableauGenereValTempAmont = TableauValTempAmont_PAC_Eau_Eau;
            this.TableauGenereValTempAval = TableauValTempAval_PAC_Eau_Eau;

            Qreq_act = ipQreq / _Data.Rdim_PAC_Eau_Eau;

            double Pabs_mini_pour_LR_min = mTaux_PAC_Eau_Eau * TableauPabs_PAC_Eau_Eau[4, 1];

            // Idle in the heating pass means zero consumption; standby is counted in the ECS pass
            // only.
            if (Qreq_act == 0 || Rpuis_dispo_PAC_Eau_Eau == 0 || Qfou_ball_max_PAC_Eau_Eau + Qrest_ch == 0) {
                Tcharge_machine = 0;
                Qcons = 0;
                Pth_deliv = 0;
            } else {
                //Recherche de la performance par interpolation
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);

                //Recherche de la puissance absorbée (P_abs) par interpolation
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);

                //Puissance provenant de l'environnement 
                double Pp_PAC_Eau_Eau_av_limit_PerfStockage = Math.Min(COP_pc * Pabs_pc, (Qfou_ball_max_PAC_Eau_Eau + Qrest_ch) / _Data.Rdim_PAC_Eau_Eau) / COP_pc;
                double P_PAC_Eau_Eau_Env = Pabs_pc * (COP_pc - 1);
                double P_PAC_Eau_Eau_Env_Av_Limitation = Pp_PAC_Eau_Eau_av_limit_PerfStockage * (COP_pc - 1);
                Pth_deliv = Math.Min(Qreq_act, P_PAC_Eau_Eau_Env_Av_Limitation);
                // The capacity left by the ECS pass caps the heat: source heat of 2000 with 0.6
                // left allows 1200.
                Pth_deliv = Math.Min(P_PAC_Eau_Eau_Env * Rpuis_dispo_PAC_Eau_Eau, Pth_deliv);
                //Calcul du taux de fonctionnement de la PAC
                double Pth_deliv_lr_mini = mLRContmin_PAC_Eau_Eau * P_PAC_Eau_Eau_Env;
                Tcharge_machine = Pth_deliv / P_PAC_Eau_Eau_Env;
                double Tcharge_Theoriquement_Possible = Pth_deliv / Pth_deliv_lr_mini;

                // Calcul de la puissance appel electrique à pleine charge mini
                double Pelec_pleine_charge_lr_mini = Pabs_pc - Pabs_mini_pour_LR_min;

                // Calcul de la puissance électrique minimale en utilisant LRCcompmin et le cycle de charge CCP
                double Pmin_pour_LR_min_etcycle = (mLRContmin_PAC_Eau_Eau * Pelec_pleine_charge_lr_mini * mCCP_LRContmin_PAC_Eau_Eau) / (mLRContmin_PAC_Eau_Eau * Pabs_pc
                    - mCCP_LRContmin_PAC_Eau_Eau * Pabs_mini_pour_LR_min);

                //Rapport entre le COP et le performance comp ration des puissances P_PAC_Eau_Eau_Env / Pelec_pleine_charge_lr_mini
                double Ratio_Env_Elec_LR = P_PAC_Eau_Eau_Env / Pelec_pleine_charge_lr_mini;
                double Ratio_Env_Elec_LR_Mini = Ratio_Env_Elec_LR * Pmin_pour_LR_min_etcycle;

                double Pelec_compresseur;
                double Recours_Resisatnce_Electrique;

                if (_Data.Statut_Fonct_Part_PAC_Eau_Eau == E_Valeur_Declaree_Defaut.Valeur_Declaree && _Data.Fonctionnement_Compresseur_PAC_Eau_Eau == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur && Pth_deliv >= Pth_deliv_lr_mini) {
                    double Ratio_Env_Elec_av_LR = Ratio_Env_Elec_LR * (1 + (Pmin_pour_LR_min_etcycle - 1) * ((1 - Tcharge_machine) / (1 - mLRContmin_PAC_Eau_Eau)));
                    Pelec_compresseur = Pth_deliv / Ratio_Env_Elec_av_LR;
                    Recours_Resisatnce_Electrique = 0;



                } else {
                    double Pth_deliv_corrige_pour_LR_min = Pth_deliv_lr_mini / Ratio_Env_Elec_LR_Mini;
                    Pelec_compresseur = Pth_deliv_corrige_pour_LR_min * (1 - (mLRContmin_PAC_Eau_Eau - Tcharge_machine) / mLRContmin_PAC_Eau_Eau);
                    double Val_Max_Perte_PAC = 0.5;
                    double Temperature_reservoir_froid_pour_pertes_PAC_reversible = 26.0;
                    Recours_Resisatnce_Electrique = Pth_deliv_corrige_pour_LR_min * (Val_Max_Perte_PAC * Tcharge_Theoriquement_Possible * (1 - Tcharge_Theoriquement_Possible) / Temperature_reservoir_froid_pour_pertes_PAC_reversible);
                }
                Qcons = Pelec_compresseur + Recours_Resisatnce_Electrique;
            }

            Qcons_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Qcons;

            Qfou_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Math.Max(0, Pth_deliv + Qcons);

            // Direct heating comes first: 1216.5 delivered against 300 unmet gives 300 direct,
            // 916.5 to zone 3 and no unmet heating left.
            Qfou_inst_PAC_Eau_Eau = Math.Min(Qrest_ch, Qfou_PAC_Eau_Eau);
            Qfou_ball_PAC_Eau_Eau = Qfou_PAC_Eau_Eau - Qfou_inst_PAC_Eau_Eau;
            Qrest_ch -= Qfou_inst_PAC_Eau_Eau;
            Qsout_PAC_Eau_Eau = -_Data.Rdim_PAC_Eau_Eau * Pth_deliv;
            Tcharge_PAC_Eau_Eau = Tcharge_machine;
            Waux_pro_PAC_Eau_Eau = Tcharge_machine * _Data.Pcircu_PAC_Eau_Eau;
        }
        /// <summary>
        /// PAC CO2 output in the heating pass, as in the ECS version but with three differences. It
        /// is capped by the capacity share the ECS pass left and has no standby. Its direct share
        /// is taken from the unmet heating rather than the ECS leftover.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_CO2_Ch(double ipQreq, double ipTheta_aval, double ipTheta_amont) {

            //Variables locales
            double Qcons;
            double Tcharge_machine;
            double Pth_deliv;

            TableauGenereValTempAmont = TableauValTempAmont_PAC_CO2;
            TableauGenereValTempAval = TableauValTempAval_PAC_CO2;
            Qreq_act = ipQreq / _Data.Rdim_PAC_CO2;
            double Pabs_mini_pour_LR_min = mTaux_PAC_CO2 * TableauPabs_PAC_CO2[2, 2];
            double Tcharge_Theoriquement_Possible;

            if (Qreq_act == 0 || Rpuis_dispo_PAC_CO2 == 0) {
                Tcharge_machine = 0;
                Qcons = 0;
                Pth_deliv = 0;
            } else {
                //Recherche de la performance par interpolation
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_CO2, ipTheta_amont, ipTheta_aval);

                //Recherche de la puissance absorbée (P_abs) par interpolation
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_CO2, ipTheta_amont, ipTheta_aval);

                double P_PAC_CO2_Env = Pabs_pc * COP_pc;
                // A full output of 3000 with 0.6 left caps the heat at 1800.
                Pth_deliv = Math.Min(Qreq_act, P_PAC_CO2_Env * Rpuis_dispo_PAC_CO2);

                //Calcul du taux de fonctionnement de la PAC
                double Pth_deliv_lr_mini = mLRContmin_PAC_CO2 * P_PAC_CO2_Env;
                Tcharge_machine = Pth_deliv / P_PAC_CO2_Env;
                Tcharge_Theoriquement_Possible = Pth_deliv / Pth_deliv_lr_mini;

                // Calcul de la puissance appel electrique à pleine charge mini
                double Pelec_pleine_charge_lr_mini = Pabs_pc - Pabs_mini_pour_LR_min;

                // Calcul de la puissance électrique minimale en utilisant LRCcompmin et le cycle de charge CCP
                double Pmin_pour_LR_min_etcycle = (mLRContmin_PAC_CO2 * Pelec_pleine_charge_lr_mini * mCCP_LRContmin_PAC_CO2) / (mLRContmin_PAC_CO2 * Pabs_pc - mCCP_LRContmin_PAC_CO2 * Pabs_mini_pour_LR_min);

                //Rapport entre le performance comp ration des puissances P_PAC_CO2_Env / Pelec_pleine_charge_lr_mini
                double Ratio_Env_Elec_LR = P_PAC_CO2_Env / Pelec_pleine_charge_lr_mini;
                double Ratio_Env_Elec_LR_Mini = Ratio_Env_Elec_LR * Pmin_pour_LR_min_etcycle;


                double Pelec_compresseur;
                double Recours_Resisatnce_Electrique;

                if (_Data.Statut_Fonct_Part_PAC_CO2 == E_Valeur_Declaree_Defaut.Valeur_Declaree && _Data.Fonctionnement_Compresseur_PAC_CO2 == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur && Pth_deliv >= Pth_deliv_lr_mini) {

                    double Ratio_Env_Elec_av_LR = Ratio_Env_Elec_LR * (1 + (Pmin_pour_LR_min_etcycle - 1) * ((1 - Tcharge_machine) / (1 - mLRContmin_PAC_CO2)));
                    Pelec_compresseur = Pth_deliv / Ratio_Env_Elec_av_LR;
                    Recours_Resisatnce_Electrique = 0;

                } else {
                    double Pth_deliv_corrige_pour_LR_min = Pth_deliv_lr_mini / Ratio_Env_Elec_LR_Mini;
                    Pelec_compresseur = Pth_deliv_corrige_pour_LR_min * (1 - (mLRContmin_PAC_CO2 - Tcharge_machine) / mLRContmin_PAC_CO2);
                    double Val_Max_Perte_PAC = 0.5;
                    double Temperature_reservoir_froid_pour_pertes_PAC_reversible = 26.0;
                    Recours_Resisatnce_Electrique = Pth_deliv_corrige_pour_LR_min * (Val_Max_Perte_PAC * Tcharge_Theoriquement_Possible * (1 - Tcharge_Theoriquement_Possible) / Temperature_reservoir_froid_pour_pertes_PAC_reversible);

                }
                Qcons = Pelec_compresseur + Recours_Resisatnce_Electrique;
            }

            Qcons_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qcons;

            Qfou_PAC_CO2 = _Data.Rdim_PAC_CO2 * Pth_deliv;
            Qfou_inst_PAC_CO2 = Math.Min(Qreq_inst_PAC_CO2, Qfou_PAC_CO2);
            Qfou_ball_PAC_CO2 = Qfou_PAC_CO2 - Qfou_inst_PAC_CO2;
            // Unmet heating after PAC CO2, reported through Qrest by Run_Ch.
            Qrest_ch -= Qfou_inst_PAC_CO2;
            Tcharge_PAC_CO2 = Tcharge_machine;
        }
        #endregion

        #region Propriétés et methodes pour ExtraireTableaux
        /// <summary>
        /// Extrait un tableau depuis un texte et le convertit dans un format donnée (T)
        /// </summary>
        /// <typeparam name="T">Type attendu de la matrice de sortie</typeparam>
        /// <param name="ipMatriceTexte">Matrice en texte à convertir</param>
        /// <returns></returns>
        private T[,] LireMatriceTexte<T>(string ipMatriceTexte) {
            // Rows are separated by ';' and values by single spaces; the first row sets the column
            // count, so "1 2 3;4 5 6" gives 2 rows and 3 columns. A shorter row leaves zeros and a
            // longer one throws IndexOutOfRangeException. Doubled spaces give empty tokens, which
            // parse to 0 and shift the later columns.
            if (!String.IsNullOrEmpty(ipMatriceTexte)) {
                string[] lignes = ipMatriceTexte.Split(';');
                int nombreDeColonnes = lignes[0].Trim().Split(' ').Length;
                T[,] matrice = new T[lignes.Length, nombreDeColonnes];

                for (int i = 0; i < lignes.Length; i++) {
                    string[] lignesSplittee = lignes[i].Trim().Split(' ');
                    for (int j = 0; j < lignesSplittee.Length; j++) {
                        matrice[i, j] = ConvertirChaine<T>(lignesSplittee[j]);
                    }
                }
                return matrice;
            } else {
                // Null or empty text gives null, which the Verifier methods reject.
                return null;
            }
        }
        /// <summary>
        /// Converts one token. Only double and int are handled; any other type gives its default
        /// value.
        /// </summary>
        private T ConvertirChaine<T>(string ipChaine) {
            if (typeof(T) == typeof(double)) {
                double valeur;
                //On essaye de parser de différentes façons avant d'abandonner

                if (!Double.TryParse(ipChaine, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, out valeur)) {
                    // A token that fails in the current culture is retried with '.' turned into
                    // ',' and then with ',' turned into '.'. In cultures using either separator,
                    // "2,5" and "2.5" both give 2.5.
                    if (!Double.TryParse(ipChaine.Replace('.', ','), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, out valeur)) {
                        if (!Double.TryParse(ipChaine.Replace(',', '.'), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, out valeur)) {
                            // An unreadable token becomes 0, which later counts as an empty cell
                            // and gets a default value.
                            valeur = 0;
                        }
                    }
                }

                return (T)Convert.ChangeType(valeur, typeof(T));
            } else if (typeof(T) == typeof(int)) {
                int valeur;
                if (!Int32.TryParse(ipChaine, out valeur)) {
                    valeur = 0;
                }
                return (T)Convert.ChangeType(valeur, typeof(T));
            } else {
                return default(T);
            }
        }
        /// <summary>
        /// Zeroes every cell except the current reference cell, as given by the Ind_pivot fields
        /// that each Initialiser method sets before calling it.
        /// </summary>
        private void MettreMatriceAZeroSaufPivot(ref double[,] iopMatrice) {
            for (int i = 0; i < iopMatrice.GetLength(0); i++) {
                for (int j = 0; j < iopMatrice.GetLength(1); j++) {
                    if (i != Ind_pivot_lign || j != Ind_pivot_coll) {
                        iopMatrice[i, j] = 0;
                    }
                }
            }
        }
        //matrice[ligne, colonne]
        //intercepte l'id des bonnes valeurs
        protected int Ind_pivot_lign;
        /// <summary>
        /// Reference cell indices as [row = downstream, column = upstream]. Both units share them,
        /// and Initialise_PAC switches them from (2, 2) to (4, 1).
        /// </summary>
        protected int Ind_pivot_coll;

        /// <summary>
        /// The cap on a declared PAC Eau/Eau reference COP after the 80% cut, and the basis of its
        /// default (× 0.8).
        /// </summary>
        protected const double Val_util_max_PAC_Eau_Eau = 3.7;
        protected double[,] _TableauPabs_PAC_Eau_Eau;
        protected double[,] _TableauPerformance_PAC_Eau_Eau;
        protected double[,] _TableauCOR_PAC_Eau_Eau;
        /// <summary>
        /// The same cap and default basis for PAC CO2: the default reference COP is 0.8 × 2.2 =
        /// 1.76.
        /// </summary>
        protected const double Val_util_max_PAC_CO2 = 2.2;
        protected double[,] _TableauPabs_PAC_CO2;
        protected double[,] _TableauPerformance_PAC_CO2;
        protected double[,] _TableauCOR_PAC_CO2;
        /// <summary>
        /// PAC CO2 default-table factors: Cnn_*_am_7_* scale the upstream columns and Cnn_*_av_15_*
        /// the downstream rows, relative to the reference cell, for COP and absorbed power.
        /// </summary>
        protected const double Cnn_COP_am_7_moins7 = 0.5;
        protected const double Cnn_COP_am_7_2 = 0.8;
        protected const double Cnn_COP_am_7_20 = 1.25;
        protected const double Cnn_COP_am_7_35 = 1.5;
        protected const double Cnn_COP_av_15_2 = 1.26;
        protected const double Cnn_COP_av_15_10 = 1.1;
        protected const double Cnn_COP_av_15_20 = 0.9;
        protected const double Cnn_COP_av_15_26 = 0.78;
        protected const double Cnn_COP_av_15_50 = 0.3;
        protected const double Cnn_Pabs_am_7_moins7 = 0.86;
        protected const double Cnn_Pabs_am_7_2 = 0.95;
        protected const double Cnn_Pabs_am_7_20 = 1.13;
        protected const double Cnn_Pabs_am_7_35 = 1.28;
        protected const double Cnn_Pabs_av_15_2 = 1.13;
        protected const double Cnn_Pabs_av_15_10 = 1.05;
        protected const double Cnn_Pabs_av_15_20 = 0.95;
        protected const double Cnn_Pabs_av_15_26 = 0.89;
        protected const double Cnn_Pabs_av_15_50 = 0.65;
        /// <summary>
        /// PAC Eau/Eau counterparts: Cnn_*_am_10_* scale the upstream columns and Cnn_*_av_45_* the
        /// downstream rows around the reference cell.
        /// </summary>
        protected const double Cnn_COP_am_10_5 = 0.9;
        protected const double Cnn_COP_am_10_15 = 1.1;
        protected const double Cnn_COP_am_10_20 = 1.2;
        protected const double Cnn_COP_am_10_30 = 1.4;
        protected const double Cnn_COP_am_10_50 = 1.8;
        protected const double Cnn_COP_av_45_5 = 1.8;
        protected const double Cnn_COP_av_45_15 = 1.6;
        protected const double Cnn_COP_av_45_25 = 1.4;
        protected const double Cnn_COP_av_45_35 = 1.2;
        protected const double Cnn_COP_av_45_55 = 0.8;
        protected const double Cnn_COP_av_45_65 = 0.6;
        protected const double Cnn_Pabs_am_10_5 = 0.95;
        protected const double Cnn_Pabs_am_10_15 = 1.05;
        protected const double Cnn_Pabs_am_10_20 = 1.1;
        protected const double Cnn_Pabs_am_10_30 = 1.2;
        protected const double Cnn_Pabs_am_10_50 = 1.4;
        protected const double Cnn_Pabs_av_45_5 = 1.4;
        protected const double Cnn_Pabs_av_45_15 = 1.3;
        protected const double Cnn_Pabs_av_45_25 = 1.2;
        protected const double Cnn_Pabs_av_45_35 = 1.1;
        protected const double Cnn_Pabs_av_45_55 = 0.9;
        protected const double Cnn_Pabs_av_45_65 = 0.8;
        #endregion
        #region Méthodes PAC_CO2 ECS
        /// <summary>
        /// PAC CO2 version of InitialiserMatriceDepuisEntreePacEauEau, with reference cell (2, 2)
        /// (15 downstream, 7 upstream), 6-by-5 tables and a reference COP capped at 2.2. It sets
        /// the reference fields first, so MettreMatriceAZeroSaufPivot keeps the PAC CO2 cell.
        /// </summary>
        protected void InitialiserMatriceDepuisEntreePacCO2() {
            Ind_pivot_lign = 2;
            Ind_pivot_coll = 2;
            if (_Data.Statut_Donnee_PAC_CO2 == E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree) {
                //Pabs
                _TableauPabs_PAC_CO2 = new double[6, 5];

                //On assigne la valeur fourni par l'utilisateur au point de rerérence
                if (_Data.Val_Pabs_PAC_CO2 <= 0) {
                    throw new System.Exception(String.Format("La valeur Val_Pabs_PAC_CO2 de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                }
                // Entered in kW and stored in W, e.g. 2 becomes 2000.
                _TableauPabs_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll] = _Data.Val_Pabs_PAC_CO2 * 1000.0;

                //Comp
                _TableauPerformance_PAC_CO2 = new double[6, 5];
                if (_Data.Statut_Val_Pivot_PAC_CO2 == RT_Valeur_Declaree_Defaut.Valeur_Declaree) {
                    if (_Data.Val_Cop_PAC_CO2 <= 0) {
                        throw new System.Exception(String.Format("La valeur Val_Cop_PAC_CO2 de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                    }

                    // A declared COP of 2.5 gives min(2.0, 2.2) = 2.0, and 3 gives 2.2.
                    _TableauPerformance_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll] = Math.Min(_Data.Val_Cop_PAC_CO2 * 0.8, Val_util_max_PAC_CO2);
                } else {
                    _TableauPerformance_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll] = Val_util_max_PAC_CO2 * 0.8;
                }

                //COR
                _TableauCOR_PAC_CO2 = new double[6, 5];

            } else {
                //Pabs
                if (_TableauPabs_PAC_CO2 == null) {
                    // Parsed only while null; empty text leaves null, which VerifierEntreePacCO2
                    // rejects.
                    _TableauPabs_PAC_CO2 = LireMatriceTexte<double>(_Data.Pabs_PAC_CO2);

                    if (_Data.Theta_Amont_PAC_CO2 == E_Temperatures_Amont_PAC_CO2.Sept_celsius && _Data.Theta_Aval_PAC_CO2 == E_Temperatures_Aval_PAC_CO2.Quinze_celsius) {
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs_PAC_CO2);
                    }
                }

                //Comp
                if (_TableauPerformance_PAC_CO2 == null) {
                    _TableauPerformance_PAC_CO2 = LireMatriceTexte<double>(_Data.Performance_PAC_CO2);

                    if (_Data.Theta_Amont_PAC_CO2 == E_Temperatures_Amont_PAC_CO2.Sept_celsius && _Data.Theta_Aval_PAC_CO2 == E_Temperatures_Aval_PAC_CO2.Quinze_celsius) {
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance_PAC_CO2);
                    }
                }

                //COR
                if (_TableauCOR_PAC_CO2 == null) {
                    _TableauCOR_PAC_CO2 = LireMatriceTexte<double>(_Data.COR_PAC_CO2);

                    if (_Data.Theta_Amont_PAC_CO2 == E_Temperatures_Amont_PAC_CO2.Sept_celsius && _Data.Theta_Aval_PAC_CO2 == E_Temperatures_Aval_PAC_CO2.Quinze_celsius) {
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR_PAC_CO2);
                    }
                }
            }
        }
        /// <summary>
        /// Checks that all three PAC CO2 tables exist and are 6 by 5, and that measured data comes
        /// with both temperature codes.
        /// </summary>
        protected void VerifierEntreePacCO2() {
            //On vérifie d'abord que les matrices sont bien définie
            if (_TableauCOR_PAC_CO2 == null || _TableauPerformance_PAC_CO2 == null || _TableauPabs_PAC_CO2 == null) {
                throw new System.Exception(String.Format("Au moins une matrice d'entrée de la PAC CO2 dans {0} n'est pas spécifiée", _Data.Name));
            }

            if (_TableauPerformance_PAC_CO2.GetLength(0) != 6) {
                throw new System.Exception(String.Format("La matrice Performance_PAC_CO2 dans {0} doit comporter 6 lignes.", _Data.Name));
            }

            if (_TableauPerformance_PAC_CO2.GetLength(1) != 5) {
                throw new System.Exception(String.Format("La matrice Performance_PAC_CO2 dans {0} doit comporter 5 colonnes.", _Data.Name));
            }

            if (_TableauPabs_PAC_CO2.GetLength(0) != 6) {
                throw new System.Exception(String.Format("La matrice Pabs_PAC_CO2 dans {0} doit comporter 6 lignes.", _Data.Name));
            }

            if (_TableauPabs_PAC_CO2.GetLength(1) != 5) {
                throw new System.Exception(String.Format("La matrice Pabs_PAC_CO2 dans {0} doit comporter 5 colonnes.", _Data.Name));
            }

            if (_TableauCOR_PAC_CO2.GetLength(0) != 6) {
                throw new System.Exception(String.Format("La matrice COR_PAC_CO2 dans {0} doit comporter 6 lignes.", _Data.Name));
            }

            if (_TableauCOR_PAC_CO2.GetLength(1) != 5) {
                throw new System.Exception(String.Format("La matrice COR_PAC_CO2 dans {0} doit comporter 5 colonnes.", _Data.Name));
            }

            if (_Data.Statut_Donnee_PAC_CO2 == E_Existe_Valeur_Certifiee_Mesuree.Val_Perf_Certifiee_ou_Mesuree) {
                if (_Data.Theta_Amont_PAC_CO2 == 0 || _Data.Theta_Aval_PAC_CO2 == 0) {
                    throw new System.Exception(String.Format("Une des balises Theta_Amont_PAC_CO2 ou Theta_Aval_PAC_CO2 dans {0} n'est pas spécifiée", _Data.Name));
                }
            }
        }
        /// <summary>
        /// Fills TableauPerformance_PAC_CO2 and TableauPabs_PAC_CO2. Without measured data, each
        /// cell is the reference value times one upstream and one downstream factor. With measured
        /// data, entered cells are checked, copied and derated where COR is 2. Empty cells are
        /// filled from the reference column, then across each row, and absorbed power is converted
        /// to W last.
        /// </summary>
        protected void Construire_Matrices_COP_Pabs_PAC_CO2() {

            //Calcul des matrices pour un mode de saisie défaut
            if (_Data.Statut_Donnee_PAC_CO2 == E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree) {
                //COP
                double valPerfRef = _TableauPerformance_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll];
                // With a reference COP of 1.76, the cell at downstream 2 and upstream −7 is 1.76 ×
                // 0.5 × 1.26 ≈ 1.11; row 2 and column 2 use a factor of 1.
                TableauPerformance_PAC_CO2 = new double[,] {
                {valPerfRef * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_2 ,valPerfRef * Cnn_COP_am_7_2 * Cnn_COP_av_15_2 ,valPerfRef * Cnn_COP_av_15_2,valPerfRef * Cnn_COP_am_7_20 * Cnn_COP_av_15_2,valPerfRef * Cnn_COP_am_7_35 * Cnn_COP_av_15_2 },
                {valPerfRef * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_10,valPerfRef * Cnn_COP_am_7_2 * Cnn_COP_av_15_10,valPerfRef * Cnn_COP_av_15_10,valPerfRef * Cnn_COP_am_7_20 * Cnn_COP_av_15_10,valPerfRef * Cnn_COP_am_7_35 * Cnn_COP_av_15_10 },
                {valPerfRef * Cnn_COP_am_7_moins7 ,valPerfRef * Cnn_COP_am_7_2 ,valPerfRef ,valPerfRef * Cnn_COP_am_7_20 ,valPerfRef * Cnn_COP_am_7_35},
                {valPerfRef * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_20,valPerfRef * Cnn_COP_am_7_2 * Cnn_COP_av_15_20,valPerfRef * Cnn_COP_av_15_20,valPerfRef * Cnn_COP_am_7_20 * Cnn_COP_av_15_20,valPerfRef * Cnn_COP_am_7_35 * Cnn_COP_av_15_20 },
                {valPerfRef * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_26 ,valPerfRef * Cnn_COP_am_7_2 * Cnn_COP_av_15_26,valPerfRef * Cnn_COP_av_15_26,valPerfRef * Cnn_COP_am_7_20 * Cnn_COP_av_15_26,valPerfRef * Cnn_COP_am_7_35 * Cnn_COP_av_15_26 },
                {valPerfRef * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_50 ,valPerfRef * Cnn_COP_am_7_2 * Cnn_COP_av_15_50 ,valPerfRef * Cnn_COP_av_15_50,valPerfRef * Cnn_COP_am_7_20 * Cnn_COP_av_15_50 ,valPerfRef * Cnn_COP_am_7_35 * Cnn_COP_av_15_50 }
                };

                // The reference absorbed power is already in W here (multiplied by 1000 in
                // InitialiserMatriceDepuisEntreePacCO2), so this branch needs no further
                // conversion.
                double valPabsRef = _TableauPabs_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll];
                TableauPabs_PAC_CO2 = new double[,] {
                {valPabsRef * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_2 ,valPabsRef * 0.95 *Cnn_Pabs_av_15_2 ,valPabsRef * Cnn_Pabs_av_15_2,valPabsRef * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_2,valPabsRef * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_2 },
                {valPabsRef * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_10,valPabsRef * 0.95 *Cnn_Pabs_av_15_10,valPabsRef * Cnn_Pabs_av_15_10,valPabsRef * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_10,valPabsRef * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_10 },
                {valPabsRef * Cnn_Pabs_am_7_moins7 ,valPabsRef * 0.95 ,valPabsRef ,valPabsRef * Cnn_Pabs_am_7_20,valPabsRef * Cnn_Pabs_am_7_35},
                {valPabsRef * Cnn_Pabs_am_7_moins7 * 0.95,valPabsRef * 0.95 * 0.95,valPabsRef * 0.95,valPabsRef * Cnn_Pabs_am_7_20 * 0.95,valPabsRef * Cnn_Pabs_am_7_35 * 0.95 },
                {valPabsRef * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_26 ,valPabsRef * 0.95 *Cnn_Pabs_av_15_26,valPabsRef * Cnn_Pabs_av_15_26,valPabsRef * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_26,valPabsRef * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_26 },
                {valPabsRef * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_50 ,valPabsRef * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_50 ,valPabsRef * Cnn_Pabs_av_15_50,valPabsRef * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_50 ,valPabsRef * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_50 }
                };
            } else {
                //On extrait les temps de mesure de température dont va dépendre le calcul
                double[] TempAmont = ExtraireTemps_Amont_PAC_CO2((int)_Data.Theta_Amont_PAC_CO2);
                // Measured temperature lists from the codes; a code outside the handled range
                // gives null.
                double[] TempAval = ExtraireTemps_Aval_PAC_CO2((int)_Data.Theta_Aval_PAC_CO2);

                //On vérifie que les matrice sont correctes. Si ce n'est pas le cas on envoie des exceptions
                if (!VerifierValeursDefautsPacCO2(_TableauPerformance_PAC_CO2, TableauValTempAval_PAC_CO2, TableauValTempAmont_PAC_CO2, TempAval, TempAmont)) {
                    throw new System.Exception(String.Format("Certaines valeurs de la matrice Performance_PAC_CO2 en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                if (!VerifierValeursDefautsPacCO2(_TableauPabs_PAC_CO2, TableauValTempAval_PAC_CO2, TableauValTempAmont_PAC_CO2, TempAval, TempAmont)) {
                    throw new System.Exception(String.Format("Certaines valeurs de la matrice Pabs_PAC_CO2 en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                if (!VerifierValeursDefautsPacCO2(_TableauCOR_PAC_CO2, TableauValTempAval_PAC_CO2, TableauValTempAmont_PAC_CO2, TempAval, TempAmont)) {
                    throw new System.Exception(String.Format("Certaines valeurs de la matrice COR_PAC_CO2 en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                //Calcul des matrices pour un mode de saisie embarqué

                for (int i = 0; i < TableauPabs_PAC_CO2.GetLength(0); i++) {
                    // Entered absorbed powers are copied unscaled, before the conversion to W at
                    // the end.
                    for (int j = 0; j < TableauPabs_PAC_CO2.GetLength(1); j++) {
                        TableauPabs_PAC_CO2[i, j] = _TableauPabs_PAC_CO2[i, j];
                    }
                }

                //On écrase les valeurs de bases par les valeurs entrées par un utilisateur
                for (int i = 0; i < _TableauPerformance_PAC_CO2.GetLength(0); i++) {
                    for (int j = 0; j < _TableauPerformance_PAC_CO2.GetLength(1); j++) {
                        TableauPerformance_PAC_CO2[i, j] = _TableauPerformance_PAC_CO2[i, j];
                    }
                }

                for (int i = 0; i < _TableauCOR_PAC_CO2.GetLength(0); i++) {
                    for (int j = 0; j < _TableauCOR_PAC_CO2.GetLength(1); j++) {
                        // COR 2 derates the entered COP by 10%, so 3 becomes 2.7, and COR 1 keeps
                        // it. Any other COR on a non-zero COP throws, while an empty COP cell
                        // accepts any COR.
                        if (_TableauCOR_PAC_CO2[i, j] == 2) {
                            TableauPerformance_PAC_CO2[i, j] = TableauPerformance_PAC_CO2[i, j] * 0.9;
                        } else if (_TableauCOR_PAC_CO2[i, j] != 1 && TableauPerformance_PAC_CO2[i, j] != 0) {
                            throw new System.Exception(String.Format("La valeur de la matrice COR_PAC_CO2 située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, _Data.Name));
                        }
                    }
                }
                //On calcul les valeurs par défauts
                if (TableauPerformance_PAC_CO2[0, 2] == 0) {
                    // Empty cells in the reference column (upstream 7) are filled from the
                    // reference cell with downstream factors, e.g. 3 × 1.26 = 3.78 for downstream
                    // 2.
                    TableauPerformance_PAC_CO2[0, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_2;
                }
                if (TableauPerformance_PAC_CO2[1, 2] == 0) {
                    TableauPerformance_PAC_CO2[1, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_10;
                }
                if (TableauPerformance_PAC_CO2[3, 2] == 0) {
                    TableauPerformance_PAC_CO2[3, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_20;
                }
                if (TableauPerformance_PAC_CO2[4, 2] == 0) {
                    TableauPerformance_PAC_CO2[4, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_26;
                }
                if (TableauPerformance_PAC_CO2[5, 2] == 0) {
                    TableauPerformance_PAC_CO2[5, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_50;
                }
                // Each row's empty cells are then filled from that row's reference-column value
                // with upstream factors, e.g. 3.78 × 0.5 = 1.89. This uses the column values
                // filled just above, so the column fill must come first.
                for (int i = 0; i < TableauValTempAval_PAC_CO2.Length; i++) {
                    if (TableauPerformance_PAC_CO2[i, 0] == 0) {
                        TableauPerformance_PAC_CO2[i, 0] = TableauPerformance_PAC_CO2[i, 2] * Cnn_COP_am_7_moins7;
                    }
                    if (TableauPerformance_PAC_CO2[i, 1] == 0) {
                        TableauPerformance_PAC_CO2[i, 1] = TableauPerformance_PAC_CO2[i, 2] * Cnn_COP_am_7_2;
                    }
                    if (TableauPerformance_PAC_CO2[i, 3] == 0) {
                        TableauPerformance_PAC_CO2[i, 3] = TableauPerformance_PAC_CO2[i, 2] * Cnn_COP_am_7_20;
                    }
                    if (TableauPerformance_PAC_CO2[i, 4] == 0) {
                        TableauPerformance_PAC_CO2[i, 4] = TableauPerformance_PAC_CO2[i, 2] * Cnn_COP_am_7_35;
                    }
                }
                //On calcul les valeurs par défauts
                if (TableauPabs_PAC_CO2[0, 2] == 0) {
                    TableauPabs_PAC_CO2[0, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_2;
                }
                if (TableauPabs_PAC_CO2[1, 2] == 0) {
                    TableauPabs_PAC_CO2[1, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_10;
                }
                if (TableauPabs_PAC_CO2[3, 2] == 0) {
                    TableauPabs_PAC_CO2[3, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_20;
                }
                if (TableauPabs_PAC_CO2[4, 2] == 0) {
                    TableauPabs_PAC_CO2[4, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_26;
                }
                if (TableauPabs_PAC_CO2[5, 2] == 0) {
                    TableauPabs_PAC_CO2[5, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_50;
                }
                for (int i = 0; i < TableauValTempAval_PAC_CO2.Length; i++) {
                    if (TableauPabs_PAC_CO2[i, 0] == 0) {
                        TableauPabs_PAC_CO2[i, 0] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_moins7;
                    }
                    if (TableauPabs_PAC_CO2[i, 1] == 0) {
                        TableauPabs_PAC_CO2[i, 1] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_2;
                    }
                    if (TableauPabs_PAC_CO2[i, 3] == 0) {
                        TableauPabs_PAC_CO2[i, 3] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_20;
                    }
                    if (TableauPabs_PAC_CO2[i, 4] == 0) {
                        TableauPabs_PAC_CO2[i, 4] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_35;
                    }
                }

                //On converti en watt seulement apres avoir calculé les valeurs par défauts (car ces dernières sont calculées en multipliant une valeur embarquée)
                for (int i = 0; i < TableauValTempAval_PAC_CO2.Length; i++) {
                    // Converted to W only after the fill, so the factors act on the entered values
                    // and every cell ends up in W.
                    for (int j = 0; j < TableauValTempAmont_PAC_CO2.Length; j++) {
                        TableauPabs_PAC_CO2[i, j] *= 1000.0;
                    }
                }
            }
        }
        /// <summary>
        /// Code n returns the first n measured downstream temperatures in the order 15, 10, 20, 2,
        /// 26, 50. A code outside 1 to 6 returns null, and Array.Sort in
        /// VerifierValeursDefautsPacCO2 rejects null with ArgumentNullException.
        /// </summary>
        public double[] ExtraireTemps_Aval_PAC_CO2(int etempAval) {
            double[] TempAval_PAC_CO2 = null;
            if (etempAval == 1) {
                TempAval_PAC_CO2 = new double[] {  Tcons_ball_z1 };
            }
            if (etempAval == 2) {
                TempAval_PAC_CO2 = new double[] {  Tcons_ball_z1 ,  DeltaT_hyst_PAC_CO2 };
            }
            if (etempAval == 3) {
                TempAval_PAC_CO2 = new double[] {  Tcons_ball_z1 ,  DeltaT_hyst_PAC_CO2,20 };
            }
            if (etempAval == 4) {
                TempAval_PAC_CO2 = new double[] {  Tcons_ball_z1 ,  DeltaT_hyst_PAC_CO2,20,2 };
            }
            if (etempAval == 5) {
                TempAval_PAC_CO2 = new double[] {  Tcons_ball_z1 ,  DeltaT_hyst_PAC_CO2,20,2,26 };
            }
            if (etempAval == 6) {
                TempAval_PAC_CO2 = new double[] {  Tcons_ball_z1 ,  DeltaT_hyst_PAC_CO2,20,2,26,50 };
            }
            return TempAval_PAC_CO2;
        }
        /// <summary>
        /// Code n returns the first n of 7, 20, −7, 2, 35; a code outside 1 to 5 returns null.
        /// </summary>
        public double[] ExtraireTemps_Amont_PAC_CO2(int etempAmont) {
            double[] TempAmont_PAC_CO2 = null;

            if (etempAmont == 1) {
                TempAmont_PAC_CO2 = new double[] {  7 };
            }
            if (etempAmont == 2) {
                TempAmont_PAC_CO2 = new double[] {  7, 20 };
            }
            if (etempAmont == 3) {
                TempAmont_PAC_CO2 = new double[] {  7, 20, -7 };
            }
            if (etempAmont == 4) {
                TempAmont_PAC_CO2 = new double[] {  7, 20, -7, 2 };
            }
            if (etempAmont == 5) {
                TempAmont_PAC_CO2 = new double[] {  7, 20, -7, 2, 35 };
            }

            return TempAmont_PAC_CO2;
        }
        /// <summary>
        /// Returns true when Matrice_Comp has no non-zero value outside the measured temperature
        /// pairs. It copies only the measured cells into a zero matrix of the same shape and
        /// compares the two. With downstream code 2 and upstream code 1, rows 1 and 2 of column 2
        /// are kept, and a non-zero anywhere else gives false.
        /// </summary>
        public bool VerifierValeursDefautsPacCO2(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont) {
            // Sorting is in place, so the grid fields passed in are sorted too. They are already
            // ascending, so the order the interpolation needs is unchanged.
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);

            double[,] Matrice_Comp_sol = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];


            for (int i = 0; i < ipTemps_Aval.Length; i++) {
                int Ind_i = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
                for (int j = 0; j < ipTemps_Amont.Length; j++) {
                    int Ind_j = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    Matrice_Comp_sol[Ind_i, Ind_j] = Matrice_Comp[Ind_i, Ind_j];
                }
            }

            return Comparer_Matrices_PAC_CO2(Matrice_Comp_sol, Matrice_Comp);
        }
        /// <summary>
        /// Exact equality of every element; differing shapes also return false.
        /// </summary>
        private bool Comparer_Matrices_PAC_CO2(double[,] Matrice_1, double[,] Matrice_2) {
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1)) {
                return false;
            } else {
                for (int i = 0; i < Matrice_1.GetLength(0); i++) {
                    for (int j = 0; j < Matrice_1.GetLength(1); j++) {
                        if (Matrice_1[i, j] != Matrice_2[i, j]) {
                            return false;
                        }
                    }
                }
            }
            return true;
        }
        #endregion
        #region Méthodes PAC_Eau_Eau ECS
        /// <summary>
        /// PAC Eau/Eau version of Construire_Matrices_COP_Pabs_PAC_CO2 on the 7-by-6 grid. The
        /// reference cell is (4, 1), so column 1 (upstream 8.5) is the reference column and row 4
        /// (downstream 45) the reference row.
        /// </summary>
        protected void Construire_Matrices_COP_Pabs_PAC_Eau_Eau() {

            //Calcul des matrices pour un mode de saisie défaut
            if (_Data.Statut_Donnee_PAC_Eau_Eau == E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree) {
                //COP
                double valPerfRef = _TableauPerformance_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll];
                // With a reference COP of 2.96, row 6 (downstream 65) and column 0 (upstream 3.5)
                // give 2.96 × 0.9 × 0.6 ≈ 1.60.
                TableauPerformance_PAC_Eau_Eau = new double[,] {
                {valPerfRef * Cnn_COP_am_10_5 * Cnn_COP_av_45_5,valPerfRef * Cnn_COP_av_45_5,valPerfRef * Cnn_COP_am_10_15 * Cnn_COP_av_45_5,valPerfRef * Cnn_COP_am_10_20 * Cnn_COP_av_45_5,valPerfRef * Cnn_COP_am_10_30 * Cnn_COP_av_45_5,valPerfRef * Cnn_COP_am_10_50 * Cnn_COP_av_45_5 },
                {valPerfRef * Cnn_COP_am_10_5 * Cnn_COP_av_45_15,valPerfRef * Cnn_COP_av_45_15,valPerfRef * Cnn_COP_am_10_15 * Cnn_COP_av_45_15,valPerfRef * Cnn_COP_am_10_20 * Cnn_COP_av_45_15,valPerfRef * Cnn_COP_am_10_30 * Cnn_COP_av_45_15,valPerfRef * Cnn_COP_am_10_50 * Cnn_COP_av_45_15 },
                {valPerfRef * Cnn_COP_am_10_5 * Cnn_COP_av_45_25,valPerfRef * Cnn_COP_av_45_25,valPerfRef * Cnn_COP_am_10_15 * Cnn_COP_av_45_25,valPerfRef * Cnn_COP_am_10_20 * Cnn_COP_av_45_25,valPerfRef * Cnn_COP_am_10_30 * Cnn_COP_av_45_25,valPerfRef * Cnn_COP_am_10_50 * Cnn_COP_av_45_25 },
                {valPerfRef * Cnn_COP_am_10_5 * Cnn_COP_av_45_35,valPerfRef * Cnn_COP_av_45_35,valPerfRef * Cnn_COP_am_10_15 * Cnn_COP_av_45_35,valPerfRef * Cnn_COP_am_10_20 * Cnn_COP_av_45_35,valPerfRef * Cnn_COP_am_10_30 * Cnn_COP_av_45_35,valPerfRef * Cnn_COP_am_10_50 * Cnn_COP_av_45_35 },
                {valPerfRef * Cnn_COP_am_10_5 ,valPerfRef ,valPerfRef * Cnn_COP_am_10_15 ,valPerfRef * Cnn_COP_am_10_20 ,valPerfRef * Cnn_COP_am_10_30 ,valPerfRef * Cnn_COP_am_10_50 },
                {valPerfRef * Cnn_COP_am_10_5 * Cnn_COP_av_45_55,valPerfRef * Cnn_COP_av_45_55,valPerfRef * Cnn_COP_am_10_15 * Cnn_COP_av_45_55,valPerfRef * Cnn_COP_am_10_20 * Cnn_COP_av_45_55,valPerfRef * Cnn_COP_am_10_30 * Cnn_COP_av_45_55,valPerfRef * Cnn_COP_am_10_50 * Cnn_COP_av_45_55 },
                {valPerfRef * Cnn_COP_am_10_5 * Cnn_COP_av_45_65,valPerfRef * Cnn_COP_av_45_65,valPerfRef * Cnn_COP_am_10_15 * Cnn_COP_av_45_65,valPerfRef * Cnn_COP_am_10_20 * Cnn_COP_av_45_65,valPerfRef * Cnn_COP_am_10_30 * Cnn_COP_av_45_65,valPerfRef * Cnn_COP_am_10_50 * Cnn_COP_av_45_65 }
                };

                double valPabsRef = _TableauPabs_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll];
                TableauPabs_PAC_Eau_Eau = new double[,] {
                {valPabsRef * Cnn_Pabs_am_10_5 * Cnn_Pabs_av_45_5,valPabsRef * Cnn_Pabs_av_45_5,valPabsRef * Cnn_Pabs_am_10_15 * Cnn_Pabs_av_45_5,valPabsRef * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_45_5,valPabsRef * Cnn_Pabs_am_10_30 * Cnn_Pabs_av_45_5,valPabsRef * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_45_5 },
                {valPabsRef * Cnn_Pabs_am_10_5 * Cnn_Pabs_av_45_15,valPabsRef * Cnn_Pabs_av_45_15,valPabsRef * Cnn_Pabs_am_10_15 * Cnn_Pabs_av_45_15,valPabsRef * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_45_15,valPabsRef * Cnn_Pabs_am_10_30 * Cnn_Pabs_av_45_15,valPabsRef * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_45_15 },
                {valPabsRef * Cnn_Pabs_am_10_5 * Cnn_Pabs_av_45_25,valPabsRef * Cnn_Pabs_av_45_25,valPabsRef * Cnn_Pabs_am_10_15 * Cnn_Pabs_av_45_25,valPabsRef * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_45_25,valPabsRef * Cnn_Pabs_am_10_30 * Cnn_Pabs_av_45_25,valPabsRef * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_45_25 },
                {valPabsRef * Cnn_Pabs_am_10_5 * Cnn_Pabs_av_45_35,valPabsRef * Cnn_Pabs_av_45_35,valPabsRef * Cnn_Pabs_am_10_15 * Cnn_Pabs_av_45_35,valPabsRef * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_45_35,valPabsRef * Cnn_Pabs_am_10_30 * Cnn_Pabs_av_45_35,valPabsRef * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_45_35 },
                {valPabsRef * Cnn_Pabs_am_10_5 ,valPabsRef ,valPabsRef * Cnn_Pabs_am_10_15 ,valPabsRef * Cnn_Pabs_am_10_20 ,valPabsRef * Cnn_Pabs_am_10_30 ,valPabsRef * Cnn_Pabs_am_10_50 },
                {valPabsRef * Cnn_Pabs_am_10_5 * Cnn_Pabs_av_45_55,valPabsRef * Cnn_Pabs_av_45_55,valPabsRef * Cnn_Pabs_am_10_15 * Cnn_Pabs_av_45_55,valPabsRef * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_45_55,valPabsRef * Cnn_Pabs_am_10_30 * Cnn_Pabs_av_45_55,valPabsRef * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_45_55 },
                {valPabsRef * Cnn_Pabs_am_10_5 * Cnn_Pabs_av_45_65,valPabsRef * Cnn_Pabs_av_45_65,valPabsRef * Cnn_Pabs_am_10_15 * Cnn_Pabs_av_45_65,valPabsRef * Cnn_Pabs_am_10_20 * Cnn_Pabs_av_45_65,valPabsRef * Cnn_Pabs_am_10_30 * Cnn_Pabs_av_45_65,valPabsRef * Cnn_Pabs_am_10_50 * Cnn_Pabs_av_45_65 }
                };

            } else {
                //On extrait les temps de mesure de température dont va dépendre le calcul
                double[] TempAmont = ExtraireTemps_Amont((int)_Data.Theta_Amont_PAC_Eau_Eau);
                double[] TempAval = ExtraireTemps_Aval((int)_Data.Theta_Aval_PAC_Eau_Eau);

                //On vérifie que les matrice sont correctes. Si ce n'est pas le cas on envoie des exceptions
                if (!VerifierValeursDefauts(_TableauPerformance_PAC_Eau_Eau, TableauValTempAval_PAC_Eau_Eau, TableauValTempAmont_PAC_Eau_Eau, TempAval, TempAmont)) {
                    throw new System.Exception(String.Format("Certaines valeurs de la matrice Performance_PAC_Eau_Eau en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                if (!VerifierValeursDefauts(_TableauPabs_PAC_Eau_Eau, TableauValTempAval_PAC_Eau_Eau, TableauValTempAmont_PAC_Eau_Eau, TempAval, TempAmont)) {
                    throw new System.Exception(String.Format("Certaines valeurs de la matrice Pabs_PAC_Eau_Eau en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                if (!VerifierValeursDefauts(_TableauCOR_PAC_Eau_Eau, TableauValTempAval_PAC_Eau_Eau, TableauValTempAmont_PAC_Eau_Eau, TempAval, TempAmont)) {
                    throw new System.Exception(String.Format("Certaines valeurs de la matrice COR_PAC_Eau_Eau en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }


                //Calcul des matrices pour un mode de saisie embarqué

                for (int i = 0; i < TableauPabs_PAC_Eau_Eau.GetLength(0); i++) {
                    for (int j = 0; j < TableauPabs_PAC_Eau_Eau.GetLength(1); j++) {
                        TableauPabs_PAC_Eau_Eau[i, j] = _TableauPabs_PAC_Eau_Eau[i, j];
                    }
                }

                //On écrase les valeurs de bases par les valeurs entrées par un utilisateur
                for (int i = 0; i < _TableauPerformance_PAC_Eau_Eau.GetLength(0); i++) {
                    for (int j = 0; j < _TableauPerformance_PAC_Eau_Eau.GetLength(1); j++) {
                        TableauPerformance_PAC_Eau_Eau[i, j] = _TableauPerformance_PAC_Eau_Eau[i, j];
                    }
                }

                for (int i = 0; i < _TableauCOR_PAC_Eau_Eau.GetLength(0); i++) {
                    for (int j = 0; j < _TableauCOR_PAC_Eau_Eau.GetLength(1); j++) {
                        // COR 2 derates by 10%; a COR other than 1 or 2 on a non-empty COP cell
                        // throws.
                        if (_TableauCOR_PAC_Eau_Eau[i, j] == 2) {
                            TableauPerformance_PAC_Eau_Eau[i, j] = TableauPerformance_PAC_Eau_Eau[i, j] * 0.9;
                        } else if (_TableauCOR_PAC_Eau_Eau[i, j] != 1 && TableauPerformance_PAC_Eau_Eau[i, j] != 0) {
                            throw new System.Exception(String.Format("La valeur de la matrice COR_PAC_Eau_Eau située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, _Data.Name));
                        }
                    }
                }
                //On calcul les valeurs par défauts
                if (TableauPerformance_PAC_Eau_Eau[0, 1] == 0) {
                    // Empty reference-column cells come from row 4 (downstream 45): 3.5 × 1.8 =
                    // 6.3 for downstream 5.
                    TableauPerformance_PAC_Eau_Eau[0, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_5;
                }
                if (TableauPerformance_PAC_Eau_Eau[1, 1] == 0) {
                    TableauPerformance_PAC_Eau_Eau[1, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_15;
                }
                if (TableauPerformance_PAC_Eau_Eau[2, 1] == 0) {
                    TableauPerformance_PAC_Eau_Eau[2, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_25;
                }
                if (TableauPerformance_PAC_Eau_Eau[3, 1] == 0) {
                    TableauPerformance_PAC_Eau_Eau[3, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_35;
                }
                if (TableauPerformance_PAC_Eau_Eau[5, 1] == 0) {
                    TableauPerformance_PAC_Eau_Eau[5, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_55;
                }
                if (TableauPerformance_PAC_Eau_Eau[6, 1] == 0) {
                    TableauPerformance_PAC_Eau_Eau[6, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_65;
                }
                // Rows are filled from column 1 (upstream 8.5) with upstream factors, e.g. 6.3 ×
                // 0.9 = 5.67 for upstream 3.5.
                for (int i = 0; i < TableauValTempAval_PAC_Eau_Eau.Length; i++) {
                    if (TableauPerformance_PAC_Eau_Eau[i, 0] == 0) {
                        TableauPerformance_PAC_Eau_Eau[i, 0] = TableauPerformance_PAC_Eau_Eau[i, 1] * Cnn_COP_am_10_5;
                    }
                    if (TableauPerformance_PAC_Eau_Eau[i, 2] == 0) {
                        TableauPerformance_PAC_Eau_Eau[i, 2] = TableauPerformance_PAC_Eau_Eau[i, 1] * Cnn_COP_am_10_15;
                    }
                    if (TableauPerformance_PAC_Eau_Eau[i, 3] == 0) {
                        TableauPerformance_PAC_Eau_Eau[i, 3] = TableauPerformance_PAC_Eau_Eau[i, 1] * Cnn_COP_am_10_20;
                    }
                    if (TableauPerformance_PAC_Eau_Eau[i, 4] == 0) {
                        TableauPerformance_PAC_Eau_Eau[i, 4] = TableauPerformance_PAC_Eau_Eau[i, 1] * Cnn_COP_am_10_30;
                    }
                    if (TableauPerformance_PAC_Eau_Eau[i, 5] == 0) {
                        TableauPerformance_PAC_Eau_Eau[i, 5] = TableauPerformance_PAC_Eau_Eau[i, 1] * Cnn_COP_am_10_50;
                    }
                }
                //On calcul les valeurs par défauts
                if (TableauPabs_PAC_Eau_Eau[0, 1] == 0) {
                    TableauPabs_PAC_Eau_Eau[0, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * Cnn_Pabs_av_45_5;
                }
                if (TableauPabs_PAC_Eau_Eau[1, 1] == 0) {
                    TableauPabs_PAC_Eau_Eau[1, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * Cnn_Pabs_av_45_15;
                }
                if (TableauPabs_PAC_Eau_Eau[2, 1] == 0) {
                    TableauPabs_PAC_Eau_Eau[2, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * Cnn_Pabs_av_45_25;
                }
                if (TableauPabs_PAC_Eau_Eau[3, 1] == 0) {
                    TableauPabs_PAC_Eau_Eau[3, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * Cnn_Pabs_av_45_35;
                }
                if (TableauPabs_PAC_Eau_Eau[5, 1] == 0) {
                    TableauPabs_PAC_Eau_Eau[5, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * Cnn_Pabs_av_45_55;
                }
                if (TableauPabs_PAC_Eau_Eau[6, 1] == 0) {
                    TableauPabs_PAC_Eau_Eau[6, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * Cnn_Pabs_av_45_65;
                }
                for (int i = 0; i < TableauValTempAval_PAC_Eau_Eau.Length; i++) {
                    if (TableauPabs_PAC_Eau_Eau[i, 0] == 0) {
                        TableauPabs_PAC_Eau_Eau[i, 0] = TableauPabs_PAC_Eau_Eau[i, 1] * Cnn_Pabs_am_10_5;
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 2] == 0) {
                        TableauPabs_PAC_Eau_Eau[i, 2] = TableauPabs_PAC_Eau_Eau[i, 1] * Cnn_Pabs_am_10_15;
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 3] == 0) {
                        TableauPabs_PAC_Eau_Eau[i, 3] = TableauPabs_PAC_Eau_Eau[i, 1] * Cnn_Pabs_am_10_20;
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 4] == 0) {
                        TableauPabs_PAC_Eau_Eau[i, 4] = TableauPabs_PAC_Eau_Eau[i, 1] * Cnn_Pabs_am_10_30;
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 5] == 0) {
                        TableauPabs_PAC_Eau_Eau[i, 5] = TableauPabs_PAC_Eau_Eau[i, 1] * Cnn_Pabs_am_10_50;
                    }
                }

                //On converti en watt seulement apres avoir calculé les valeurs par défauts (car ces dernières sont calculées en multipliant une valeur embarquée)
                for (int i = 0; i < TableauValTempAval_PAC_Eau_Eau.Length; i++) {
                    for (int j = 0; j < TableauValTempAmont_PAC_Eau_Eau.Length; j++) {
                        // Absorbed power goes to W after the fill, as for PAC CO2.
                        TableauPabs_PAC_Eau_Eau[i, j] *= 1000.0;
                    }
                }
            }
        }
        /// <summary>
        /// Code n returns the first n measured downstream temperatures in the order 45, 35, 25, 55,
        /// 15, 65, 5; a code outside 1 to 7 returns null.
        /// </summary>
        public double[] ExtraireTemps_Aval(int etempAval) {
            double[] TempAval = null;

            if (etempAval == 1) {
                TempAval = new double[] { 45 };
            }
            if (etempAval == 2) {
                TempAval = new double[] { 45, 35 };
            }
            if (etempAval == 3) {
                TempAval = new double[] { 45, 35, 25 };
            }
            if (etempAval == 4) {
                TempAval = new double[] { 45, 35, 25, 55 };
            }
            if (etempAval == 5) {
                TempAval = new double[] { 45, 35, 25, 55, 15 };
            }
            if (etempAval == 6) {
                TempAval = new double[] { 45, 35, 25, 55, 15, Tcons_ball_z34 };
            }
            if (etempAval == 7) {
                TempAval = new double[] { 45, 35, 25, 55, 15, Tcons_ball_z34,
                5 };
            }
            return TempAval;
        }
        /// <summary>
        /// Code n returns the first n of 8.5, 13.5, 18.5, 28.5, 48.5, 3.5; a code outside 1 to 6
        /// returns null.
        /// </summary>
        public double[] ExtraireTemps_Amont(int etempAmont) {
            double[] TempAmont = null;

            if (etempAmont == 1) {
                TempAmont = new double[] {  8.5 };
            }
            if (etempAmont == 2) {
                TempAmont = new double[] {  8.5, 13.5 };
            }
            if (etempAmont == 3) {
                TempAmont = new double[] {  8.5, 13.5, 18.5 };
            }
            if (etempAmont == 4) {
                TempAmont = new double[] {  8.5, 13.5, 18.5, 28.5 };
            }
            if (etempAmont == 5) {
                TempAmont = new double[] {  8.5, 13.5, 18.5, 28.5, 48.5 };
            }
            if (etempAmont == 6) {
                TempAmont = new double[] {  8.5, 13.5, 18.5, 28.5, 48.5,
                3.5 };
            }
            return TempAmont;
        }
        /// <summary>
        /// PAC Eau/Eau copy of VerifierValeursDefautsPacCO2; it also sorts the grid fields in
        /// place, and they are already ascending.
        /// </summary>
        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont) {
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);

            double[,] Matrice_Comp_sol = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];


            for (int i = 0; i < ipTemps_Aval.Length; i++) {
                int Ind_i = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
                for (int j = 0; j < ipTemps_Amont.Length; j++) {
                    int Ind_j = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    Matrice_Comp_sol[Ind_i, Ind_j] = Matrice_Comp[Ind_i, Ind_j];
                }
            }

            return Comparer_Matrices(Matrice_Comp_sol, Matrice_Comp);
        }
        private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2) {
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1)) {
                return false;
            } else {
                for (int i = 0; i < Matrice_1.GetLength(0); i++) {
                    for (int j = 0; j < Matrice_1.GetLength(1); j++) {
                        if (Matrice_1[i, j] != Matrice_2[i, j]) {
                            return false;
                        }
                    }
                }
            }
            return true;
        }
        #endregion

        #region Calcul Interpolation Linéaire
        /// <summary>
        /// Bilinear interpolation in a [downstream, upstream] table on the grids held in
        /// TableauGenereValTempAmont and TableauGenereValTempAval, clamped to edge values outside
        /// the grids. On the PAC Eau/Eau grids, upstream 10.5 lies 0.4 of the way from 8.5 to 13.5
        /// and downstream 50 lies halfway from 45 to 55. The result is 0.3 × M[4,1] + 0.2 × M[4,2]
        /// + 0.3 × M[5,1] + 0.2 × M[5,2].
        /// </summary>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval) {

            PointInterpolationTheta pointInter_Amont = new PointInterpolationTheta(TableauGenereValTempAmont, ipTheta_Amont);
            PointInterpolationTheta pointInter_Aval = new PointInterpolationTheta(TableauGenereValTempAval, ipTheta_Aval);

            return (1 - pointInter_Amont.C) *(1 - pointInter_Aval.C) * ipMatriceAvalAmont[pointInter_Aval.I1, pointInter_Amont.I1]
                 + pointInter_Amont.C *  (1 - pointInter_Aval.C) * ipMatriceAvalAmont[pointInter_Aval.I1, pointInter_Amont.I2]
                + pointInter_Aval.C * (1 - pointInter_Amont.C) * ipMatriceAvalAmont[pointInter_Aval.I2, pointInter_Amont.I1]
                 + pointInter_Amont.C * pointInter_Aval.C * ipMatriceAvalAmont[pointInter_Aval.I2, pointInter_Amont.I2];
        }

        /// <summary>
        /// Finds where a temperature lies on an ascending grid: the two bracketing indices and the
        /// fraction C between their temperatures.
        /// </summary>
        internal class PointInterpolationTheta {
            public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH) {
                ThetaH = ipThetaH;
                //En dessous de la première valeur du tableau
                if (ipThetaH < ipTableauValTheta[0]) {
                    I1 = 0;
                    I2 = 0;
                    Theta1 = ThetaH;
                    Theta2 = ipTableauValTheta[0];
                    return;
                }
                //Au dessus de la dernière valeur du tableau
                if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1]) {
                    // Above the grid, both indices are the last one and Theta2 is the temperature,
                    // so C is 1 and the last grid value is used.
                    I1 = ipTableauValTheta.Length - 1;
                    I2 = ipTableauValTheta.Length - 1;
                    Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                    Theta2 = ipThetaH;
                    return;
                }
                //Encadrement entre deux valeurs du tableau
                for (int k = 1; k < ipTableauValTheta.Length; k++) {
                    // A value equal to a grid point k ≥ 1 gets it as I2 with C = 1; a value equal
                    // to the first point gets it as I1 with C = 0. Both give that point's value.
                    if (ipThetaH <= ipTableauValTheta[k]) {
                        I1 = k - 1;
                        I2 = k;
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
            /// <summary>
            /// Fraction of the way from Theta1 to Theta2. Grids of distinct values keep the divisor
            /// non-zero, including in both clamped cases.
            /// </summary>
            public double C {
                get { return (ThetaH - Theta1) / (Theta2 - Theta1); }
            }
        }
        #endregion
    }
}
