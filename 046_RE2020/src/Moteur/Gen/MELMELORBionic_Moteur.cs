namespace RE2020.Moteur.Gen
{
    #region Using Directives

    using System;
    using System.ComponentModel.Composition;
    using System.Globalization;


    using COMETH.Moteur;
    using RE2020.Extensions;
    using RE2020.Extensions.MelmelorBionic;
    using RE2020.Entree;
    using RE2020.Entree.Gen;

    #endregion Using Directives
    #region class MelmelorBionic_Moteur
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_MelmelorBionic_Data")]
    public class MELMELORBionic_Moteur : COMETH_Objet, IMoteur_Service_Chauffage, IMoteur_Service_ECS, IMoteur_Generateur_Extension
    {
        // Constantes pour le ballon de stockage
        public const double Rho_w = 1.000; //Densité de l'eau [U]
        /// <summary>
        /// Every energy-to-temperature conversion in the tank is C_w times a volume in litres. For
        /// a 100 L zone, 1.163 × 100 = 116.3 Wh moves its temperature by 1 K.
        /// </summary>
        public const double C_w = 1.163; //Chaleur spécifique de l'eau[ W.h.L ^ { -1 }.K ^ { -1 }]

        // Constantes pour les modèles de PAC
        public const double DeltaT_evap = -5; //Différentiel de température de l'eau avec evap[K]
        public const double DeltaT_cond = 5; //Différentiel de température de l'eau avec cond[K]
        /// <summary>
        /// 65 °C is the temperature of the water the CO2 unit injects into zone 4, the target of
        /// its recharge request and the last point of the water/water sink-temperature grid.
        /// </summary>
        private const double Tcons_ball_z34 = 65; //Température d'eau consigne des zones 3 et 4 du ballon [°C]
        /// <summary>
        /// 15 °C is the temperature the water/water unit tries to bring zone 1 back to, the initial
        /// zone-1 temperature, and a point in both sink-temperature grids.
        /// </summary>
        private const double Tcons_ball_z1 = 15; //Température d'eau consigne de la zone 1 du ballon [°C]
        /// <summary>
        /// Used only as the 10 °C point of the CO2 sink-temperature grid.
        /// </summary>
        private const double DeltaT_hyst_PAC_CO2 = 10; //Hystérésis écart PAC CO2[K]
        /// <summary>
        /// Offset applied to zone temperatures to get the water/water unit's interpolation inputs:
        /// zone 1 minus 2.5 °C as source temperature and, in heating, zone 2 plus 2.5 °C as sink
        /// temperature.
        /// </summary>
        private const double DeltaT_hyst_PAC_Eau_Eau = 2.5;//Hystérésis écart PAC Eau/Eau[K]
        /// <summary>
        /// Water at Climat.Teau + 5 °C replaces what is drawn, and a draw needs the top zone at
        /// least 5 °C above the requested outlet temperature; the same value is the 5 °C point of
        /// the water/water sink grid.
        /// </summary>
        private const double DeltaT_ech = 5.0;

        #region Balon de stockage, Propriétés privées

        /// <summary>
        /// Volume drawn at each pass of Calcul_fourniture_ECS, indexed from 1 like the Tz_i
        /// columns; Vp_eq accumulates them over the call.
        /// </summary>
        double[] Vp_eq_i;
        double Vp_eq;
        /// <summary>
        /// Slices of 65 °C water injected by the CO2 unit: Vb_j[j] is the slice injected at pass j,
        /// capped at Vz_min, and Vb_j_report[j] the volume still waiting afterwards.
        /// </summary>
        double[] Vb_j;
        double[] Vb_j_report;

        double[] Qw_sto_unit_i; //Quantité de besoin d'energie[W.h]
        double[] Qw_sto_unit_report_i; //Quantité d'énergie requise pour ECS restante apres le puisage instantané[W.h]

        int Nbh_report; //Comptage des heures avec besoin reporté
        double Qw_sto_unit_report_h_moins_1; //Quantité d'énergie requise pour ECS restante au pas de calcul t-1
        /// <summary>
        /// Column cursor into Tz_i shared by every tank method of the hour: each step increments it
        /// before writing, and Calcul_melange_zones always works on column this.i. Only
        /// Calcul_fourniture_ECS resets it to 0.
        /// </summary>
        int i; //Index de l'horaire

        /// <summary>
        /// With four equal zones this is 4; it bounds the draw and injection loops and sizes the
        /// per-pass arrays.
        /// </summary>
        double Nb_iter; //Nombre de pas de calcul d'une heure
        double[] Tz_h_moins_1; //Tableau des températures des zones h-1
        /// <summary>
        /// Vz, Tz, Tz_h_moins_1, Uz and Pez all have length 5 and use indices 1 to 4; index 0 stays
        /// unused.
        /// </summary>
        double[] Vz;//Volume des zones
        double Vz_min; //Plus petit volume de zone : 4 zones de tailles quelconques

        double UA_utile; //Caractéristique de déperdition utile du ballon de stockage [W.K-1]
        double[] Uz;// Tableau des caractéristiques de déperdition des zones
        double[] Pez; //Puissance déperdue dans la zone z
        double Qfou_ball_max_PAC_Eau_Eau; //Puissance de la PAC maximum disponible
        double Qsto_dispo_ch; //Quantité de chauffage disponible dans le ballon de stockage
        double Qsto_fou_ch; //Quantité de chauffage fournie par le ballon de stockage
        double Qrest_ch; //Besoin de chauffage restant pour la production instantanée

        /// <summary>
        /// Zone temperatures within the hour: first index is the zone (1 to 4), second the sub-step
        /// column. Column 0 holds the previous hour's state and every step appends a column, so
        /// Tz_i[z, i] is always the latest value.
        /// </summary>
        double[,] Tz_i;

        /// <summary>
        /// Hot-water energy the tank could not supply this hour. The CO2 unit lowers it by what it
        /// delivers directly, and Init_OnNewHour_Ballon_Stockage carries what is left into the next
        /// hour's draw request.
        /// </summary>
        double Qw_sto_unit_report;
        /// <summary>
        /// End-of-hour zone temperatures copied from the last Tz_i column; they become Tz_h_moins_1
        /// at the next hour.
        /// </summary>
        double[] Tz;
        /// <summary>
        /// Sum of the four zone losses Pez, reported as Phi_vc by Run_Ecs.
        /// </summary>
        double Pe;

        /// <summary>
        /// Energy asked of each unit: the Qreq_ball values are for recharging the tank, while
        /// Qreq_inst_PAC_CO2 is the demand the CO2 unit must serve directly (unserved draw in
        /// Run_Ecs, unserved heating in Run_Ch).
        /// </summary>
        double Qreq_ball_PAC_Eau_Eau;
        double Qreq_ball_PAC_CO2;
        double Qreq_inst_PAC_CO2;
        #endregion Balon de stockage, Propriétés privées

        /// <summary>
        /// Every method reads this input, so Data must be assigned before Initialise is called.
        /// </summary>
        public T5_MelmelorBionic_Data _Data;

        /// <summary>
        /// Written by Run_Ecs and read by Run_Ch. Run_Ch clears the unit results before its own
        /// run, so these two totals are what keep the ECS side available for the consumption split.
        /// </summary>
        double Qcons_tot_ecs;
        double Qreq_ecs;

        /// <summary>
        /// Both consumption containers exist from construction, so the Run methods can index them
        /// by energy without creating them.
        /// </summary>
        public MELMELORBionic_Moteur()
        {
            // Init Consommation en Energies Finales
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        ~MELMELORBionic_Moteur()
        {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }

        #region Interface IGenerateur_Moteur_Extension

        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            // The cast throws InvalidCastException for any other data type. The ExportMetadata
            // DataType ties this engine to T5_MelmelorBionic_Data.
            set { _Data = (T5_MelmelorBionic_Data)value; }
        }

        /// <summary>
        /// Compared with 0 and 1. At 0 the water/water unit runs during Run_Ecs; at 1 Run_Ecs books
        /// the ECS consumption itself and copies the final zone temperatures into Tz.
        /// </summary>
        public int IdEcs_Seul
        {
            get;
            set;
        }

        public E_Id_En_Gen Id_En_Gen { get; internal set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return _Data.Id_Fou_Gen; } }

        public double Phi_vc { get; internal set; }

        public double Pmax { get; internal set; }

        public double Pn_Gen_Ch {get;set;}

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

        int IMoteur_Generateur.Id_Parent_Production_Stockage{ get; set; }

        /// <summary>
        /// The tank part reads _Data and Theta_amb, so both should hold their values before this
        /// call. The CO2 matrices are built before the water/water ones, and each build first sets
        /// the shared pivot indices for its own matrices.
        /// </summary>
        public void Initialise()
        {
            // All consumption is booked under this single energy key in Q_Cef_Ecs and Q_Cef_Ch.
            Id_En_Gen = E_Id_En_Gen.Electricite;
            Initialise_Ballon_Stockage();
            Initialise_PAC();
        }


        /// <summary>
        /// At the start of each hour, stores the previous hour's zone temperatures and unserved
        /// hot-water energy, then gives both units their full capacity back and clears their
        /// outputs.
        /// </summary>
        public void Init_OnNewHour(object sender, System.EventArgs e)
        {
            Init_OnNewHour_Ballon_Stockage();
            Init_OnNewHour_PAC();
        }


        /// <summary>
        /// Returns the heat delivered by both units during the hot-water run. aTheta_aval is the
        /// outlet temperature the top zone must exceed by DeltaT_ech before any water is drawn. The
        /// order is fixed: draw, losses, water/water unit, CO2 unit.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            //Puisage dans le ballon de stockage
            Calcul_fourniture_ECS(aQreq, aTheta_aval);

            //Besoin restant pour la production instantanée
            Qreq_inst_PAC_CO2 = Qw_sto_unit_report;

            // Losses use the temperatures at the start of the hour, not those just changed by the
            // draw.
            Calcul_pertes_stockage();

            //ECS : PAC Eau/Eau
            Calcul_puissance_requise_PAC_Eau_Eau_ECS();
            // When IdEcs_Seul is not 0 the call is skipped, and the next step applies the Qsout
            // and Qfou values already stored (zero after Init_OnNewHour_PAC), so only losses
            // change the zones.
            if (IdEcs_Seul == 0)
            {
                // Sink temperature is the mean of zone 2 now and at the end of the previous hour;
                // source temperature is zone 1 minus 2.5 °C. Example: zone 2 at 27.1 °C now and 40
                // °C before gives 33.55 °C.
                Calcul_puissance_fournie_PAC_Eau_Eau_ECS(Qreq_ball_PAC_Eau_Eau, (Tz_i[2, i] + Tz_h_moins_1[2]) / 2, Tz_i[1, i] - DeltaT_hyst_PAC_Eau_Eau);
            }
            Calcul_temperatures_apres_apports_PAC_Eau_Eau_et_pertes_ECS();
            
            //ECS : PAC CO2
            Calcul_puissance_requise_PAC_CO2_ECS();
            // The CO2 unit gets a single request covering tank recharge and unserved draw; its
            // interpolation uses zone 1, whose water it heats, as sink temperature and
            // Climat.Theta_ext as source temperature.
            Calcul_puissance_fournie_PAC_CO2_ECS(Qreq_ball_PAC_CO2 + Qreq_inst_PAC_CO2, Tz_i[1, i], Climat.Theta_ext.Valeur);
            
            Calcul_temperatures_apres_apports_PAC_CO2_ECS();

            //Sorties
            Qcons_tot_ecs = Qcons_PAC_Eau_Eau + Qcons_PAC_CO2 + Waux_pro_PAC_Eau_Eau;
            // Kept as the ECS weight for the demand-proportional split in Run_Ch.
            Qreq_ecs = aQreq;

            Waux_Pro = Waux_pro_PAC_Eau_Eau;
            Q_cons = Qcons_PAC_Eau_Eau + Qcons_PAC_CO2;
            // Only here does a hot-water-only generator book its ECS consumption; otherwise Run_Ch
            // books both the ECS and the heating shares.
            if (IdEcs_Seul == 1)
            {
                Q_Cef_Ecs[Id_En_Gen] = Q_cons + Waux_pro_PAC_Eau_Eau;
            }
            // Delivered heat adds the water/water output, its extraction from zone 1 (Qsout,
            // stored with a minus sign) and the CO2 output.
            Q_fou = Qfou_PAC_Eau_Eau + Qsout_PAC_Eau_Eau + Qfou_PAC_CO2;
            // Sum of the load ratios of both units, each measured against its own full-load
            // capacity.
            Tcharge_PAC = Tcharge_PAC_Eau_Eau + Tcharge_PAC_CO2;

            Taux_Charge = Tcharge_PAC;
            // R_fonctecs, Qprelec and Qrest are reported as zero for the hot-water run, while
            // Phi_vc carries the tank losses.
            R_fonctecs = 0;
            Phi_vc = Pe;
            Qprelec = 0;
            Qrest = 0;

            double ERRc = Q_fou;
            return ERRc;
        }



        /// <summary>
        /// Requires Run_Ecs earlier in the same hour, since it continues Tz_i from column i and
        /// reads Qreq_ecs and Qcons_tot_ecs. Heating is served first from zones 2 and 3, then by
        /// the water/water unit, then by the CO2 unit; each unit covers remaining direct demand
        /// before storing any surplus. Returns the heat delivered in the heating run.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Clears the hot-water run's unit results so that the outputs below describe the
            // heating run only; the hot-water consumption is already held in Qcons_tot_ecs.
            Qfou_ball_PAC_CO2 = 0;
            Qfou_ball_PAC_Eau_Eau = 0;
            Qfou_inst_PAC_CO2 = 0;
            Qfou_inst_PAC_Eau_Eau = 0;
            Qfou_PAC_CO2 = 0;
            Qfou_PAC_Eau_Eau = 0;
            Qsout_PAC_Eau_Eau = 0;
            Qcons_PAC_Eau_Eau = 0;
            Qcons_PAC_CO2 = 0;

            //Fourniture par le ballon de stockage
            Calcul_fourniture_chauffage(aQreq, aTheta_aval);

            //CH : PAC Eau/Eau
            Calcul_puissance_requise_PAC_Eau_Eau_Ch();
            double Qreq_inst_PAC_EAU_EAU = Qrest_ch;
            // Sink temperature is zone 2 plus 2.5 °C and source temperature zone 1 minus 2.5 °C.
            // Inside, the output is capped by the zone 3–4 room plus the heating still unserved,
            // and that unserved part is served first.
            Calcul_puissance_fournie_PAC_Eau_Eau_Ch(Qreq_ball_PAC_Eau_Eau, Tz_i[2, i] + DeltaT_hyst_PAC_Eau_Eau,
                Tz_i[1, i] - DeltaT_hyst_PAC_Eau_Eau);
            Calcul_temperatures_apres_apports_PAC_Eau_Eau_Ch();

            //CH : PAC CO2
            Calcul_puissance_requise_PAC_CO2_Ch();
            // The CO2 unit's direct share is whatever heating the tank and the water/water unit
            // left unserved.
            Qreq_inst_PAC_CO2 = Qrest_ch;
            Calcul_puissance_fournie_PAC_CO2_Ch(Qreq_ball_PAC_CO2 + Qreq_inst_PAC_CO2, Tz_i[1, i], Climat.Theta_ext.Valeur);
            Calcul_temperatures_apres_apports_PAC_CO2_Ch();

            //Répartition au prorata des besoins ECS et CH des consommations des auxilliaires de fonctionnement
            Waux_Pro = Waux_pro_PAC_Eau_Eau;
            Q_cons = Qcons_PAC_Eau_Eau + Qcons_PAC_CO2;
            // Heating-run consumption plus circulator energy; added to the ECS total it gives the
            // whole hour's electricity.
            double Qreq_auxi_pro = Waux_pro_PAC_Eau_Eau + Q_cons;

            double Qreq_inst = aQreq;
            double lReqTotal = Qreq_ecs + Qreq_inst;
            // Total electricity is shared in proportion to demand. Example: ECS need 3000 Wh,
            // heating need 1000 Wh and 2000 Wh consumed give 1500 Wh to ECS and 500 Wh to heating.
            // With both needs at 0, ECS gets 0 and heating the whole amount.
            Q_Cef_Ecs[Id_En_Gen] = lReqTotal != 0 ? Qreq_ecs*(Qcons_tot_ecs + Qreq_auxi_pro)/lReqTotal : 0;
            Q_Cef_Ch[Id_En_Gen] = lReqTotal != 0 ? Qreq_inst * (Qcons_tot_ecs + Qreq_auxi_pro) / lReqTotal : (Qcons_tot_ecs + Qreq_auxi_pro);
            
            Q_fou = Qfou_PAC_Eau_Eau + Qsout_PAC_Eau_Eau + Qfou_PAC_CO2;

            // Sum of the two units' load ratios in the heating run, whose values replaced those of
            // the hot-water run.
            Tcharge_PAC = Tcharge_PAC_Eau_Eau + Tcharge_PAC_CO2;

            Taux_Charge = Tcharge_PAC;
            Qprelec = 0;
            // Heating left after the tank and both units have served what they could.
            Qrest = Qrest_ch;

            double ERRc = Q_fou;
            return ERRc;

        }

        public void Termine(object sender, System.EventArgs e)
        {
        }

        #endregion Interface IGenerateur_Moteur_Extension

        #region PAC, Propriétés partagées, Propriétés privées


        /// <summary>
        /// Grids read by interpolerDepuisMatriceAvalAmont. Each unit method points them at its own
        /// grids just before interpolating, so an interpolation always uses the grids of the matrix
        /// being read.
        /// </summary>
        public double[] TableauGenereValTempAmont { get; private set; }
        public double[] TableauGenereValTempAval { get; private set; }
        /// <summary>
        /// Final COP and absorbed-power (W) matrices that are interpolated: rows follow the
        /// sink-temperature grid, columns the source-temperature grid.
        /// </summary>
        public double[,] TableauPerformance_PAC_CO2 { get; private set; }
        public double[,] TableauPabs_PAC_CO2 { get; private set; }

        public double[,] TableauPerformance_PAC_Eau_Eau { get; private set; }
        public double[,] TableauPabs_PAC_Eau_Eau { get; private set; }

        /// <summary>
        /// Temperature grids of the CO2 matrices, set in Initialise_PAC in ascending order as
        /// PointInterpolationTheta requires.
        /// </summary>
        public double[] TableauValTempAmont_PAC_CO2 { get; private set; }
        public double[] TableauValTempAval_PAC_CO2 { get; private set; }
        /// <summary>
        /// Fraction of the pivot absorbed power charged as Ppro in each unit calculation; chosen by
        /// data status in Initialise_PAC.
        /// </summary>
        public double mTaux_PAC_CO2 { get; private set; }
        /// <summary>
        /// Minimum load ratio for continuous operation and its efficiency factor; both are 1.0 for
        /// the default status and for an on/off compressor.
        /// </summary>
        public double mLRContmin_PAC_CO2 { get; private set; }
        public double mCCP_LRContmin_PAC_CO2 { get; private set; }

        public double[] TableauValTempAmont_PAC_Eau_Eau { get; private set; }
        public double[] TableauValTempAval_PAC_Eau_Eau { get; private set; }
        public double mTaux_PAC_Eau_Eau { get; private set; }
        public double mLRContmin_PAC_Eau_Eau { get; private set; }
        public double mCCP_LRContmin_PAC_Eau_Eau { get; private set; }

        /// <summary>
        /// Sum of both units' load ratios, copied to Taux_Charge.
        /// </summary>
        double Tcharge_PAC;
        /// <summary>
        /// Latest interpolated full-load COP and absorbed power, overwritten by every unit
        /// calculation.
        /// </summary>
        double COP_pc;
        double Pabs_pc;

        /// <summary>
        /// Current request divided by the unit's Rdim value; results are multiplied back by Rdim at
        /// the end of each calculation.
        /// </summary>
        double Qreq_act;
        /// <summary>
        /// Share of each unit's capacity left for the heating run: reset to 1 each hour, set to 1
        /// minus the load ratio by the hot-water calculations, then used as a cap by the heating
        /// calculations.
        /// </summary>
        double Rpuis_dispo_PAC_CO2;
        double Rpuis_dispo_PAC_Eau_Eau;

        /// <summary>
        /// Results of the latest unit calculation: Qcons is consumption, Qfou delivered heat split
        /// into a direct part (inst) and a tank part (ball), and Qsout the heat taken out of zone
        /// 1, stored with a minus sign.
        /// </summary>
        double Qcons_PAC_Eau_Eau;
        double Qfou_PAC_Eau_Eau;
        double Qfou_inst_PAC_Eau_Eau;
        double Qfou_ball_PAC_Eau_Eau;

        double Tcharge_PAC_Eau_Eau;
        double Qsout_PAC_Eau_Eau;
        double Waux_pro_PAC_Eau_Eau;
        double Qcons_PAC_CO2;
        double Qfou_PAC_CO2;
        double Qfou_inst_PAC_CO2;
        double Qfou_ball_PAC_CO2;
        double Tcharge_PAC_CO2;

        #endregion PAC, Propriétés privées

        #region Balon de stockage, Méthodes privées

        /// <summary>
        /// Méthode d'initialisation des variables du balon de stockage.
        /// </summary>
        void Initialise_Ballon_Stockage()
        {
            //Initialisation des zones
            Vz = new double[5];
            // Four equal zones of Vtot / 4 litres; Vtot = 400 L gives 100 L per zone.
            for (int j = 1; j < 5; j++)
            {
                Vz[j] = _Data.Vtot / 4;
            }

            // Smallest zone volume, which caps every slice drawn or injected; with equal zones it
            // is Vtot / 4.
            Vz_min = Math.Min(Vz[1], Vz[4]);
            Vz_min = Math.Min(Vz_min, Vz[2]);
            Vz_min = Math.Min(Vz_min, Vz[3]);

            // Vtot / Vz_min is 4 for equal zones, so a draw or injection loop moves at most a few
            // zone volumes per call.
            Nb_iter = Math.Floor(_Data.Vtot / Vz_min);

            Tz = new double[5];
            Tz_h_moins_1 = new double[5];

            // The tank starts stratified: 15 °C at the bottom, 40 °C in zone 2 and 65 °C in zones
            // 3 and 4.
            Tz[1] = Tcons_ball_z1;
            Tz[2] = 40d;
            Tz[3] = Tcons_ball_z34;
            Tz[4] = Tcons_ball_z34;

            // The first hour's draw starts from these temperatures through Tz_h_moins_1.
            for (int j = 1; j < 5; j++)
            {
                Tz_h_moins_1[j] = Tz[j];
            }


            #region Calcul de UA utile

            //Point 5.4.2.1
            Uz = new double[5];

            // A justified value gets a 10% margin, a certified one is used as given, and the
            // default depends on volume only: Vtot = 400 L gives 0.175 × 400^0.55 ≈ 4.7 W/K. Any
            // other status throws.
            switch ((int)_Data.Statut_UA)
            {
                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee://ici Justifiée
                    UA_utile = _Data.UA * 1.1;
                    break;
                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    UA_utile = _Data.UA;
                    break;
                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Defaut:
                    UA_utile = 0.175 * Math.Pow(_Data.Vtot, 0.55);
                    break;
                default:
                    throw new System.Exception(string.Format("Statut_UA non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée) ou 2 (Par défaut) .", _Data.Name));
            }

            // The loss coefficient is split in proportion to volume, so each equal zone gets a
            // quarter: 4.72 / 4 ≈ 1.18 W/K.
            for (int s = 1; s < 5; s++)
            {
                Uz[s] = UA_utile * Vz[s] / _Data.Vtot;
            }
            #endregion Calcul de UA utile

            Pez = new double[5];

            Pe = 0;
            // Initial losses from the initial temperatures; Calcul_pertes_stockage keeps them
            // while Cadenceur.T_Simul is 0. Example: zone 4 at 65 °C, ambient 20 °C, 1.18 W/K
            // gives 53.1 W.
            for (int z = 1; z < 5; z++)
            {
                Pez[z] = Uz[z] * (Tz[z] - Theta_amb);
                Pe += Pez[z];
            }

            Nbh_report = 0; //Comptage des heures du modèle

        } //Fin Initialise_Ballon_Stockage

        /// <summary>
        /// Méthode d'initialisation au début de chaque heure de calcul
        /// </summary>
        void Init_OnNewHour_Ballon_Stockage()
        {
            // The previous hour's end state becomes this hour's start: Tz_i column 0 and the loss
            // calculation both read Tz_h_moins_1.
            for (int n = 1; n < 5; n++)
            {
                Tz_h_moins_1[n] = Tz[n];
            }
            // Unserved hot-water energy is added to this hour's draw request.
            Qw_sto_unit_report_h_moins_1 = Qw_sto_unit_report;
        }

        /// <summary>
        /// Méthode permettant le calcul de la fourniture en ECS pour le pas de calcul en cours
        /// </summary>
        /// <param name="Qreq_ecs">Besoin d'ECS du pas de calcul</param>
        /// <param name="Tecs_max_gen">Température maximale de l'ECS en sortie de génération</param>
        void Calcul_fourniture_ECS(double Qreq_ecs, double Tecs_max_gen)
        {
            // Arrays are recreated each hour, so earlier hours' columns are gone; Tz_i has 3 ×
            // Nb_iter + 3 columns for the sub-steps of Run_Ecs and Run_Ch.
            Qw_sto_unit_i = new double[(int)Nb_iter + 3];
            Qw_sto_unit_report_i = new double[(int)Nb_iter + 3];
            Vp_eq_i = new double[(int)Nb_iter + 3];
            Tz_i = new double[5, 3 * (int)Nb_iter + 3];

            // The first pass asks for this hour's need plus the energy carried over from the
            // previous hour.
            Qw_sto_unit_i[1] = Qreq_ecs + Qw_sto_unit_report_h_moins_1;

            Vp_eq = 0;
            for (int n = 1; n < 5; n++)
            {
                // Column 0 is the starting state that the first pass mixes from.
                Tz_i[n, 0] = Tz_h_moins_1[n];
            }

            // Each pass draws at most one zone volume from the top, moves every zone up by that
            // volume and refills zone 1; it stops once nothing remains or after Nb_iter + 1
            // passes.
            i = 0;
            do
            {
                i++;

                //Calcul du volume requis
                if (Tz_i[4, i - 1] >= Tecs_max_gen + DeltaT_ech)
                {
                    // Drawn volume is the remaining energy divided by the heat one litre carries
                    // between inlet and top temperature. Example: 3000 Wh, top at 65 °C,
                    // Climat.Teau 10 °C: 3000 / (1.163 × 50) ≈ 51.6 L, under the 100 L cap, so
                    // nothing carries over.
                    Vp_eq_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_i[4, i - 1] - (Climat.Teau.Valeur + DeltaT_ech))), Vz_min);
                    // Energy not delivered because of the volume cap moves to the next pass.
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i] - C_w * Vp_eq_i[i] * (Tz_i[4, i - 1] - (Climat.Teau.Valeur + DeltaT_ech));
                }
                else
                {
                    // Top zone not hot enough: nothing is drawn, and since the zones then stay
                    // unchanged, later passes draw nothing either until the pass limit ends the
                    // loop.
                    Vp_eq_i[i] = 0;
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }

                // Zone 1 keeps its undrawn water and receives the drawn volume as water at
                // Climat.Teau + 5 °C.
                Tz_i[1, i] = (Tz_i[1, i - 1] * (Vz[1] - Vp_eq_i[i]) + (Climat.Teau.Valeur + DeltaT_ech) * Vp_eq_i[i]) / Vz[1];

                for (int z = 2; z < 5; z++)
                {
                    // Each upper zone receives the drawn volume from the zone below. Continuing
                    // the example, zone 2 at 40 °C becomes (40 × 48.4 + 15 × 51.6) / 100 ≈ 27.1 °C
                    // and zone 3 becomes ≈ 52.1 °C.
                    Tz_i[z, i] = (Tz_i[z, i - 1] * (Vz[z] - Vp_eq_i[i]) + Tz_i[z - 1, i - 1] * Vp_eq_i[i]) / Vz[z];
                }

                Vp_eq = Vp_eq + Vp_eq_i[i];
                Tz_i = Calcul_melange_zones(Tz_i, Vz);

                // The next pass asks for what this one could not deliver.
                Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];

            }

            while (i <= Nb_iter && Qw_sto_unit_report_i[i] > 0);

            // On mélange volontairement
            Tz_i = Calcul_melange_zones(Tz_i, Vz);


            //Contrôle du nombre d'heures fonctionnement
            if (Qw_sto_unit_report_h_moins_1 > 0.1)
            {
                Nbh_report = Nbh_report + 1;
            }
            else
            {
                Nbh_report = 0;
            }

            // An hour without carried-over demand resets Nbh_report. The limit therefore counts
            // consecutive hours with carried-over demand, and the 25th in a row raises the
            // exception.
            if (Nbh_report > 24)
            {
                throw new Exception(string.Format("La production ECS {0} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.", _Data.Name));
            }

            //Calcul des besoins restants
            if (Qw_sto_unit_report_i[i] > 0.1)
            {
                // With the else branch, this keeps the last pass's remainder and turns a negative
                // remainder into zero.
                Qw_sto_unit_report = Qw_sto_unit_report_i[i];
            }
            else
            {
                Qw_sto_unit_report = Math.Max(0, Qw_sto_unit_report_i[i]);
            }
        }

        /// <summary>
        /// Restores stable stratification in column this.i (the field, not a parameter). When a
        /// zone is warmer than the one above, the two are replaced by their volume-weighted mean,
        /// extended upward while that mean still exceeds the next zone, and the scan restarts from
        /// zone 1. The same array is modified and returned. Example with equal volumes: 20, 18, 50,
        /// 65 °C becomes 19, 19, 50, 65.
        /// </summary>
        double[,] Calcul_melange_zones(double[,] Tz_i, double[] Vz)
        {
            int n = 1;
            // The scan only moves past zone 1 while an inversion remains higher up, so an earlier
            // comparison is false and && stops before zone n + 3 would exceed 4.
            while (!((Tz_i[n, this.i] <= Tz_i[n + 1, this.i] && Tz_i[n + 1, this.i] <= Tz_i[n + 2, this.i]) &&
                     (Tz_i[n + 2, this.i] <= Tz_i[n + 3, this.i])))
            {
                if (n + 1 <= 4 && Tz_i[n, this.i] > Tz_i[n + 1, this.i])
                {
                    double Timp;

                    // A two-zone mean may be warmer than the next zone, so it is tested against it
                    // before deciding how many zones to merge.
                    if (n + 2 <= 4 && ((Vz[n] * Tz_i[n, this.i] + Vz[n + 1] * Tz_i[n + 1, this.i]) / (Vz[n] + Vz[n + 1]) >
                        Tz_i[n + 2, this.i]))
                    {
                        if (n + 3 <= 4 && ((Vz[n] * Tz_i[n, this.i] + Vz[n + 1] * Tz_i[n + 1, this.i] +
                                            Vz[n + 2] * Tz_i[n + 2, this.i]) /
                                           (Vz[n] + Vz[n + 1] + Vz[n + 2]) > Tz_i[n + 3, this.i]))
                        {
                            //mélange des 4 zones
                            Tz_i[n, this.i] = Tz_i[n + 1, this.i] = Tz_i[n + 2, this.i] = Tz_i[n + 3, this.i] = Timp =
                                (Vz[n] * Tz_i[n, this.i] + Vz[n + 1] * Tz_i[n + 1, this.i] +
                                 Vz[n + 2] * Tz_i[n + 2, this.i] + Vz[n + 3] * Tz_i[n + 3, this.i])
                                / (Vz[n] + Vz[n + 1] + Vz[n + 2] + Vz[n + 3]);
                            // Restart from the bottom, because a merged block is cooler than its
                            // warmest zone and can now sit below a warmer zone.
                            n = 1;
                        }
                        else
                        {
                            Tz_i[n, this.i] = Tz_i[n + 1, this.i] = Tz_i[n + 2, this.i] = Timp =
                                (Vz[n] * Tz_i[n, this.i] + Vz[n + 1] * Tz_i[n + 1, this.i] + Vz[n + 2] * Tz_i[n + 2, this.i])
                                /
                                (Vz[n] + Vz[n + 1] + Vz[n + 2]);
                            n = 1;
                        }

                    }

                    else
                    {
                        Tz_i[n, this.i] = Tz_i[n + 1, this.i] = Timp =
                            (Vz[n] * Tz_i[n, this.i] + Vz[n + 1] * Tz_i[n + 1, this.i]) / (Vz[n] + Vz[n + 1]);
                        n = 1;
                    }

                }
                else
                {
                    // Zones n and n + 1 are in order, so the scan moves up one zone.
                    n = n + 1;
                }
            }
            return Tz_i;
        } //Fin Calcul_melange_zones


        /// <summary>
        /// Méthode permettant le calcul des pertes de stockage au début du pas de calcul
        /// </summary>
        void Calcul_pertes_stockage()
        {
            // While Cadenceur.T_Simul is 0 the losses from Initialise_Ballon_Stockage stand;
            // afterwards each zone's loss comes from its start-of-hour temperature and the current
            // Theta_amb.
            if (Cadenceur.T_Simul.Valeur == 0)
            {
            }
            else
            {
                Pe = 0;
                for (int z = 1; z < 5; z++)
                {
                    Pez[z] = Uz[z] * (Tz_h_moins_1[z] - Theta_amb);
                    Pe += Pez[z];
                }
            }
        } //Fin Calcul_pertes_stockage

        /// <summary>
        /// Besoin de la PAC Eau/Eau pour l'ECS et puissance maximale que peut recevoir le ballon
        /// </summary>
        void Calcul_puissance_requise_PAC_Eau_Eau_ECS()
        {
            // The unit runs only if zone 1 would stay above 17.5 °C after this hour's loss.
            // Example: 100 L, zone 1 at 20 °C, Pez[1] = 10 W: threshold ≈ 17.59 °C, request 116.3
            // × 5 + 10 = 591.5 Wh to take out of zone 1.
            if (Tz_i[1, i] > 17.5 + Pez[1] / (C_w * Vz[1]))
            {
                Qreq_ball_PAC_Eau_Eau = Math.Max(C_w * Vz[1] * (Tz_i[1, i] - Tcons_ball_z1) + Pez[1], 0);

                double Tmoy_z34 = 0;
                for (int z = 3; z < 5; z++)
                {
                    Tmoy_z34 += Vz[z] * Tz_i[z, i] / (Vz[3] + Vz[4]);
                }

                // Ceiling on the heat zones 3 and 4 can take: lifting their mean to
                // Theta_max_av_PAC_Eau_Eau plus their losses. Example: 200 L at 60 °C with a 65 °C
                // limit gives 1.163 × 200 × 5 = 1163 Wh plus losses.
                Qfou_ball_max_PAC_Eau_Eau = Math.Max(C_w * (Vz[3] + Vz[4]) * (_Data.Theta_max_av_PAC_Eau_Eau - Tmoy_z34) + Pez[3] + Pez[4], 0);
            }
            else
            {
                Qreq_ball_PAC_Eau_Eau = 0;
                Qfou_ball_max_PAC_Eau_Eau = 0;
            }
        }

        /// <summary>
        /// Températures des zones après les apports de la PAC Eau/Eau et les pertes du ballon
        /// </summary>
        void Calcul_temperatures_apres_apports_PAC_Eau_Eau_et_pertes_ECS()
        {
            // New column: zone 1 loses the extracted heat and its loss, zone 3 gains the unit's
            // output minus its loss, zones 2 and 4 only lose heat. Example: Qsout = −591.5 Wh,
            // Pez[1] = 10 W, 100 L: zone 1 drops by 601.5 / 116.3 ≈ 5.2 K.
            i++;
            Tz_i[1, i] = Tz_i[1, i - 1] + (Qsout_PAC_Eau_Eau - Pez[1]) / (C_w * Vz[1]);
            Tz_i[2, i] = Tz_i[2, i - 1] - Pez[2] / (C_w * Vz[2]);
            Tz_i[3, i] = Tz_i[3, i - 1] + (Qfou_PAC_Eau_Eau - Pez[3]) / (C_w * Vz[3]);
            Tz_i[4, i] = Tz_i[4, i - 1] - Pez[4] / (C_w * Vz[4]);
            Tz_i = Calcul_melange_zones(Tz_i, Vz);
        }

        /// <summary>
        /// Besoin de la PAC CO2 pour le ballon en ECS
        /// </summary>
        void Calcul_puissance_requise_PAC_CO2_ECS()
        {
            // Recharge happens only when the top zone is below 55 °C; the request is the heat
            // needed to bring one zone volume of zone-1 water to 65 °C. Example: 100 L at 15 °C
            // gives 116.3 × 50 = 5815 Wh.
            if (Tz_i[4, i] < 55)
            {
                Qreq_ball_PAC_CO2 = Math.Max(C_w * Vz[4] * (Tcons_ball_z34 - Tz_i[1, i]), 0);
            }
            else
            {
                Qreq_ball_PAC_CO2 = 0;
            }
        }

        /// <summary>
        /// Températures des zones après injection par le haut de l'eau chauffée par la PAC CO2 (ECS)
        /// </summary>
        void Calcul_temperatures_apres_apports_PAC_CO2_ECS()
        {
            // Arrays sized Nb_iter + 3, like the draw arrays, for up to Nb_iter + 1 passes.
            Vb_j = new double[(int)Nb_iter + 3];
            Vb_j_report = new double[(int)Nb_iter + 3];

            // The tank share of CO2 heat becomes a volume of 65 °C water made from zone-1 water.
            // Example: 2907.5 Wh with zone 1 at 15 °C gives 2907.5 / (1.163 × 50) = 50 L.
            Vb_j[0] = Qfou_ball_PAC_CO2 / (C_w * (Tcons_ball_z34 - Tz_i[1, i]));

            int j = 0;
            // Each pass injects at most one zone volume into zone 4 and moves every zone down by
            // that volume, zone z taking water from zone z + 1; the rest waits for the next pass.
            do
            {
                i++;
                j++;

                Vb_j[j] = Math.Min(Vb_j[j - 1], Vz_min);
                Vb_j_report[j] = Vb_j[j - 1] - Vb_j[j];

                // Example: 50 L of 65 °C water into a 100 L zone 4 at 50 °C gives (50 × 50 + 65 ×
                // 50) / 100 = 57.5 °C.
                Tz_i[4, i] = (Tz_i[4, i - 1] * (Vz[4] - Vb_j[j]) + Tcons_ball_z34 * Vb_j[j]) / Vz[4];

                for (int z = 1; z < 4; z++)
                {
                    Tz_i[z, i] = (Tz_i[z, i - 1] * (Vz[z] - Vb_j[j]) + Tz_i[z + 1, i - 1] * Vb_j[j]) / Vz[z];
                }

                Tz_i = Calcul_melange_zones(Tz_i, Vz);

                Vb_j[j + 1] = Vb_j_report[j];
            }
            while (j <= Nb_iter && Vb_j_report[j] > 0);

            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            // A hot-water-only generator ends its hour here; otherwise Run_Ch continues from Tz_i
            // and writes Tz at its end.
            if (IdEcs_Seul == 1)
            {
                for (int z = 1; z < 5; z++)
                {
                    Tz[z] = Tz_i[z, i];
                }
            }
        }

        /// <summary>
        /// Méthode permettant le calcul de la fourniture en chauffage par le ballon de stockage
        /// </summary>
        /// <param name="ipQreq_ch">Besoin de chauffage du pas de calcul</param>
        /// <param name="Tch_max_gen">Température maximale de chauffage en sortie de génération</param>
        void Calcul_fourniture_chauffage(double ipQreq_ch, double Tch_max_gen)
        {
            Qsto_dispo_ch = 0;
            Qsto_fou_ch = 0;

            double Tmoy_z23 = 0;
            for (int z = 2; z < 4; z++)
            {
                Tmoy_z23 += Vz[z] * Tz_i[z, i] / (Vz[2] + Vz[3]);
            }

            // Heating is taken from zones 2 and 3 only above the requested supply temperature.
            // Example: zones at 40 and 52 °C, 100 L each, supply 35 °C: mean 46 °C, available
            // 1.163 × 200 × 11 ≈ 2559 Wh.
            Qsto_dispo_ch = Math.Max(C_w * (Vz[2] + Vz[3]) * (Tmoy_z23 - Tch_max_gen), 0);
            Qsto_fou_ch = Math.Min(ipQreq_ch, Qsto_dispo_ch);

            // All heat taken leaves zone 3: 1000 Wh lowers it by 1000 / 116.3 ≈ 8.6 K. The other
            // zones are copied unchanged into the new column, then mixing restores order.
            i++;
            Tz_i[3, i] = Tz_i[3, i - 1] - Qsto_fou_ch / (C_w * Vz[3]);
            for (int z = 1; z < 3; z++)
            {
                Tz_i[z, i] = Tz_i[z, i - 1];
            }
            Tz_i[4, i] = Tz_i[4, i - 1];
            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            // What the tank could not cover goes to the heat pumps.
            Qrest_ch = ipQreq_ch - Qsto_fou_ch;
        }

        /// <summary>
        /// Besoin de la PAC Eau/Eau en chauffage et puissance maximale que peut recevoir le ballon
        /// </summary>
        void Calcul_puissance_requise_PAC_Eau_Eau_Ch()
        {
            // Same request as in the hot-water case but without loss terms and with a fixed 17.5
            // °C threshold; the zone 3–4 ceiling is computed whatever zone 1's temperature.
            if (Tz_i[1, i] > 17.5)
            {
                Qreq_ball_PAC_Eau_Eau = Math.Max(C_w * Vz[1] * (Tz_i[1, i] - Tcons_ball_z1), 0);
            }
            else
            {
                Qreq_ball_PAC_Eau_Eau = 0;
            }

            double Tmoy_z34 = 0;
            for (int z = 3; z < 5; z++)
            {
                Tmoy_z34 += Vz[z] * Tz_i[z, i] / (Vz[3] + Vz[4]);
            }

            Qfou_ball_max_PAC_Eau_Eau = Math.Max(C_w * (Vz[3] + Vz[4]) * (_Data.Theta_max_av_PAC_Eau_Eau - Tmoy_z34), 0);
        }

        /// <summary>
        /// Températures des zones après les apports de la PAC Eau/Eau en chauffage
        /// </summary>
        void Calcul_temperatures_apres_apports_PAC_Eau_Eau_Ch()
        {
            // Zone 1 loses the extracted heat and zone 3 gains only the tank share of the output,
            // the direct share having gone to heating; no losses are applied in this step.
            i++;
            Tz_i[1, i] = Tz_i[1, i - 1] + Qsout_PAC_Eau_Eau / (C_w * Vz[1]);
            Tz_i[2, i] = Tz_i[2, i - 1];
            Tz_i[3, i] = Tz_i[3, i - 1] + Qfou_ball_PAC_Eau_Eau / (C_w * Vz[3]);
            Tz_i[4, i] = Tz_i[4, i - 1];
            Tz_i = Calcul_melange_zones(Tz_i, Vz);
        }

        /// <summary>
        /// Besoin de la PAC CO2 pour le ballon en chauffage
        /// </summary>
        void Calcul_puissance_requise_PAC_CO2_Ch()
        {
            // This heating version tests and sizes the recharge on zone 3 instead of zone 4.
            if (Tz_i[3, i] < 55)
            {
                Qreq_ball_PAC_CO2 = Math.Max(C_w * Vz[3] * (Tcons_ball_z34 - Tz_i[1, i]), 0);
            }
            else
            {
                Qreq_ball_PAC_CO2 = 0;
            }
        }

        /// <summary>
        /// Températures des zones après injection par le haut de l'eau chauffée par la PAC CO2 (chauffage)
        /// </summary>
        void Calcul_temperatures_apres_apports_PAC_CO2_Ch()
        {
            // Same top injection as in the hot-water run; at the end Tz always receives the last
            // column, closing the hour's tank state.
            Vb_j = new double[(int)Nb_iter + 3];
            Vb_j_report = new double[(int)Nb_iter + 3];

            Vb_j[0] = Qfou_ball_PAC_CO2 / (C_w * (Tcons_ball_z34 - Tz_i[1, i]));

            int j = 0;
            do
            {
                i++;
                j++;

                Vb_j[j] = Math.Min(Vb_j[j - 1], Vz_min);
                Vb_j_report[j] = Vb_j[j - 1] - Vb_j[j];

                Tz_i[4, i] = (Tz_i[4, i - 1] * (Vz[4] - Vb_j[j]) + Tcons_ball_z34 * Vb_j[j]) / Vz[4];

                for (int z = 1; z < 4; z++)
                {
                    Tz_i[z, i] = (Tz_i[z, i - 1] * (Vz[z] - Vb_j[j]) + Tz_i[z + 1, i - 1] * Vb_j[j]) / Vz[z];
                }

                Tz_i = Calcul_melange_zones(Tz_i, Vz);

                Vb_j[j + 1] = Vb_j_report[j];
            }
            while (j <= Nb_iter && Vb_j_report[j] > 0);

            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            for (int z = 1; z < 5; z++)
            {
                Tz[z] = Tz_i[z, i];
            }
        }

        #endregion Balon de stockage, Méthodes privées

        #region PAC, Méthodes partagées

        /// <summary>
        /// Lecture et traitement des tables du MC Excel de calcul
        /// La valeur des tables PAC_CO2 est relatives au pivot
        /// </summary>
        protected double[,] _TableauPabs_PAC_Eau_Eau = null;
        protected double[,] _TableauPerformance_PAC_Eau_Eau = null;
        protected double[,] _TableauCOR_PAC_Eau_Eau = null;

        protected double[,] _TableauPabs_PAC_CO2 = null;
        protected double[,] _TableauPerformance_PAC_CO2 = null;
        protected double[,] _TableauCOR_PAC_CO2 = null;

        private void Initialise_PAC()
        {

            // Auxiliary fraction: 2% by default, a justified value plus 10%, a certified value as
            // given; any other status throws.
            switch ((int)_Data.Statut_Taux_PAC_CO2)
            {
                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Defaut:
                    mTaux_PAC_CO2 = 0.02;
                    break;
                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                    mTaux_PAC_CO2 = _Data.Taux_PAC_CO2 * 1.1;
                    break;
                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    mTaux_PAC_CO2 = _Data.Taux_PAC_CO2;
                    break;

                default:

                    throw new System.Exception(string.Format("Valeur de Statut_Taux_PAC_CO2 dans {0} non prise en charge", _Data.Name));
            }

            // Part-load parameters: the default status and an on/off compressor give 1.0 and 1.0.
            // A variable compressor takes its values, a justified pair being penalised (+0.05 on
            // the ratio, × 0.9 on the factor), or 0.4 and 1.0 by default. Example: justified 0.3
            // and 0.95 become 0.35 and 0.855.
            switch ((int)_Data.Statut_Fonct_Part_PAC_CO2)
            {
                case (int)E_Valeur_Declaree_Defaut.Valeur_Defaut:
                    mLRContmin_PAC_CO2 = 1.0;
                    mCCP_LRContmin_PAC_CO2 = 1.0;
                    break;

                case (int)E_Valeur_Declaree_Defaut.Valeur_Saisie_Declarative:
                    switch ((int)_Data.Fonctionnement_Compresseur_PAC_CO2)
                    {
                        case (int)E_Fonctionnement_Compresseur.Tout_ou_rien:
                            mLRContmin_PAC_CO2 = 1.0;
                            mCCP_LRContmin_PAC_CO2 = 1.0;
                            break;

                        case (int)E_Fonctionnement_Compresseur.Variable:
                            switch ((int)_Data.Statut_Fonctionnement_Continu_PAC_CO2)
                            {
                                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                                    mLRContmin_PAC_CO2 = _Data.LRContmin_PAC_CO2;
                                    mCCP_LRContmin_PAC_CO2 = _Data.CCP_LRcontmin_PAC_CO2;
                                    break;
                                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                                    mLRContmin_PAC_CO2 = _Data.LRContmin_PAC_CO2 + 0.05;
                                    mCCP_LRContmin_PAC_CO2 = _Data.CCP_LRcontmin_PAC_CO2 * 0.9;
                                    break;
                                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Defaut:
                                    mLRContmin_PAC_CO2 = 0.4;
                                    mCCP_LRContmin_PAC_CO2 = 1.0;
                                    break;

                                default:
                                    throw new System.Exception(string.Format("Valeur de Statut_Fonctionnement_Continu_PAC_CO2 dans {0} non prise en charge", _Data.Name));
                            }
                            break;
                        default:
                            throw new System.Exception(string.Format("Valeur de Fonctionnement_Compresseur_PAC_CO2 dans {0} non prise en charge", _Data.Name));
                    }
                    break;
                default:
                    throw new System.Exception(string.Format("Valeur de Statut_Fonct_Part_PAC_CO2 dans {0} non prise en charge", _Data.Name));
            }

            // Sets the pivot indices to row 2, column 2, then reads or builds the raw CO2
            // matrices, which the next call checks.
            InitialiserMatriceDepuisEntreePacCO2();

            VerifierEntreePacCO2();

            //Résultat de PAC_Moteur_INIT
            TableauValTempAmont_PAC_CO2 = new double[] { -7, 2, 7, 20, 35 };
            // Sink grid 2, 10, 15, 20, 26, 50 °C and source grid −7, 2, 7, 20, 35 °C, so the pivot
            // cell [2, 2] is 15 °C sink and 7 °C source. Both are ascending, as interpolation
            // needs.
            TableauValTempAval_PAC_CO2 = new double[] { 2, DeltaT_hyst_PAC_CO2, Tcons_ball_z1, 20, 26, 50 };

            // Allocated here because the build copies into them when data is not declared; the
            // declared branch replaces them.
            TableauPerformance_PAC_CO2 = new double[6, 5];
            TableauPabs_PAC_CO2 = new double[6, 5];
            Construire_Matrices_COP_Pabs_PAC_CO2();


            // Same status rules as for the CO2 unit, applied to the water/water unit.
            switch ((int)_Data.Statut_Taux_PAC_Eau_Eau)
            {
                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Defaut:
                    mTaux_PAC_Eau_Eau = 0.02;
                    break;
                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                    mTaux_PAC_Eau_Eau = _Data.Taux_PAC_Eau_Eau * 1.1;
                    break;
                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    mTaux_PAC_Eau_Eau = _Data.Taux_PAC_Eau_Eau;
                    break;

                default:

                    throw new System.Exception(string.Format("Valeur de Statut_Taux_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
            }

            switch ((int)_Data.Statut_Fonct_Part_PAC_Eau_Eau)
            {
                case (int)E_Valeur_Declaree_Defaut.Valeur_Defaut:
                    mLRContmin_PAC_Eau_Eau = 1.0;
                    mCCP_LRContmin_PAC_Eau_Eau = 1.0;
                    break;

                case (int)E_Valeur_Declaree_Defaut.Valeur_Saisie_Declarative:
                    switch ((int)_Data.Fonctionnement_Compresseur_PAC_Eau_Eau)
                    {
                        case (int)E_Fonctionnement_Compresseur.Tout_ou_rien:
                            mLRContmin_PAC_Eau_Eau = 1.0;
                            mCCP_LRContmin_PAC_Eau_Eau = 1.0;
                            break;

                        case (int)E_Fonctionnement_Compresseur.Variable:
                            switch ((int)_Data.Statut_Fonctionnement_Continu_PAC_Eau_Eau)
                            {
                                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                                    mLRContmin_PAC_Eau_Eau = _Data.LRContmin_PAC_Eau_Eau;
                                    mCCP_LRContmin_PAC_Eau_Eau = _Data.CCP_LRcontmin_PAC_Eau_Eau;
                                    break;
                                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                                    mLRContmin_PAC_Eau_Eau = _Data.LRContmin_PAC_Eau_Eau + 0.05;
                                    mCCP_LRContmin_PAC_Eau_Eau = _Data.CCP_LRcontmin_PAC_Eau_Eau * 0.9;
                                    break;
                                case (int)E_Valeur_Certifie_Justifiee_Defaut.Valeur_Defaut:
                                    mLRContmin_PAC_Eau_Eau = 0.4;
                                    mCCP_LRContmin_PAC_Eau_Eau = 1.0;
                                    break;

                                default:
                                    throw new System.Exception(string.Format("Valeur de Statut_Fonctionnement_Continu_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
                            }
                            break;
                        default:
                            throw new System.Exception(string.Format("Valeur de Fonctionnement_Compresseur_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
                    }
                    break;
                default:
                    throw new System.Exception(string.Format("Valeur de Statut_Fonct_Part_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
            }

            // Sets the pivot indices to row 4, column 1, overwriting the CO2 values; the CO2 build
            // above is already complete.
            InitialiserMatriceDepuisEntreePacEauEau();

            VerifierEntreePacEauEau();

            //Résultat de PAC_Moteur_INIT
            TableauValTempAmont_PAC_Eau_Eau = new double[] { 3.5, 8.5, 13.5, 18.5, 28.5, 48.5 };
            // Sink grid 5, 15, 25, 35, 45, 55, 65 °C and source grid 3.5, 8.5, 13.5, 18.5, 28.5,
            // 48.5 °C, so the pivot cell [4, 1] is 45 °C sink and 8.5 °C source.
            TableauValTempAval_PAC_Eau_Eau = new double[] { DeltaT_ech, Tcons_ball_z1, 25, 35, 45, 55, Tcons_ball_z34 };

            TableauPerformance_PAC_Eau_Eau = new double[7, 6];
            TableauPabs_PAC_Eau_Eau = new double[7, 6];
            Construire_Matrices_COP_Pabs_PAC_Eau_Eau();
        }

        /// <summary>
        /// Capacity shares return to 1, so the hour's hot-water run starts with each unit fully
        /// available.
        /// </summary>
        private void Init_OnNewHour_PAC()
        {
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
        #endregion PAC, Méthodes partagées

        #region PAC méthodes privées

        /// <summary>
        /// Hot-water run of the water/water unit. The request is heat to take out of zone 1.
        /// Extraction is limited by the full-load evaporator heat Pabs × (COP − 1) and by the zone
        /// 3–4 ceiling, then part-load rules give the consumption.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_Eau_Eau_ECS(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {
            TableauGenereValTempAmont = TableauValTempAmont_PAC_Eau_Eau;
            TableauGenereValTempAval = TableauValTempAval_PAC_Eau_Eau;

            Qreq_act = ipQreq / _Data.Rdim_PAC_Eau_Eau; //Qreq_c
            double Tcharge;
            double Qcons_PAC;
            double Qprel_cal_c;
            // Ppro is mTaux times the pivot absorbed power and is charged even with no request.
            // Example: 2% of 1000 W is 20 W.
            double Ppro = mTaux_PAC_Eau_Eau * TableauPabs_PAC_Eau_Eau[4, 1];
            // With no request or no room in zones 3 and 4, only Ppro is consumed and nothing is
            // delivered.
            if (Qreq_act == 0 || Qfou_ball_max_PAC_Eau_Eau == 0)
            {
                Tcharge = 0;
                Qcons_PAC = Ppro;
                Qprel_cal_c = 0;
                Qfou_PAC_Eau_Eau = 0;
            }

            else
            {
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);
                // Condenser heat is capped by full-load output and by the zone 3–4 ceiling per
                // Rdim; the cap is turned back into absorbed power and extractable heat. Example:
                // Pabs 1000 W, COP 4: full load 4000 W, Pel_cal_c 3000 W.
                double Qprel_lim = Math.Min(COP_pc * Pabs_pc, Qfou_ball_max_PAC_Eau_Eau / _Data.Rdim_PAC_Eau_Eau);
                double Pabs_lim = Qprel_lim / COP_pc;
                double Pel_cal_c = Pabs_pc * (COP_pc - 1);
                double Qprel_c = Pabs_lim * (COP_pc - 1);

                // Continuing: a 591.5 Wh request gives Tcharge = 591.5 / 3000 ≈ 0.197.
                Qprel_cal_c = Math.Min(Qreq_act, Qprel_c);
                double Part_charge_min_el = mLRContmin_PAC_Eau_Eau * Pel_cal_c;
                Tcharge = Qprel_cal_c / Pel_cal_c;

                double Tcharge_CondMax_c = Qprel_cal_c / Part_charge_min_el;

                double Pabs_cyc_marche = Pabs_pc - Ppro;

                // When mLRContmin and mCCP_LRContmin are both 1 this ratio is 1: with Ppro 20 W,
                // (1 × 980 × 1) / (1000 − 20) = 1.
                double Pel_cyc_mod = (mLRContmin_PAC_Eau_Eau * Pabs_cyc_marche * mCCP_LRContmin_PAC_Eau_Eau) / (mLRContmin_PAC_Eau_Eau * Pabs_pc - mCCP_LRContmin_PAC_Eau_Eau * Ppro);
                double COP_cyc_mod = Pel_cal_c / Pabs_cyc_marche;
                double COP_cyc_hmod = COP_cyc_mod * Pel_cyc_mod;

                double Qcons_1;
                double Qperd_cond;

                // Continuous modulation applies only to a declared variable compressor at or above
                // its minimum load; otherwise the unit cycles at minimum load and pays the
                // Qperd_cond term.
                if (_Data.Statut_Fonct_Part_PAC_Eau_Eau == E_Valeur_Declaree_Defaut.Valeur_Saisie_Declarative && _Data.Fonctionnement_Compresseur_PAC_Eau_Eau == E_Fonctionnement_Compresseur.Variable && Qprel_cal_c >= Part_charge_min_el)
                {
                    // The efficiency factor goes linearly from 1 at full load to Pel_cyc_mod at
                    // the minimum ratio.
                    double COP_cyc_mod_elmoy = COP_cyc_mod * (1 + (Pel_cyc_mod - 1) * ((1 - Tcharge) / (1 - mLRContmin_PAC_Eau_Eau)));
                    Qcons_1 = Qprel_cal_c / COP_cyc_mod_elmoy;
                    Qperd_cond = 0;

                }
                else
                {
                    // Consumption scales with Tcharge / mLRContmin, since 1 − (LR − T) / LR = T /
                    // LR. Example with LR = CCP = 1: Part_charge_min_Pel_L = 3000 / (3000 / 980) =
                    // 980 W, and Tcharge 0.197 gives ≈ 193 Wh.
                    double Part_charge_min_Pel_L = Part_charge_min_el / COP_cyc_hmod;
                    Qcons_1 = Part_charge_min_Pel_L * (1 - (mLRContmin_PAC_Eau_Eau - Tcharge) / mLRContmin_PAC_Eau_Eau);

                    double analaire_PAC = 0.5;
                    double Hvap = 26; //Chaleur latente d'evaporation de l'eau
                    // This term peaks when Tcharge_CondMax_c is 0.5. Example: 980 × 0.5 × 0.197 ×
                    // 0.803 / 26 ≈ 3 Wh.
                    Qperd_cond = Part_charge_min_Pel_L * (analaire_PAC * Tcharge_CondMax_c * (1 - Tcharge_CondMax_c) / Hvap);
                }

                //[Consommations en Wh par heure]
                Qcons_PAC = Qcons_1 + Ppro + Qperd_cond;
                // Delivered heat is extracted heat plus consumption: 591.5 + 193.3 + 20 + 3 ≈ 808
                // Wh in the example.
                Qfou_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Math.Max(0, Qprel_cal_c + Qcons_PAC);
            }

            // Set for both branches; Rpuis_dispo = 1 − Tcharge then caps the heating run of the
            // same unit.
            Qcons_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Qcons_PAC;
            Tcharge_PAC_Eau_Eau = Tcharge;
            Rpuis_dispo_PAC_Eau_Eau = 1 - Tcharge;

            // Stored with a minus sign so that adding it to zone 1 cools that zone.
            Qsout_PAC_Eau_Eau = -_Data.Rdim_PAC_Eau_Eau * Qprel_cal_c;

            // Circulator energy scales with the load ratio: Tcharge 0.197 gives 0.197 ×
            // Pcircu_PAC_Eau_Eau.
            Waux_pro_PAC_Eau_Eau = Tcharge * _Data.Pcircu_PAC_Eau_Eau;
        }

        /// <summary>
        /// Hot-water run of the CO2 unit. Its request is condenser heat, compared with Pabs × COP.
        /// Output serves the unserved draw Qreq_inst_PAC_CO2 first, lowering Qw_sto_unit_report,
        /// and the rest recharges the tank.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_CO2_ECS(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {

            TableauGenereValTempAmont = TableauValTempAmont_PAC_CO2;
            TableauGenereValTempAval = TableauValTempAval_PAC_CO2;

            Qreq_act = ipQreq / _Data.Rdim_PAC_CO2; //Qreq_cond_l
            double Qp_cal_c;
            double Qcons_PAC;
            double Tcharge;

            // Ppro uses the CO2 pivot cell [2, 2].
            double Ppro = mTaux_PAC_CO2 * TableauPabs_PAC_CO2[2, 2];

            // With no request only Ppro is consumed, and the direct and tank shares below become
            // zero.
            if (Qreq_act == 0)
            {
                Tcharge = 0;
                Qcons_PAC = Ppro;
                Qp_cal_c = 0;
            }
            else
            {
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_CO2, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_CO2, ipTheta_amont, ipTheta_aval);

                // Example: Pabs 2000 W, COP 3: full load 6000 W, so a 3000 Wh request gives
                // Tcharge 0.5.
                double Qp_pc = Pabs_pc * COP_pc;
                Qp_cal_c = Math.Min(Qreq_act, Qp_pc);
                double s = mLRContmin_PAC_CO2 * Qp_pc;
                Tcharge = Qp_cal_c / Qp_pc;


                double Tcharge_CondMax = Qp_cal_c / s;
                double Pabs_cdm = Pabs_pc - Ppro;
                double Pel_cyc_mod = mLRContmin_PAC_CO2 * Pabs_cdm * mCCP_LRContmin_PAC_CO2 / (mLRContmin_PAC_CO2 * Pabs_pc - mCCP_LRContmin_PAC_CO2 * Ppro);
                double COP_cyc_mod = Qp_pc / Pabs_cdm;
                double COP_cmod = COP_cyc_mod * Pel_cyc_mod;

                double Qcons;
                double Perte_cond;


                // Same choice between continuous modulation and cycling as for the water/water
                // unit.
                if (this._Data.Statut_Fonct_Part_PAC_CO2 == E_Valeur_Declaree_Defaut.Valeur_Saisie_Declarative && this._Data.Fonctionnement_Compresseur_PAC_CO2 == E_Fonctionnement_Compresseur.Variable && Qp_cal_c >= s)
                {
                    double COP_cyc_mod_Qmoy = COP_cyc_mod * (1 + (Pel_cyc_mod - 1) * ((1 - Tcharge) / (1 - mLRContmin_PAC_CO2)));
                    Qcons = Qp_cal_c / COP_cyc_mod_Qmoy;
                    Perte_cond = 0;
                }
                else
                {
                    // Example with LR = CCP = 1 and Ppro 40 W: COP_cyc_mod = 6000 / 1960 ≈ 3.06,
                    // Q1_L = 1960 W, Qcons = 980 Wh, Perte_cond = 1960 × 0.5 × 0.5 × 0.5 / 26 ≈
                    // 9.4 Wh, total ≈ 1029 Wh.
                    double Q1_L = s / COP_cmod;
                    Qcons = Q1_L * (1 - (mLRContmin_PAC_CO2 - Tcharge) / mLRContmin_PAC_CO2);

                    double analaire_PAC = 0.5;
                    double Hvap = 26;
                    Perte_cond = Q1_L * (analaire_PAC * Tcharge_CondMax * (1 - Tcharge_CondMax) / Hvap);
                }

                Qcons_PAC = Qcons + Ppro + Perte_cond;
            }

            Qcons_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qcons_PAC;
            Qfou_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qp_cal_c;
            // Example: 3000 Wh delivered against 1000 Wh of unserved draw sends 1000 Wh directly
            // and 2000 Wh to the tank, and the carried-over demand falls to 0.
            Qfou_inst_PAC_CO2 = Math.Min(Qreq_inst_PAC_CO2, Qfou_PAC_CO2);

            Qfou_ball_PAC_CO2 = Qfou_PAC_CO2 - Qfou_inst_PAC_CO2;
            Qw_sto_unit_report = Math.Max(0, Qw_sto_unit_report - Qfou_inst_PAC_CO2);
            Tcharge_PAC_CO2 = Tcharge;
            Rpuis_dispo_PAC_CO2 = 1 - Tcharge;
        }

        /// <summary>
        /// Heating run of the water/water unit. It runs only with a request, capacity left from the
        /// hot-water run and somewhere to put the heat. Output serves Qrest_ch first and the rest
        /// goes to zone 3; Ppro is not added to this run's consumption.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_Eau_Eau_Ch(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {
            TableauGenereValTempAmont = TableauValTempAmont_PAC_Eau_Eau;
            TableauGenereValTempAval = TableauValTempAval_PAC_Eau_Eau;

            Qreq_act = ipQreq / _Data.Rdim_PAC_Eau_Eau; //Qreq_c


            double Qcond_pc;
            double Qprel;
            double Qcons_PAC;

            double Tcharge;
            double Ppro = mTaux_PAC_Eau_Eau * TableauPabs_PAC_Eau_Eau[4, 1];
            if (Qreq_act != 0 && Rpuis_dispo_PAC_Eau_Eau != 0 && Qfou_ball_max_PAC_Eau_Eau + Qrest_ch != 0)
            {
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);
                // Condenser heat is capped by the zone 3–4 ceiling plus the heating still
                // unserved, per Rdim.
                Qcond_pc = Math.Min(COP_pc * Pabs_pc, (Qfou_ball_max_PAC_Eau_Eau + Qrest_ch) / _Data.Rdim_PAC_Eau_Eau);
                double Pabs_lim = Qcond_pc / COP_pc;
                double Pel_cal_c = Pabs_pc * (COP_pc - 1);
                double Qprel_c = Pabs_lim * (COP_pc - 1);

                Qprel = Math.Min(Qreq_act, Qprel_c);
                // Second cap: only the share of full-load extraction left by the hot-water run.
                // Example: 3000 W with 0.803 left allows 2409 Wh.
                Qprel = Math.Min(Pel_cal_c * Rpuis_dispo_PAC_Eau_Eau, Qprel);

                double Part_charge_min_el = mLRContmin_PAC_Eau_Eau * Pel_cal_c;
                Tcharge = Qprel / Pel_cal_c;

                double Tcharge_CondMax_c = Qprel / Part_charge_min_el;

                double Pabs_cyc_marche = Pabs_pc - Ppro;

                double Pel_cyc_mod = mLRContmin_PAC_Eau_Eau*Pabs_cyc_marche*mCCP_LRContmin_PAC_Eau_Eau / (mLRContmin_PAC_Eau_Eau * Pabs_pc - mCCP_LRContmin_PAC_Eau_Eau * Ppro);
                double COP_cyc_mod = Pel_cal_c / Pabs_cyc_marche;
                double COP_cyc_hmod = COP_cyc_mod * Pel_cyc_mod;

                double Qcons_1;
                double Qperd_cond;

                if (_Data.Statut_Fonct_Part_PAC_Eau_Eau == E_Valeur_Declaree_Defaut.Valeur_Saisie_Declarative && _Data.Fonctionnement_Compresseur_PAC_Eau_Eau == E_Fonctionnement_Compresseur.Variable && Qprel >= Part_charge_min_el)
                {
                    double COP_cyc_mod_elmoy = COP_cyc_mod*(1 + (Pel_cyc_mod - 1) * ((1 - Tcharge) / (1 - mLRContmin_PAC_Eau_Eau)));
                    Qcons_1 = Qprel / COP_cyc_mod_elmoy;
                    Qperd_cond = 0;

                }
                else
                {
                    double Part_charge_min_Pel_L = Part_charge_min_el / COP_cyc_hmod;
                    Qcons_1 = Part_charge_min_Pel_L * (1 - (mLRContmin_PAC_Eau_Eau - Tcharge) / mLRContmin_PAC_Eau_Eau);

                    double analaire_PAC = 0.5;
                    double Hvap = 26; //Chaleur latente d'evaporation de l'eau
                    Qperd_cond = Part_charge_min_Pel_L * (analaire_PAC * Tcharge_CondMax_c * (1 - Tcharge_CondMax_c) / Hvap);
                }

                //[Consommations en Wh par heure]
                Qcons_PAC = Qcons_1 + Qperd_cond;
            }
            else
            {
                Qprel = 0;
                Tcharge = 0;
                Qcons_PAC = 0;
            }

            Qcons_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Qcons_PAC;
            // Example: 1500 Wh delivered with 600 Wh of heating unserved sends 600 Wh directly and
            // 900 Wh to zone 3, and Qrest_ch becomes 0.
            Qfou_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Math.Max(0, Qprel + Qcons_PAC);

            Qfou_inst_PAC_Eau_Eau = Math.Min(Qrest_ch, Qfou_PAC_Eau_Eau);
            Qfou_ball_PAC_Eau_Eau = Qfou_PAC_Eau_Eau - Qfou_inst_PAC_Eau_Eau;
            Qrest_ch = Qrest_ch - Qfou_inst_PAC_Eau_Eau;
            Qsout_PAC_Eau_Eau = -_Data.Rdim_PAC_Eau_Eau * Qprel;
            Tcharge_PAC_Eau_Eau = Tcharge;
            // Circulator energy follows the heating-run load ratio.
            Waux_pro_PAC_Eau_Eau = Tcharge_PAC_Eau_Eau * _Data.Pcircu_PAC_Eau_Eau;



        }


        /// <summary>
        /// Heating run of the CO2 unit, capped by the capacity share left by its hot-water run.
        /// Output serves Qreq_inst_PAC_CO2 (set by Run_Ch to the heating still unserved) first,
        /// lowering Qrest_ch, and the rest is injected at the top; Ppro is not part of this run's
        /// consumption.
        /// </summary>
        private void Calcul_puissance_fournie_PAC_CO2_Ch(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {
            TableauGenereValTempAmont = TableauValTempAmont_PAC_CO2;
            TableauGenereValTempAval = TableauValTempAval_PAC_CO2;
            Qreq_act = ipQreq / _Data.Rdim_PAC_CO2; //Qreq_cond_l
            double Ppro = mTaux_PAC_CO2 * TableauPabs_PAC_CO2[2, 2];

            double Qp_cal_c;
            double Tcharge;
            double Qcons_PAC;
            if (Qreq_act == 0 || Rpuis_dispo_PAC_CO2 == 0)
            {
                Tcharge = 0;
                Qcons_PAC = 0.0;
                Qp_cal_c = 0.0;
            }

            else
            {
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_CO2, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_CO2, ipTheta_amont, ipTheta_aval);

                double Qp_pc = Pabs_pc * COP_pc;
                // Example: full load 6000 W with Rpuis_dispo 0.5 caps output at 3000 Wh; Tcharge
                // is still measured against full load.
                Qp_cal_c = Math.Min(Qreq_act, Qp_pc * Rpuis_dispo_PAC_CO2);
                double s = mLRContmin_PAC_CO2 * Qp_pc;
                Tcharge = Qp_cal_c / Qp_pc;

                //Calcul de la consommation limite à charge minimale
                double Tcharge_CondMax = Qp_cal_c / s;

                double Pabs_cdm = Pabs_pc - Ppro;

                //  Pel_cyc_mod Cycle en modulation relatif à l'appoint élec
                double Pel_cyc_mod = mLRContmin_PAC_CO2 * Pabs_cdm * mCCP_LRContmin_PAC_CO2 / (mLRContmin_PAC_CO2 * Pabs_pc - mCCP_LRContmin_PAC_CO2 * Ppro);

                double COP_cyc_mod = Qp_pc / Pabs_cdm;
                double COP_cmod = COP_cyc_mod * Pel_cyc_mod;

                double Qcons_1;
                double Perte_cond;

                if (_Data.Statut_Fonct_Part_PAC_CO2 == E_Valeur_Declaree_Defaut.Valeur_Saisie_Declarative && _Data.Fonctionnement_Compresseur_PAC_CO2 == E_Fonctionnement_Compresseur.Variable && Qp_cal_c >= s)
                {
                    double COP_cyc_mod_Qmoy = COP_cyc_mod * (1 + (Pel_cyc_mod - 1) * ((1 - Tcharge) / (1 - mLRContmin_PAC_CO2)));
                    Qcons_1 = Qp_cal_c / COP_cyc_mod_Qmoy;
                    Perte_cond = 0;
                }
                else
                {
                    double Q1_L = s / COP_cmod;
                    Qcons_1 = Q1_L * (1 - (mLRContmin_PAC_CO2 - Tcharge) / mLRContmin_PAC_CO2);

                    double analaire_PAC = 0.5;
                    double Hvap = 26;
                    Perte_cond = Q1_L * (analaire_PAC * Tcharge_CondMax * (1 - Tcharge_CondMax) / Hvap);
                }

                Qcons_PAC = Qcons_1 + Perte_cond;
            }

            Qcons_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qcons_PAC;
            Qfou_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qp_cal_c;

            // The direct share cannot exceed what heating still needs; the rest is injected into
            // the tank.
            Qfou_inst_PAC_CO2 = Math.Min(Qreq_inst_PAC_CO2, Qfou_PAC_CO2);

            Qfou_ball_PAC_CO2 = Qfou_PAC_CO2 - Qfou_inst_PAC_CO2;
            Qrest_ch = Qrest_ch - Qfou_inst_PAC_CO2;
            Tcharge_PAC_CO2 = Tcharge;

        }

        #endregion PAC méthodes privées

        #region Matrices PAC CO2

        /// <summary>
        /// Rows are separated by ';' and values by single spaces; the column count comes from the
        /// first row. Example: "1 2 3;4 5 6" gives a 2 × 3 matrix, and a shorter row leaves its
        /// last cells at 0. A null or empty string gives null, which the Verifier methods turn into
        /// a missing-matrix exception.
        /// </summary>
        private T[,] LireMatriceTexte<T>(string ipMatriceTexte)
        {
            T[,] lMatriceHex;

            if (!string.IsNullOrEmpty(ipMatriceTexte))
            {
                string[] lstStrLignes = ipMatriceTexte.Split(';');

                int nbColonnes = lstStrLignes[0].Trim().Split(' ').Length;

                lMatriceHex = new T[lstStrLignes.Length, nbColonnes];

                for (int l = 0; l < lstStrLignes.Length; l++)
                {
                    string[] lstStrColonnes = lstStrLignes[l].Trim().Split(' ');

                    for (int c = 0; c < lstStrColonnes.Length; c++)
                    {
                        lMatriceHex[l, c] = ConvertirChaine<T>(lstStrColonnes[c]);
                    }
                }
            }

            else
            {
                lMatriceHex = null;
            }

            return lMatriceHex;
        }

        /// <summary>
        /// Parses with the current culture, then retries with '.' turned into ',' and with ','
        /// turned into '.', so either decimal mark is accepted. A token that never parses becomes
        /// 0, the value the matrix code treats as an empty cell; types other than double and int
        /// give default(T).
        /// </summary>
        private T ConvertirChaine<T>(string ipChaine)
        {
            T retour;

            if (typeof(T) == typeof(double))
            {
                double lValeur;

                if (!double.TryParse(ipChaine, NumberStyles.Float, CultureInfo.CurrentCulture, out lValeur))
                {
                    if (!double.TryParse(ipChaine.Replace('.', ','), NumberStyles.Float, CultureInfo.CurrentCulture, out lValeur))
                    {
                        if (!double.TryParse(ipChaine.Replace(',', '.'), NumberStyles.Float, CultureInfo.CurrentCulture, out lValeur))
                        {
                            lValeur = 0d;
                        }
                    }
                }

                retour = (T)(object)lValeur;
            }

            else if (typeof(T) == typeof(int))
            {
                int lValeur;

                if (!int.TryParse(ipChaine, out lValeur))
                {
                    lValeur = 0;
                }

                retour = (T)(object)lValeur;
            }

            else
            {
                retour = default(T);
            }

            return retour;
        }

        /// <summary>
        /// Met à zéro toutes les valeurs de la matrice en dehors du pivot.
        /// </summary>
        /// <param name="iopMatrice">Matrice à modifier</param>
        private void MettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
            // Keeps only the cell at Ind_pivot_lign, Ind_pivot_coll, so the calling Initialiser
            // method must have set those fields first.
            for (int l = 0; l < iopMatrice.GetLength(0); l++)
            {
                for (int c = 0; c < iopMatrice.GetLength(1); c++)
                {
                    if (l != Ind_pivot_lign || c != Ind_pivot_coll)
                    {
                        iopMatrice[l, c] = 0d;
                    }
                }
            }
        }

        protected int Ind_pivot_lign;
        protected int Ind_pivot_coll;

        /// <summary>
        /// In declared mode, builds 7 × 6 matrices holding only the pivot: absorbed power from kW
        /// to W, and COP as 80% of the declared value capped at 3.7, or 2.96 when none is declared.
        /// Example: declared COP 5 gives min(4, 3.7) = 3.7. Otherwise each text matrix is read only
        /// while its field is null, so once per instance.
        /// </summary>
        protected void InitialiserMatriceDepuisEntreePacEauEau()
        {
            Ind_pivot_lign = 4;
            Ind_pivot_coll = 1;

            if (_Data.Statut_Donnee_PAC_Eau_Eau == E_Existe_Valeur_Certifiee_Mesuree.Valeur_Declaree_Defaut)
            {
                _TableauPabs_PAC_Eau_Eau = new double[7, 6];

                if (_Data.Val_Pabs_PAC_Eau_Eau <= 0)
                {
                    throw new Exception(
                        string.Format(
                            "La valeur Val_Pabs_PAC_Eau_Eau de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle",
                            _Data.Name));
                }
                else
                {
                    // The pivot power is multiplied by 1000, so 1.2 becomes 1200 W.
                    _TableauPabs_PAC_Eau_Eau[4, 1] = _Data.Val_Pabs_PAC_Eau_Eau * 1000;
                }

                _TableauPerformance_PAC_Eau_Eau = new double[7, 6];

                if (_Data.Statut_Val_Pivot_PAC_Eau_Eau == Extensions.Enums.RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    if (_Data.Val_Cop_PAC_Eau_Eau <= 0)
                    {
                        throw new Exception(
                            string.Format(
                                "La valeur Val_Cop_PAC_Eau_Eau de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle",
                                _Data.Name));
                    }
                    else
                    {
                        _TableauPerformance_PAC_Eau_Eau[4, 1] = Math.Min(_Data.Val_Cop_PAC_Eau_Eau * 0.8, Val_util_max_PAC_Eau_Eau);
                    }
                }
                else
                {
                    _TableauPerformance_PAC_Eau_Eau[4, 1] = Val_util_max_PAC_Eau_Eau * 0.8;
                }

                // The COR matrix stays all zero in declared mode; the check afterwards only needs
                // it to exist.
                _TableauCOR_PAC_Eau_Eau = new double[7, 6];
            }
            else
            {
                //S'il n'y a pas de passage par l'entrée déclarative, on initialise les matrice depuis les chaînes de l'entrée.
                if (_TableauPabs_PAC_Eau_Eau == null)
                {
                    _TableauPabs_PAC_Eau_Eau = LireMatriceTexte<double>(_Data.Pabs_PAC_Eau_Eau);

                    // With neither temperature set declared, only the pivot cell of the text
                    // matrix is kept, whatever else it holds.
                    if (_Data.Theta_Amont_PAC_Eau_Eau == Enum_MelmelorBionic.E_Temperatures_Amont_PAC_Eau_Eau.Aucunes &&
                        _Data.Theta_Aval_PAC_Eau_Eau == Enum_MelmelorBionic.E_Temperatures_Aval_PAC_Eau_Eau.Aucunes)
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs_PAC_Eau_Eau);
                }

                if (_TableauPerformance_PAC_Eau_Eau == null)
                {
                    _TableauPerformance_PAC_Eau_Eau = LireMatriceTexte<double>(_Data.Performance_PAC_Eau_Eau);

                    if (_Data.Theta_Amont_PAC_Eau_Eau == Enum_MelmelorBionic.E_Temperatures_Amont_PAC_Eau_Eau.Aucunes &&
                        _Data.Theta_Aval_PAC_Eau_Eau == Enum_MelmelorBionic.E_Temperatures_Aval_PAC_Eau_Eau.Aucunes)
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance_PAC_Eau_Eau);
                }

                if (_TableauCOR_PAC_Eau_Eau == null)
                {
                    _TableauCOR_PAC_Eau_Eau = LireMatriceTexte<double>(_Data.COR_PAC_Eau_Eau);

                    if (_Data.Theta_Amont_PAC_Eau_Eau == Enum_MelmelorBionic.E_Temperatures_Amont_PAC_Eau_Eau.Aucunes &&
                        _Data.Theta_Aval_PAC_Eau_Eau == Enum_MelmelorBionic.E_Temperatures_Aval_PAC_Eau_Eau.Aucunes)
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR_PAC_Eau_Eau);
                }
            }
        }

        /// <summary>
        /// All three matrices must exist and be 7 × 6, and certified data must declare both
        /// temperature sets; each failure throws with the input's name.
        /// </summary>
        protected void VerifierEntreePacEauEau()
        {
            //si 3 matrices sont présentes, on vérifient les tailles.
            if (_TableauCOR_PAC_Eau_Eau != null && _TableauPerformance_PAC_Eau_Eau != null && _TableauPabs_PAC_Eau_Eau != null)
            {
                if (_TableauPerformance_PAC_Eau_Eau.GetLength(0) != 7)
                    throw new Exception(string.Format("La matrice Performance_PAC_Eau_Eau dans {0} doit comporter 7 lignes.", _Data.Name));
                if (_TableauPerformance_PAC_Eau_Eau.GetLength(1) != 6)
                    throw new Exception(string.Format("La matrice Performance_PAC_Eau_Eau dans {0} doit comporter 6 colonnes.", _Data.Name));

                if (_TableauPabs_PAC_Eau_Eau.GetLength(0) != 7)
                    throw new Exception(string.Format("La matrice Pabs_PAC_Eau_Eau dans {0} doit comporter 7 lignes.", _Data.Name));
                if (_TableauPabs_PAC_Eau_Eau.GetLength(1) != 6)
                    throw new Exception(string.Format("La matrice Pabs_PAC_Eau_Eau dans {0} doit comporter 6 colonnes.", _Data.Name));

                if (_TableauCOR_PAC_Eau_Eau.GetLength(0) != 7)
                    throw new Exception(string.Format("La matrice COR_PAC_Eau_Eau dans {0} doit comporter 7 lignes.", _Data.Name));
                if (_TableauCOR_PAC_Eau_Eau.GetLength(1) != 6)
                    throw new Exception(string.Format("La matrice COR_PAC_Eau_Eau dans {0} doit comporter 6 colonnes.", _Data.Name));

                // Certified data needs both temperature tags, since the build uses them to locate
                // the declared cells.
                if (_Data.Statut_Donnee_PAC_Eau_Eau == E_Existe_Valeur_Certifiee_Mesuree.Valeur_Certifiee && (_Data.Theta_Amont_PAC_Eau_Eau == Enum_MelmelorBionic.E_Temperatures_Amont_PAC_Eau_Eau.Non_Specifiee || _Data.Theta_Aval_PAC_Eau_Eau == Enum_MelmelorBionic.E_Temperatures_Aval_PAC_Eau_Eau.Non_Specifiee))
                {
                    throw new Exception(
                        string.Format(
                            "Une des balises Theta_Amont_PAC_Eau_Eau ou Theta_Aval_PAC_Eau_Eau dans {0} n'est pas spécifiée",
                            _Data.Name));
                }
            }
            else
            {
                throw new Exception(string.Format("Au moins une matrice d'entrée de la PAC Eau/Eau dans {0} n'est pas spécifiée", _Data.Name));
            }
        }

        /// <summary>
        /// Same as the water/water reader, with 6 × 5 matrices, pivot [2, 2] and a COP cap of 2.2,
        /// or 1.76 when none is declared. Example: declared COP 2 gives 1.6.
        /// </summary>
        protected void InitialiserMatriceDepuisEntreePacCO2()
        {
            Ind_pivot_lign = 2;
            Ind_pivot_coll = 2;

            if (_Data.Statut_Donnee_PAC_CO2 == E_Existe_Valeur_Certifiee_Mesuree.Valeur_Declaree_Defaut)
            {
                _TableauPabs_PAC_CO2 = new double[6, 5];

                if (_Data.Val_Pabs_PAC_CO2 <= 0)
                {
                    throw new Exception(
                        string.Format(
                            "La valeur Val_Pabs_PAC_CO2 de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle",
                            _Data.Name));
                }
                else
                {
                    _TableauPabs_PAC_CO2[2, 2] = _Data.Val_Pabs_PAC_CO2 * 1000;
                }

                _TableauPerformance_PAC_CO2 = new double[6, 5];

                if (_Data.Statut_Val_Pivot_PAC_CO2 == Extensions.Enums.RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    if (_Data.Val_Cop_PAC_CO2 <= 0)
                    {
                        throw new Exception(
                            string.Format(
                                "La valeur Val_Cop_PAC_CO2 de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle",
                                _Data.Name));
                    }
                    else
                    {
                        _TableauPerformance_PAC_CO2[2, 2] = Math.Min(_Data.Val_Cop_PAC_CO2 * 0.8, Val_util_max_PAC_CO2);
                    }
                }
                else
                {
                    _TableauPerformance_PAC_CO2[2, 2] = Val_util_max_PAC_CO2 * 0.8;
                }

                _TableauCOR_PAC_CO2 = new double[6, 5];
            }
            else
            {
                //S'il n'y a pas de passage par l'entrée déclarative, on initialise les matrice depuis les chaînes de l'entrée.
                if (_TableauPabs_PAC_CO2 == null)
                {
                    _TableauPabs_PAC_CO2 = LireMatriceTexte<double>(_Data.Pabs_PAC_CO2);

                    if (_Data.Theta_Amont_PAC_CO2 == Enum_MelmelorBionic.E_Temperatures_Amont_PAC_CO2.Aucunes &&
                        _Data.Theta_Aval_PAC_CO2 == Enum_MelmelorBionic.E_Temperatures_Aval_PAC_CO2.Aucunes)
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs_PAC_CO2);
                }

                if (_TableauPerformance_PAC_CO2 == null)
                {
                    _TableauPerformance_PAC_CO2 = LireMatriceTexte<double>(_Data.Performance_PAC_CO2);

                    if (_Data.Theta_Amont_PAC_CO2 == Enum_MelmelorBionic.E_Temperatures_Amont_PAC_CO2.Aucunes &&
                        _Data.Theta_Aval_PAC_CO2 == Enum_MelmelorBionic.E_Temperatures_Aval_PAC_CO2.Aucunes)
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance_PAC_CO2);
                }

                if (_TableauCOR_PAC_CO2 == null)
                {
                    _TableauCOR_PAC_CO2 = LireMatriceTexte<double>(_Data.COR_PAC_CO2);

                    if (_Data.Theta_Amont_PAC_CO2 == Enum_MelmelorBionic.E_Temperatures_Amont_PAC_CO2.Aucunes &&
                        _Data.Theta_Aval_PAC_CO2 == Enum_MelmelorBionic.E_Temperatures_Aval_PAC_CO2.Aucunes)
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR_PAC_CO2);
                }
            }
        }

        /// <summary>
        /// Same checks as VerifierEntreePacEauEau, with 6 × 5 sizes.
        /// </summary>
        protected void VerifierEntreePacCO2()
        {
            //si 3 matrices sont présentes, on vérifient les tailles.
            if (_TableauCOR_PAC_CO2 != null && _TableauPerformance_PAC_CO2 != null && _TableauPabs_PAC_CO2 != null)
            {
                if (_TableauPerformance_PAC_CO2.GetLength(0) != 6)
                    throw new Exception(string.Format("La matrice Performance_PAC_CO2 dans {0} doit comporter 6 lignes.", _Data.Name));
                if (_TableauPerformance_PAC_CO2.GetLength(1) != 5)
                    throw new Exception(string.Format("La matrice Performance_PAC_CO2 dans {0} doit comporter 5 colonnes.", _Data.Name));

                if (_TableauPabs_PAC_CO2.GetLength(0) != 6)
                    throw new Exception(string.Format("La matrice Pabs_PAC_CO2 dans {0} doit comporter 6 lignes.", _Data.Name));
                if (_TableauPabs_PAC_CO2.GetLength(1) != 5)
                    throw new Exception(string.Format("La matrice Pabs_PAC_CO2 dans {0} doit comporter 5 colonnes.", _Data.Name));

                if (_TableauCOR_PAC_CO2.GetLength(0) != 6)
                    throw new Exception(string.Format("La matrice COR_PAC_CO2 dans {0} doit comporter 6 lignes.", _Data.Name));
                if (_TableauCOR_PAC_CO2.GetLength(1) != 5)
                    throw new Exception(string.Format("La matrice COR_PAC_CO2 dans {0} doit comporter 5 colonnes.", _Data.Name));

                if (_Data.Statut_Donnee_PAC_CO2 == E_Existe_Valeur_Certifiee_Mesuree.Valeur_Certifiee && (_Data.Theta_Amont_PAC_CO2 == Enum_MelmelorBionic.E_Temperatures_Amont_PAC_CO2.Non_Specifiee || _Data.Theta_Aval_PAC_CO2 == Enum_MelmelorBionic.E_Temperatures_Aval_PAC_CO2.Non_Specifiee))
                {
                    throw new Exception(
                        string.Format(
                            "Une des balises Theta_Amont_PAC_CO2 ou Theta_Aval_PAC_CO2 dans {0} n'est pas spécifiée",
                            _Data.Name));
                }
            }
            else
            {
                throw new Exception(string.Format("Au moins une matrice d'entrée de la PAC CO2 dans {0} n'est pas spécifiée", _Data.Name));
            }
        }

        /// <summary>
        /// Declared mode multiplies the pivot by a source factor (columns −7, 2, 7, 20, 35 °C: 0.5,
        /// 0.8, 1, 1.25, 1.5) and a sink factor (rows 2, 10, 15, 20, 26, 50 °C: 1.26, 1.1, 1, 0.9,
        /// 0.78, 0.3); absorbed power uses 0.86, 0.95, 1, 1.13, 1.28 and 1.13, 1.05, 1, 0.95, 0.89,
        /// 0.65. Example: pivot COP 1.76 at 2 °C sink, −7 °C source gives ≈ 1.11.
        /// </summary>
        protected void Construire_Matrices_COP_Pabs_PAC_CO2()
        {
            if (_Data.Statut_Donnee_PAC_CO2 == E_Existe_Valeur_Certifiee_Mesuree.Valeur_Declaree_Defaut)
            {
                double Pivot_Nn_COP = _TableauPerformance_PAC_CO2[2, 2];
                TableauPerformance_PAC_CO2 = new double[,]
                {
                    {
                        Pivot_Nn_COP * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_2, Pivot_Nn_COP * 0.8 * Cnn_COP_av_15_2,
                        Pivot_Nn_COP * 1 * Cnn_COP_av_15_2, Pivot_Nn_COP * Cnn_COP_am_7_20 * Cnn_COP_av_15_2,
                        Pivot_Nn_COP * Cnn_COP_am_7_35 * Cnn_COP_av_15_2
                    },
                    {
                        Pivot_Nn_COP * Cnn_COP_am_7_moins7 * 1.1, Pivot_Nn_COP * 0.8 * 1.1, Pivot_Nn_COP * 1 * 1.1,
                        Pivot_Nn_COP * Cnn_COP_am_7_20 * 1.1, Pivot_Nn_COP * Cnn_COP_am_7_35 * 1.1
                    },
                    {
                        Pivot_Nn_COP * Cnn_COP_am_7_moins7, Pivot_Nn_COP * 0.8, Pivot_Nn_COP * 1, Pivot_Nn_COP * Cnn_COP_am_7_20,
                        Pivot_Nn_COP * Cnn_COP_am_7_35
                    },
                    {
                        Pivot_Nn_COP * Cnn_COP_am_7_moins7 * 0.9, Pivot_Nn_COP * 0.8 * 0.9, Pivot_Nn_COP * 1 * 0.9,
                        Pivot_Nn_COP * Cnn_COP_am_7_20 * 0.9, Pivot_Nn_COP * Cnn_COP_am_7_35 * 0.9
                    },
                    {
                        Pivot_Nn_COP * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_26, Pivot_Nn_COP * 0.8 * Cnn_COP_av_15_26,
                        Pivot_Nn_COP * 1 * Cnn_COP_av_15_26, Pivot_Nn_COP * Cnn_COP_am_7_20 * Cnn_COP_av_15_26,
                        Pivot_Nn_COP * Cnn_COP_am_7_35 * Cnn_COP_av_15_26
                    },
                    {
                        Pivot_Nn_COP * Cnn_COP_am_7_moins7 * Cnn_COP_av_15_50, Pivot_Nn_COP * 0.8 * Cnn_COP_av_15_50,
                        Pivot_Nn_COP * 1 * Cnn_COP_av_15_50, Pivot_Nn_COP * Cnn_COP_am_7_20 * Cnn_COP_av_15_50,
                        Pivot_Nn_COP * Cnn_COP_am_7_35 * Cnn_COP_av_15_50
                    },
                };

                //Matrice des puissances consommées
                double Pivot_Nn_Pabs = _TableauPabs_PAC_CO2[2, 2];
                TableauPabs_PAC_CO2 = new double[,]
                {
                    {
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_moins7 * 1.13,
                        Pivot_Nn_Pabs * 0.95 * 1.13,
                        Pivot_Nn_Pabs * 1 * 1.13,
                        Pivot_Nn_Pabs * 1.13 * 1.13,
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_35 * 1.13
                    },
                    {
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_moins7 * 1.05,
                        Pivot_Nn_Pabs * 0.95 * 1.05,
                        Pivot_Nn_Pabs * 1 * 1.05,
                        Pivot_Nn_Pabs * 1.13 * 1.05,
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_35 * 1.05
                    },
                    {
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_moins7,
                        Pivot_Nn_Pabs * 0.95,
                        Pivot_Nn_Pabs * 1,
                        Pivot_Nn_Pabs * 1.13,
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_35
                    },
                    {
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_moins7 * 0.95,
                        Pivot_Nn_Pabs * 0.95 * 0.95,
                        Pivot_Nn_Pabs * 1 * 0.95,
                        Pivot_Nn_Pabs * 1.13 * 0.95,
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_35 * 0.95
                    },
                    {
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_26,
                        Pivot_Nn_Pabs * 0.95 * Cnn_Pabs_av_15_26,
                        Pivot_Nn_Pabs * 1 * Cnn_Pabs_av_15_26,
                        Pivot_Nn_Pabs * 1.13 * Cnn_Pabs_av_15_26,
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_26
                    },
                    {
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_50,
                        Pivot_Nn_Pabs * 0.95 * Cnn_Pabs_av_15_50,
                        Pivot_Nn_Pabs * 1 * Cnn_Pabs_av_15_50,
                        Pivot_Nn_Pabs * 1.13 * Cnn_Pabs_av_15_50,
                        Pivot_Nn_Pabs * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_50
                    },
                };
            }
            else
            {
                //Extensions à partir des valeurs du générateurs.
                double[] tempAmont;
                double[] tempAval;
                tempAmont = ExtraireTemps_Amont_PAC_CO2((int)_Data.Theta_Amont_PAC_CO2);
                tempAval = ExtraireTemps_Aval_PAC_CO2((int)_Data.Theta_Aval_PAC_CO2);
                // When data is not declared, input matrices may be non-zero only at the
                // temperature points listed by Theta_Aval_PAC_CO2 and Theta_Amont_PAC_CO2;
                // anything else throws.
                if (!(VerifierValeursDefautsPacCO2(_TableauPerformance_PAC_CO2, TableauValTempAval_PAC_CO2, TableauValTempAmont_PAC_CO2, tempAval, tempAmont)))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Performance_PAC_CO2 en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                if (!(VerifierValeursDefautsPacCO2(_TableauPabs_PAC_CO2, TableauValTempAval_PAC_CO2, TableauValTempAmont_PAC_CO2, tempAval, tempAmont)))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Pabs_PAC_CO2 en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                if (!(VerifierValeursDefautsPacCO2(_TableauCOR_PAC_CO2, TableauValTempAval_PAC_CO2, TableauValTempAmont_PAC_CO2, tempAval, tempAmont)))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice COR_PAC_CO2 en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                //Résultat de PAC_Moteur_Extensions_Val_Defaut

                //Comme ce sont les matrices locales contenant les valeurs des matrices de la vraie donnée d'entrée qui sont mises à 0 en dehors du pivot, on la copie et on la multiplie à nouveau par 1000
                for (int i = 0; i < TableauPabs_PAC_CO2.GetLength(0); ++i)
                {
                    // The final matrices were allocated 6 × 5 in Initialise_PAC and the input
                    // sizes were checked, so both index ranges agree.
                    for (int j = 0; j < TableauPabs_PAC_CO2.GetLength(1); ++j)
                    {
                        TableauPabs_PAC_CO2[i, j] = _TableauPabs_PAC_CO2[i, j];
                    }
                }

                for (int i = 0; i < _TableauPerformance_PAC_CO2.GetLength(0); ++i)
                {
                    for (int j = 0; j < _TableauPerformance_PAC_CO2.GetLength(1); ++j)
                    {
                        TableauPerformance_PAC_CO2[i, j] = _TableauPerformance_PAC_CO2[i, j];
                    }
                }


                for (int i = 0; i < _TableauCOR_PAC_CO2.GetLength(0); ++i)
                {
                    for (int j = 0; j < _TableauCOR_PAC_CO2.GetLength(1); ++j)
                    {
                        // COR code 2 lowers that COP by 10%, code 1 keeps it, and any other code
                        // is accepted only where the COP cell is zero. Example: 2.0 with code 2
                        // becomes 1.8.
                        if (_TableauCOR_PAC_CO2[i, j] == 2)
                        {
                            TableauPerformance_PAC_CO2[i, j] = TableauPerformance_PAC_CO2[i, j] * 0.9;
                        }

                        else if (_TableauCOR_PAC_CO2[i, j] != 1 && TableauPerformance_PAC_CO2[i, j] != 0)
                        {
                            throw new Exception(string.Format("La valeur de la matrice COR_PAC_CO2 située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, _Data.Name));
                        }
                    }
                }

                // Zero cells are filled in two passes with the declared-mode factors: first the 7
                // °C source column from the 15 °C sink pivot, then each row from its 7 °C cell;
                // non-zero cells are left alone. Example: pivot 2.0 gives 2.52 at 2 °C sink, then
                // 1.26 at −7 °C source on that row.
                if (TableauPerformance_PAC_CO2[0, 2] == 0)
                {
                    TableauPerformance_PAC_CO2[0, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_2;
                }
                if (TableauPerformance_PAC_CO2[1, 2] == 0)
                {
                    TableauPerformance_PAC_CO2[1, 2] = TableauPerformance_PAC_CO2[2, 2] * 1.1;
                }
                if (TableauPerformance_PAC_CO2[3, 2] == 0)
                {
                    TableauPerformance_PAC_CO2[3, 2] = TableauPerformance_PAC_CO2[2, 2] * 0.9;
                }
                if (TableauPerformance_PAC_CO2[4, 2] == 0)
                {
                    TableauPerformance_PAC_CO2[4, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_26;
                }
                if (TableauPerformance_PAC_CO2[5, 2] == 0)
                {
                    TableauPerformance_PAC_CO2[5, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_50;
                }

                for (int i = 0; i < TableauValTempAval_PAC_CO2.Length; i++)
                {
                    if (TableauPerformance_PAC_CO2[i, 0] == 0)
                    {
                        TableauPerformance_PAC_CO2[i, 0] = TableauPerformance_PAC_CO2[i, 2] * 0.5;
                    }
                    if (TableauPerformance_PAC_CO2[i, 1] == 0)
                    {
                        TableauPerformance_PAC_CO2[i, 1] = TableauPerformance_PAC_CO2[i, 2] * 0.8;
                    }
                    if (TableauPerformance_PAC_CO2[i, 3] == 0)
                    {
                        TableauPerformance_PAC_CO2[i, 3] = TableauPerformance_PAC_CO2[i, 2] * Cnn_COP_am_7_20;
                    }
                    if (TableauPerformance_PAC_CO2[i, 4] == 0)
                    {
                        TableauPerformance_PAC_CO2[i, 4] = TableauPerformance_PAC_CO2[i, 2] * Cnn_COP_am_7_35;
                    }
                }

                // Same two passes for absorbed power with its own factors, before the conversion
                // to W.
                if (TableauPabs_PAC_CO2[0, 2] == 0)
                {
                    TableauPabs_PAC_CO2[0, 2] = TableauPabs_PAC_CO2[2, 2] * 1.13;
                }
                if (TableauPabs_PAC_CO2[1, 2] == 0)
                {
                    TableauPabs_PAC_CO2[1, 2] = TableauPabs_PAC_CO2[2, 2] * 1.05;
                }
                if (TableauPabs_PAC_CO2[3, 2] == 0)
                {
                    TableauPabs_PAC_CO2[3, 2] = TableauPabs_PAC_CO2[2, 2] * 0.95;
                }
                if (TableauPabs_PAC_CO2[4, 2] == 0)
                {
                    TableauPabs_PAC_CO2[4, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_26;
                }
                if (TableauPabs_PAC_CO2[5, 2] == 0)
                {
                    TableauPabs_PAC_CO2[5, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_50;
                }

                for (int i = 0; i < TableauValTempAval_PAC_CO2.Length; i++)
                {
                    if (TableauPabs_PAC_CO2[i, 0] == 0)
                    {
                        TableauPabs_PAC_CO2[i, 0] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_moins7;
                    }
                    if (TableauPabs_PAC_CO2[i, 1] == 0)
                    {
                        TableauPabs_PAC_CO2[i, 1] = TableauPabs_PAC_CO2[i, 2] * 0.95;
                    }
                    if (TableauPabs_PAC_CO2[i, 3] == 0)
                    {
                        TableauPabs_PAC_CO2[i, 3] = TableauPabs_PAC_CO2[i, 2] * 1.13;
                    }
                    if (TableauPabs_PAC_CO2[i, 4] == 0)
                    {
                        TableauPabs_PAC_CO2[i, 4] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_35;
                    }
                }

                //On met la puissance absorbée en Watt
                for (int i = 0; i < TableauValTempAval_PAC_CO2.Length; i++)
                {
                    for (int j = 0; j < TableauValTempAmont_PAC_CO2.Length; j++)
                    {
                        TableauPabs_PAC_CO2[i, j] = TableauPabs_PAC_CO2[i, j] * 1e3;
                    }
                }
            }
        }

        #endregion Matrices PAC CO2

        #region Matrices PAC Eau Eau

        /// <summary>
        /// Caps on the pivot COP after the 0.8 factor; without a declared value the pivot is the
        /// cap times 0.8.
        /// </summary>
        protected const double Val_util_max_PAC_Eau_Eau = 3.7;
        protected const double Val_util_max_PAC_CO2 = 2.2;
        /// <summary>
        /// Factors applied to the CO2 pivot cell when its matrices are built.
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
        /// Factors applied to the water/water pivot cell when its matrices are built.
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

        /// <summary>
        /// Declared mode multiplies the pivot by a source factor (columns 3.5 to 48.5 °C: 0.9, 1,
        /// 1.1, 1.2, 1.4, 1.8) and a sink factor (rows 5 to 65 °C: 1.8, 1.6, 1.4, 1.2, 1, 0.8,
        /// 0.6); absorbed power uses 0.95, 1, 1.05, 1.1, 1.2, 1.4 and 1.4, 1.3, 1.2, 1.1, 1, 0.9,
        /// 0.8. Example: pivot COP 2.96 at 65 °C sink, 48.5 °C source gives ≈ 3.20.
        /// </summary>
        protected void Construire_Matrices_COP_Pabs_PAC_Eau_Eau()
        {
            if (_Data.Statut_Donnee_PAC_Eau_Eau == E_Existe_Valeur_Certifiee_Mesuree.Valeur_Declaree_Defaut)
            {
                //Calcul des matrices 6x7 complètes à partir du Pivot (on met uniquement celle qui sont nécessaire dans le moteur)
                double Pivot_Nn_COP = _TableauPerformance_PAC_Eau_Eau[4, 1];

                TableauPerformance_PAC_Eau_Eau = new double[,]
                {
                    {
                        Pivot_Nn_COP*Cnn_COP_am_10_5*Cnn_COP_av_45_5,   Pivot_Nn_COP*Cnn_COP_av_45_5,   Pivot_Nn_COP*Cnn_COP_am_10_15*Cnn_COP_av_45_5,   Pivot_Nn_COP*Cnn_COP_am_10_20*Cnn_COP_av_45_5, Pivot_Nn_COP*Cnn_COP_am_10_30*Cnn_COP_av_45_5, Pivot_Nn_COP*Cnn_COP_am_10_50*Cnn_COP_av_45_5
                    },
                    {
                        Pivot_Nn_COP*Cnn_COP_am_10_5*Cnn_COP_av_45_15, Pivot_Nn_COP*Cnn_COP_av_45_15, Pivot_Nn_COP*Cnn_COP_am_10_15*Cnn_COP_av_45_15, Pivot_Nn_COP*Cnn_COP_am_10_20*Cnn_COP_av_45_15, Pivot_Nn_COP*Cnn_COP_am_10_30*Cnn_COP_av_45_15, Pivot_Nn_COP*Cnn_COP_am_10_50*Cnn_COP_av_45_15
                    },
                    {
                        Pivot_Nn_COP*Cnn_COP_am_10_5*Cnn_COP_av_45_25, Pivot_Nn_COP*Cnn_COP_av_45_25, Pivot_Nn_COP*Cnn_COP_am_10_15*Cnn_COP_av_45_25, Pivot_Nn_COP*Cnn_COP_am_10_20*Cnn_COP_av_45_25, Pivot_Nn_COP*Cnn_COP_am_10_30*Cnn_COP_av_45_25, Pivot_Nn_COP*Cnn_COP_am_10_50*Cnn_COP_av_45_25
                    },
                    {
                        Pivot_Nn_COP*Cnn_COP_am_10_5*Cnn_COP_av_45_35, Pivot_Nn_COP*Cnn_COP_av_45_35, Pivot_Nn_COP*Cnn_COP_am_10_15*Cnn_COP_av_45_35, Pivot_Nn_COP*Cnn_COP_am_10_20*Cnn_COP_av_45_35, Pivot_Nn_COP*Cnn_COP_am_10_30*Cnn_COP_av_45_35, Pivot_Nn_COP*Cnn_COP_am_10_50*Cnn_COP_av_45_35
                    },
                    {
                        Pivot_Nn_COP*Cnn_COP_am_10_5,                  Pivot_Nn_COP, Pivot_Nn_COP*Cnn_COP_am_10_15,                     Pivot_Nn_COP*Cnn_COP_am_10_20,                   Pivot_Nn_COP*Cnn_COP_am_10_30,                    Pivot_Nn_COP*Cnn_COP_am_10_50
                    },
                    {
                        Pivot_Nn_COP*Cnn_COP_am_10_5*Cnn_COP_av_45_55, Pivot_Nn_COP*Cnn_COP_av_45_55, Pivot_Nn_COP*Cnn_COP_am_10_15*Cnn_COP_av_45_55, Pivot_Nn_COP*Cnn_COP_am_10_20*Cnn_COP_av_45_55, Pivot_Nn_COP*Cnn_COP_am_10_30*Cnn_COP_av_45_55, Pivot_Nn_COP*Cnn_COP_am_10_50*Cnn_COP_av_45_55
                    },
                    {
                        Pivot_Nn_COP*Cnn_COP_am_10_5*Cnn_COP_av_45_65, Pivot_Nn_COP*Cnn_COP_av_45_65, Pivot_Nn_COP*Cnn_COP_am_10_15*Cnn_COP_av_45_65, Pivot_Nn_COP*Cnn_COP_am_10_20*Cnn_COP_av_45_65, Pivot_Nn_COP*Cnn_COP_am_10_30*Cnn_COP_av_45_65, Pivot_Nn_COP*Cnn_COP_am_10_50*Cnn_COP_av_45_65
                    }
                };

                //Matrice des puissances consommées
                double Pivot_Nn_Pabs = _TableauPabs_PAC_Eau_Eau[4, 1];
                TableauPabs_PAC_Eau_Eau = new double[,]
                {
                    {
                        Pivot_Nn_Pabs*Cnn_Pabs_am_10_5*Cnn_Pabs_av_45_5,   Pivot_Nn_Pabs*Cnn_Pabs_av_45_5,   Pivot_Nn_Pabs*Cnn_Pabs_am_10_15*Cnn_Pabs_av_45_5,   Pivot_Nn_Pabs*Cnn_Pabs_am_10_20*Cnn_Pabs_av_45_5, Pivot_Nn_Pabs*Cnn_Pabs_am_10_30*Cnn_Pabs_av_45_5, Pivot_Nn_Pabs*Cnn_Pabs_am_10_50*Cnn_Pabs_av_45_5
                    },
                    {
                        Pivot_Nn_Pabs*Cnn_Pabs_am_10_5*Cnn_Pabs_av_45_15, Pivot_Nn_Pabs*Cnn_Pabs_av_45_15, Pivot_Nn_Pabs*Cnn_Pabs_am_10_15*Cnn_Pabs_av_45_15, Pivot_Nn_Pabs*Cnn_Pabs_am_10_20*Cnn_Pabs_av_45_15, Pivot_Nn_Pabs*Cnn_Pabs_am_10_30*Cnn_Pabs_av_45_15, Pivot_Nn_Pabs*Cnn_Pabs_am_10_50*Cnn_Pabs_av_45_15
                    },
                    {
                        Pivot_Nn_Pabs*Cnn_Pabs_am_10_5*Cnn_Pabs_av_45_25, Pivot_Nn_Pabs*Cnn_Pabs_av_45_25, Pivot_Nn_Pabs*Cnn_Pabs_am_10_15*Cnn_Pabs_av_45_25, Pivot_Nn_Pabs*Cnn_Pabs_am_10_20*Cnn_Pabs_av_45_25, Pivot_Nn_Pabs*Cnn_Pabs_am_10_30*Cnn_Pabs_av_45_25, Pivot_Nn_Pabs*Cnn_Pabs_am_10_50*Cnn_Pabs_av_45_25
                    },
                    {
                        Pivot_Nn_Pabs*Cnn_Pabs_am_10_5*Cnn_Pabs_av_45_35, Pivot_Nn_Pabs*Cnn_Pabs_av_45_35, Pivot_Nn_Pabs*Cnn_Pabs_am_10_15*Cnn_Pabs_av_45_35, Pivot_Nn_Pabs*Cnn_Pabs_am_10_20*Cnn_Pabs_av_45_35, Pivot_Nn_Pabs*Cnn_Pabs_am_10_30*Cnn_Pabs_av_45_35, Pivot_Nn_Pabs*Cnn_Pabs_am_10_50*Cnn_Pabs_av_45_35
                    },
                    {
                        Pivot_Nn_Pabs*Cnn_Pabs_am_10_5,                  Pivot_Nn_Pabs, Pivot_Nn_Pabs*Cnn_Pabs_am_10_15,                     Pivot_Nn_Pabs*Cnn_Pabs_am_10_20,                   Pivot_Nn_Pabs*Cnn_Pabs_am_10_30,                    Pivot_Nn_Pabs*Cnn_Pabs_am_10_50
                    },
                    {
                        Pivot_Nn_Pabs*Cnn_Pabs_am_10_5*Cnn_Pabs_av_45_55, Pivot_Nn_Pabs*Cnn_Pabs_av_45_55, Pivot_Nn_Pabs*Cnn_Pabs_am_10_15*Cnn_Pabs_av_45_55, Pivot_Nn_Pabs*Cnn_Pabs_am_10_20*Cnn_Pabs_av_45_55, Pivot_Nn_Pabs*Cnn_Pabs_am_10_30*Cnn_Pabs_av_45_55, Pivot_Nn_Pabs*Cnn_Pabs_am_10_50*Cnn_Pabs_av_45_55
                    },
                    {
                        Pivot_Nn_Pabs*Cnn_Pabs_am_10_5*Cnn_Pabs_av_45_65, Pivot_Nn_Pabs*Cnn_Pabs_av_45_65, Pivot_Nn_Pabs*Cnn_Pabs_am_10_15*Cnn_Pabs_av_45_65, Pivot_Nn_Pabs*Cnn_Pabs_am_10_20*Cnn_Pabs_av_45_65, Pivot_Nn_Pabs*Cnn_Pabs_am_10_30*Cnn_Pabs_av_45_65, Pivot_Nn_Pabs*Cnn_Pabs_am_10_50*Cnn_Pabs_av_45_65
                    }
                };
            }
            else
            {
                //Extensions à partir des valeurs du générateurs.
                double[] tempAmont;
                double[] tempAval;
                tempAmont = ExtraireTemps_Amont((int)_Data.Theta_Amont_PAC_Eau_Eau);
                tempAval = ExtraireTemps_Aval((int)_Data.Theta_Aval_PAC_Eau_Eau);
                // Same rule as for the CO2 unit: only the declared temperature points may be
                // non-zero.
                if (!(VerifierValeursDefauts(_TableauPerformance_PAC_Eau_Eau, TableauValTempAval_PAC_Eau_Eau, TableauValTempAmont_PAC_Eau_Eau, tempAval, tempAmont)))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Performance_PAC_Eau_Eau en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                if (!(VerifierValeursDefauts(_TableauPabs_PAC_Eau_Eau, TableauValTempAval_PAC_Eau_Eau, TableauValTempAmont_PAC_Eau_Eau, tempAval, tempAmont)))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Pabs_PAC_Eau_Eau en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                if (!(VerifierValeursDefauts(_TableauCOR_PAC_Eau_Eau, TableauValTempAval_PAC_Eau_Eau, TableauValTempAmont_PAC_Eau_Eau, tempAval, tempAmont)))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice COR_PAC_Eau_Eau en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                //Comme ce sont les matrices locales contenant les valeurs des matrices de la vraie donnée d'entrée qui sont mises à 0 en dehors du pivot, on la copie et on la multiplie à nouveau par 1000
                for (int i = 0; i < TableauPabs_PAC_Eau_Eau.GetLength(0); ++i)
                {
                    for (int j = 0; j < TableauPabs_PAC_Eau_Eau.GetLength(1); ++j)
                    {
                        TableauPabs_PAC_Eau_Eau[i, j] = _TableauPabs_PAC_Eau_Eau[i, j];
                    }
                }

                for (int i = 0; i < _TableauPerformance_PAC_Eau_Eau.GetLength(0); ++i)
                {
                    for (int j = 0; j < _TableauPerformance_PAC_Eau_Eau.GetLength(1); ++j)
                    {
                        TableauPerformance_PAC_Eau_Eau[i, j] = _TableauPerformance_PAC_Eau_Eau[i, j];
                    }
                }


                for (int i = 0; i < _TableauCOR_PAC_Eau_Eau.GetLength(0); ++i)
                {
                    for (int j = 0; j < _TableauCOR_PAC_Eau_Eau.GetLength(1); ++j)
                    {
                        // Same COR rule as for the CO2 unit: code 2 takes 10% off the COP.
                        if (_TableauCOR_PAC_Eau_Eau[i, j] == 2)
                        {
                            TableauPerformance_PAC_Eau_Eau[i, j] = TableauPerformance_PAC_Eau_Eau[i, j] * 0.9;
                        }

                        else if (_TableauCOR_PAC_Eau_Eau[i, j] != 1 && TableauPerformance_PAC_Eau_Eau[i, j] != 0)
                        {
                            throw new Exception(string.Format("La valeur de la matrice COR_PAC_Eau_Eau située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, _Data.Name));
                        }
                    }
                }

                // Zero cells are filled in two passes: first the 8.5 °C source column from the 45
                // °C sink pivot (1.8, 1.6, 1.4, 1.2, 0.8, 0.6 for sinks 5 to 65 °C), then each row
                // from its 8.5 °C cell. Example: pivot 3.0 gives 3.6 at 35 °C sink, then 3.24 at
                // 3.5 °C source.
                if (TableauPerformance_PAC_Eau_Eau[0, 1] == 0)
                {
                    TableauPerformance_PAC_Eau_Eau[0, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * 1.8;
                }
                if (TableauPerformance_PAC_Eau_Eau[1, 1] == 0)
                {
                    TableauPerformance_PAC_Eau_Eau[1, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_15;
                }
                if (TableauPerformance_PAC_Eau_Eau[2, 1] == 0)
                {
                    TableauPerformance_PAC_Eau_Eau[2, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * 1.4;
                }
                if (TableauPerformance_PAC_Eau_Eau[3, 1] == 0)
                {
                    TableauPerformance_PAC_Eau_Eau[3, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * 1.2;
                }
                if (TableauPerformance_PAC_Eau_Eau[5, 1] == 0)
                {
                    TableauPerformance_PAC_Eau_Eau[5, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * 0.8;
                }
                if (TableauPerformance_PAC_Eau_Eau[6, 1] == 0)
                {
                    TableauPerformance_PAC_Eau_Eau[6, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_65;
                }

                for (int i = 0; i < TableauValTempAval_PAC_Eau_Eau.Length; i++)
                {
                    if (TableauPerformance_PAC_Eau_Eau[i, 0] == 0)
                    {
                        TableauPerformance_PAC_Eau_Eau[i, 0] = TableauPerformance_PAC_Eau_Eau[i, 1] * 0.9;
                    }
                    if (TableauPerformance_PAC_Eau_Eau[i, 2] == 0)
                    {
                        TableauPerformance_PAC_Eau_Eau[i, 2] = TableauPerformance_PAC_Eau_Eau[i, 1] * 1.1;
                    }
                    if (TableauPerformance_PAC_Eau_Eau[i, 3] == 0)
                    {
                        TableauPerformance_PAC_Eau_Eau[i, 3] = TableauPerformance_PAC_Eau_Eau[i, 1] * 1.2;
                    }
                    if (TableauPerformance_PAC_Eau_Eau[i, 4] == 0)
                    {
                        TableauPerformance_PAC_Eau_Eau[i, 4] = TableauPerformance_PAC_Eau_Eau[i, 1] * 1.4;
                    }
                    if (TableauPerformance_PAC_Eau_Eau[i, 5] == 0)
                    {
                        TableauPerformance_PAC_Eau_Eau[i, 5] = TableauPerformance_PAC_Eau_Eau[i, 1] * 1.8;
                    }
                }

                // Same two passes for absorbed power, using the declared-mode absorbed-power
                // factors.
                if (TableauPabs_PAC_Eau_Eau[0, 1] == 0)
                {
                    TableauPabs_PAC_Eau_Eau[0, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 1.4;
                }
                if (TableauPabs_PAC_Eau_Eau[1, 1] == 0)
                {
                    TableauPabs_PAC_Eau_Eau[1, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * Cnn_Pabs_av_45_15;
                }
                if (TableauPabs_PAC_Eau_Eau[2, 1] == 0)
                {
                    TableauPabs_PAC_Eau_Eau[2, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 1.2;
                }
                if (TableauPabs_PAC_Eau_Eau[3, 1] == 0)
                {
                    TableauPabs_PAC_Eau_Eau[3, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 1.1;
                }
                if (TableauPabs_PAC_Eau_Eau[5, 1] == 0)
                {
                    TableauPabs_PAC_Eau_Eau[5, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 0.9;
                }
                if (TableauPabs_PAC_Eau_Eau[6, 1] == 0)
                {
                    TableauPabs_PAC_Eau_Eau[6, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 0.8;
                }

                for (int i = 0; i < TableauValTempAval_PAC_Eau_Eau.Length; i++)
                {
                    if (TableauPabs_PAC_Eau_Eau[i, 0] == 0)
                    {
                        TableauPabs_PAC_Eau_Eau[i, 0] = TableauPabs_PAC_Eau_Eau[i, 1] * 0.95;
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 2] == 0)
                    {
                        TableauPabs_PAC_Eau_Eau[i, 2] = TableauPabs_PAC_Eau_Eau[i, 1] * 1.05;
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 3] == 0)
                    {
                        TableauPabs_PAC_Eau_Eau[i, 3] = TableauPabs_PAC_Eau_Eau[i, 1] * 1.1;
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 4] == 0)
                    {
                        TableauPabs_PAC_Eau_Eau[i, 4] = TableauPabs_PAC_Eau_Eau[i, 1] * 1.2;
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 5] == 0)
                    {
                        TableauPabs_PAC_Eau_Eau[i, 5] = TableauPabs_PAC_Eau_Eau[i, 1] * 1.4;
                    }
                }

                //On met la puissance absorbée en Watt
                for (int i = 0; i < TableauValTempAval_PAC_Eau_Eau.Length; i++)
                {
                    for (int j = 0; j < TableauValTempAmont_PAC_Eau_Eau.Length; j++)
                    {
                        TableauPabs_PAC_Eau_Eau[i, j] = TableauPabs_PAC_Eau_Eau[i, j] * 1e3;
                    }
                }
            }
        }

        #endregion Matrices PAC Eau Eau

        #region Méthodes pour les extensions

        //Lecture des températures importantes pour la matrice d'entrée de la PAC CO2 aval
        public double[] ExtraireTemps_Aval_PAC_CO2(int etempAval)
        {
            // Code n returns the first n sink temperatures in this order, 15 °C first; any other
            // code returns null. Each value is a point of the CO2 sink grid, so Array.IndexOf
            // finds it.
            if (etempAval == 1)
                return new double[] { 15 };
            if (etempAval == 2)
                return new double[] { 15, 10 };
            if (etempAval == 3)
                return new double[] { 15, 10, 20 };
            if (etempAval == 4)
                return new double[] { 15, 10, 20, 2 };
            if (etempAval == 5)
                return new double[] { 15, 10, 20, 2, 26 };
            if (etempAval == 6)
                return new double[] { 15, 10, 20, 2, 26, 50 };

            return null;
        }

        //Lecture des températures importantes pour la matrice d'entrée de la PAC CO2 amont
        public double[] ExtraireTemps_Amont_PAC_CO2(int etempAmont)
        {
            // Code n returns the first n source temperatures, 7 °C first; other codes return null.
            // Each value is a point of the CO2 source grid.
            if (etempAmont == 1)
                return new double[] { 7 };
            if (etempAmont == 2)
                return new double[] { 7, 20 };
            if (etempAmont == 3)
                return new double[] { 7, 20, -7 };
            if (etempAmont == 4)
                return new double[] { 7, 20, -7, 2 };
            if (etempAmont == 5)
                return new double[] { 7, 20, -7, 2, 35 };

            return null;
        }

        //Lecture des températures importantes pour la matrice d'entrée de la PAC Eau/Eau aval
        public double[] ExtraireTemps_Aval(int etempAval)
        {
            // Code n returns the first n sink temperatures, 45 °C first; other codes return null.
            // Each value is a point of the water/water sink grid.
            if (etempAval == 1)
                return new double[] { 45 };
            if (etempAval == 2)
                return new double[] { 45, 35 };
            if (etempAval == 3)
                return new double[] { 45, 35, 25 };
            if (etempAval == 4)
                return new double[] { 45, 35, 25, 55 };
            if (etempAval == 5)
                return new double[] { 45, 35, 25, 55, 15 };
            if (etempAval == 6)
                return new double[] { 45, 35, 25, 55, 15, 65 };
            if (etempAval == 7)
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };

            return null;
        }

        //Lecture des températures importantes pour la matrice d'entrée de la PAC Eau/Eau amont
        public double[] ExtraireTemps_Amont(int etempAmont)
        {
            // Code n returns the first n source temperatures, 8.5 °C first; other codes return
            // null. Each value is a point of the water/water source grid.
            if (etempAmont == 1)
                return new double[] { 8.5 };
            if (etempAmont == 2)
                return new double[] { 8.5, 13.5 };
            if (etempAmont == 3)
                return new double[] { 8.5, 13.5, 18.5 };
            if (etempAmont == 4)
                return new double[] { 8.5, 13.5, 18.5, 28.5 };
            if (etempAmont == 5)
                return new double[] { 8.5, 13.5, 18.5, 28.5, 48.5 };
            if (etempAmont == 6)
                return new double[] { 8.5, 13.5, 18.5, 28.5, 48.5, 3.5 };

            return null;
        }


        #region PAC Méthodes d'interface

        /// <summary>
        /// Returns true when Matrice_Comp is zero everywhere except at the declared temperature
        /// pairs: the declared cells are copied into an all-zero grid-size matrix, which is then
        /// compared with the input. Example: sinks {15} and sources {7} allow only cell [2, 2].
        /// </summary>
        public bool VerifierValeursDefautsPacCO2(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {

            // The grids are already ascending, so sorting them in place keeps row and column
            // positions; sorting the declared lists only changes loop order. A null list from an
            // unknown code makes Array.Sort throw.
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);

            double[,] Matrice_Test_complete = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];
            for (int l = 0; l < ipTemps_Aval.Length; l++)
            {
                int Indice_l = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[l]);

                for (int c = 0; c < ipTemps_Amont.Length; c++)
                {
                    int Indice_c = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[c]);
                    Matrice_Test_complete[Indice_l, Indice_c] = Matrice_Comp[Indice_l, Indice_c];
                }
            }

            return Comparer_Matrices_PAC_CO2(Matrice_Test_complete, Matrice_Comp);
        }

        /// <summary>
        /// False on any size difference or unequal cell; exact equality fits because the compared
        /// cells were copied, not computed.
        /// </summary>
        bool Comparer_Matrices_PAC_CO2(double[,] Matrice_1, double[,] Matrice_2)
        {
            bool retour = true;

            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
                retour = false;

            else
            {
                for (int i = 0; i < Matrice_1.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_1.GetLength(1); j++)
                    {
                        if (Matrice_1[i, j] != Matrice_2[i, j])
                        {
                            retour = false;
                            break;
                        }
                    }

                    if (retour == false)
                        break;
                }
            }

            return retour;
        }

        #endregion

        #endregion Méthodes pour les extensions

        #region PAC, Méthodes privées, paramètres généraux

        /// <summary>
        /// Same test for the water/water matrices. Example: sinks {45} and sources {8.5} allow only
        /// cell [4, 1].
        /// </summary>
        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {

            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);

            double[,] Matrice_Test_complete = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];
            for (int l = 0; l < ipTemps_Aval.Length; l++)
            {
                int Indice_l = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[l]);

                for (int c = 0; c < ipTemps_Amont.Length; c++)
                {
                    int Indice_c = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[c]);
                    Matrice_Test_complete[Indice_l, Indice_c] = Matrice_Comp[Indice_l, Indice_c];
                }
            }


            return Comparer_Matrices(Matrice_Test_complete, Matrice_Comp);
        }


        /// <summary>
        /// Same comparison as Comparer_Matrices_PAC_CO2.
        /// </summary>
        bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
        {
            bool retour = true;

            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
                retour = false;

            else
            {
                for (int i = 0; i < Matrice_1.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_1.GetLength(1); j++)
                    {
                        if (Matrice_1[i, j] != Matrice_2[i, j])
                        {
                            retour = false;
                            break;
                        }
                    }

                    if (retour == false)
                        break;
                }
            }

            return retour;
        }

        #endregion PAC méthodes privées

        #region Interpolation matrice avec température amont / aval

        /// <summary>
        /// Bilinear interpolation, with rows on TableauGenereValTempAval and columns on
        /// TableauGenereValTempAmont, both set by the calling unit method. Example on the CO2
        /// grids: sink 15 °C falls exactly on row 2, and source 10 °C lies 3/13 of the way from 7
        /// to 20 °C, so the result blends row 2, columns 2 and 3, about 77% and 23%.
        /// </summary>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            double result = 0;

            PointInterpolationTheta lCoefAmont = new PointInterpolationTheta(TableauGenereValTempAmont, ipTheta_Amont);
            PointInterpolationTheta lCoefAval = new PointInterpolationTheta(TableauGenereValTempAval, ipTheta_Aval);

            result =
                (1 - lCoefAmont.C) * (1 - lCoefAval.C) * ipMatriceAvalAmont[lCoefAval.I1, lCoefAmont.I1] +
                lCoefAmont.C * (1 - lCoefAval.C) * ipMatriceAvalAmont[lCoefAval.I1, lCoefAmont.I2] +
                lCoefAval.C * (1 - lCoefAmont.C) * ipMatriceAvalAmont[lCoefAval.I2, lCoefAmont.I1] +
                lCoefAmont.C * lCoefAval.C * ipMatriceAvalAmont[lCoefAval.I2, lCoefAmont.I2];

            return result;
        }

        internal class PointInterpolationTheta
        {
            /// <summary>
            /// Locates ThetaH in an ascending grid. Below the first point both indices are 0 and C
            /// is 0; above the last both are the last index and C is 1; so values outside the grid
            /// take the edge value. Inside, I2 is the first point with ThetaH ≤ grid[i] and I1 the
            /// one before.
            /// </summary>
            public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
            {
                ThetaH = ipThetaH;

                if (ipThetaH < ipTableauValTheta[0])
                {
                    I1 = 0;
                    I2 = 0;
                    Theta1 = ThetaH;
                    Theta2 = ipTableauValTheta[0];
                }

                else if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
                {
                    I1 = ipTableauValTheta.Length - 1;
                    I2 = ipTableauValTheta.Length - 1;
                    Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                    Theta2 = ThetaH;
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

            public double ThetaH { get; private set; }

            public int I1 { get; private set; }
            public double Theta1 { get; private set; }

            public int I2 { get; private set; }
            public double Theta2 { get; private set; }

            /// <summary>
            /// Weight of I2: 0 at Theta1 and 1 at Theta2. Example: 10 between 7 and 20 gives 3 / 13
            /// ≈ 0.23.
            /// </summary>
            public double C
            {
                get
                {
                    return (ThetaH - Theta1) / (Theta2 - Theta1);
                }
            }
        }
        #endregion //Interpolation matrice avec température amont / aval

    } //Fin MelmelorBionic_Moteur

    #endregion class MelmelorBionic_Moteur
}
