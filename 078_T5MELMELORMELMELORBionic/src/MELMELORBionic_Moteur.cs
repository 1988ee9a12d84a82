using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;

namespace T5_MELMELOR_MELMELORBionic
{
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_MELMELOR_MELMELORBionic.MELMELORBionic_Data")]
    public class MELMELORBionic_Moteur : IMoteur_Generateur_Extension, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {

        public MELMELORBionic_Moteur()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
        }
        ~MELMELORBionic_Moteur()
        {
            // The destructor only drops the references to the two consumption objects.
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }

        #region IMoteur_Extension Membres

        /// <summary>
        /// Méthode Initialise
        /// </summary>
        public void Initialise()
        {
            // The two tank and pump steps read _Data, so Data must be set before Initialise.
            Id_En_Gen = RT_Types_Energies.Electricite;
            Initialise_Ballon_Stockage();
            Initialise_PAC();
            // The generation shares its requests by nominal power (W): both pumps at their pivot.
            Pn_Gen_Ch = _Data.Rdim_PAC_Eau_Eau * TableauPerformance_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll] * TableauPabs_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll]
                + _Data.Rdim_PAC_CO2 * TableauPerformance_PAC_CO2[2, 2] * TableauPabs_PAC_CO2[2, 2];
            Pn_Gen_Ecs = Pn_Gen_Ch;
        }



        #endregion

        #region IMoteur_Service_Chauffage Membres

        public NORBEMEX_Data_Generateur Data
        {
          get => _Data;
          // This cast fails for any data object other than MELMELORBionic_Data.
          set => _Data = (MELMELORBionic_Data) value;
        }

        public MELMELORBionic_Data _Data;

        public int IdEcs_Seul { get; set; }
        public RT_Types_Energies Id_En_Gen { get; internal set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return _Data.Id_Fou_Gen; }
        }

        public double Phi_vc { get; internal set; }

        public double Pmax { get; internal set; }

        public double Pn_Gen_Ch { get; set; }

        public double Pn_Gen_Ecs { get; set; }

        /// <returns>Quantité d'énergie fournie.</returns>
        public double Qprelec { get; internal set; }

        /// <returns>Besoin non assuré.</returns>
        public double Qrest { get; internal set; }

        public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }

        public double Q_cons { get; internal set; }

        public double Q_fou { get; internal set; }

        public double R_fonctecs { get; internal set; }

        public double Taux_Charge { get; internal set; }

        public double Theta_amb { get; set; }

        public double Waux_Pro { get; internal set; }

        /// <summary>
        /// Sortie Type de calendrier : Heure_Legal
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_Legal { get; set; }

        /// <summary>
        /// Sortie Type de calendrier : IMOIS
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> IMOIS { get; set; }

        /// <summary>
        /// Sortie Type de calendrier : Jsem
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> Jsem { get; set; }

        /// <summary>
        /// Sortie Type de calendrier : Jmois
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> Jmois { get; set; }

        /// <summary>
        /// Sortie Type de calendrier : T_Simul
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_Simul { get; set; }

        /// <summary>
        /// Sortie Type de climat : Theta_ext
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        /// <summary>
        /// Sortie Type de climat : Teau
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Teau { get; set; }

        /// <summary>
        /// Méthode d'initialisation du calcul en début d'heure (appelée par événement "NewHourEvent"). Les valeurs d'entrées contiennent les valeurs au début de l'heure mais les valeurs de sorties sont initialisées à 0.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Init_OnNewHour_Ballon_Stockage();
            Init_OnNewHour_PAC();
        }
        /// <summary>
        /// Méthode Run pour ECS (appelée par événement "CalcECS").
        /// </summary>
        /// <param name="Qreq">Energie requise en kWh</param>
        /// <param name="Theta_aval">Température de consigne en °C</param>.
        /// <param name="Rat_puiDispo">rat_puiDispo.</param>
        /// <returns>Quantité d'énergie fournie.</returns>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_fourniture_ECS(aQreq, aTheta_aval);
            // The energy still owed after the tank draw becomes the direct (instantaneous) request
            // for the CO2 pump. This must happen before that pump runs.
            Qreq_inst_PAC_CO2 = Qw_sto_unit_report;
            Calcul_pertes_stockage();

            // Calcul PAC_Eau_Eau en ECS
            Calcul_puissance_requise_PAC_Eau_Eau_ECS();
            // With IdEcs_Seul == 0 the water-to-water pump also works in DHW mode. With 1 it is
            // skipped and only the CO2 pump charges for DHW.
            if (IdEcs_Seul == 0)
            {
                // The condenser side is taken as the mean of zone 2 now and at the start of the
                // hour. The source side is zone 1 minus DeltaT_ech.
                Calcul_puissance_fournie_PAC_Eau_Eau_ECS(
                    Qreq_ball_PAC_Eau_Eau, (Tz_i[2, i]+Tz_h_moins_1[2])/2, Tz_i[1, i] + -DeltaT_ech );
            }
            Calcul_temperatures_apres_apports_PAC_Eau_Eau_et_pertes_ECS();

            // Calcul PAC_CO2 en ECS
            Calcul_puissance_requise_PAC_CO2_ECS();
            Calcul_puissance_fournie_PAC_CO2_ECS(Qreq_ball_PAC_CO2 + Qreq_inst_PAC_CO2, Tz_i[1, i],  Theta_ext.Valeur);
            Calcul_temperatures_apres_apports_PAC_CO2_ECS();

            // Qcons_tot_ecs and Qreq_ecs are kept in fields. Run_Ch later uses them to share the
            // hour's consumption between DHW and heating, so Run_Ecs must run before Run_Ch in the
            // same hour.
            Qcons_tot_ecs = Qcons_PAC_Eau_Eau + Qcons_PAC_CO2 + Waux_pro_PAC_Eau_Eau;

            Qreq_ecs = aQreq;
            Waux_Pro = Waux_pro_PAC_Eau_Eau;

            // Calcul des sorties en energie requise et consommée

            // PAC_Eau_Eau
            Q_cons = Qcons_PAC_Eau_Eau + Qcons_PAC_CO2;
            if (IdEcs_Seul == 1)
            {
                // Only in DHW-only mode is the consumption booked here. Otherwise Run_Ch books it
                // for both services.
                Q_Cef_Ecs[Id_En_Gen] = Q_cons + Waux_pro_PAC_Eau_Eau; // On sauvegarde l'énergie consommée en Ecs seule
               
            }

            // The water-to-water terms are condenser heat plus a negative source-side term, which
            // gives the pump's net contribution to the tank.
            Q_fou = Qfou_PAC_Eau_Eau + Qsout_PAC_Eau_Eau + Qfou_PAC_CO2 ;

            Tcharge_PAC = Tcharge_PAC_Eau_Eau + Tcharge_PAC_CO2;
            Taux_Charge = Tcharge_PAC;
            R_fonctecs = 0;
            // Phi_vc reports the current total tank loss Pe.
            Phi_vc = Pe ;
            Qprelec = 0;
            Qrest = 0;
            return Q_fou;
        }

        /// <summary>
        /// Méthode Run pour chauffage (appelée par événement "CalcChauffage").
        /// </summary>
        /// <param name="Qreq">Energie requise en kWh.</param>
        /// <param name="Theta_aval">Température de consigne en °C.</param>.
        /// <param name="Rat_puiDispo">rat_puiDispo.</param>
        /// <returns>Quantité d'énergie fournie.</returns>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // These values are zeroed because Run_Ecs has already filled them in the same hour.
            // Without this, DHW results would be added to the heating results.
            Qfou_ball_PAC_CO2 = 0;
            Qfou_ball_PAC_Eau_Eau = 0;
            Qfou_inst_PAC_CO2 = 0;
            Qfou_inst_PAC_Eau_Eau = 0;
            Qfou_PAC_CO2 = 0;
            Qfou_PAC_Eau_Eau = 0;
            Qsout_PAC_Eau_Eau = 0;
            Qcons_PAC_Eau_Eau = 0;
            Qcons_PAC_CO2 = 0;

            // Methode 2 :  distribution en fonction de l'état de charge
            Calcul_fourniture_chauffage(aQreq, aTheta_aval);

            // Calcul PAC_Eau_Eau en Chauffage
            Calcul_puissance_requise_PAC_Eau_Eau_Ch();
            // Fournir Qreq_ball avec PAC_EAU_Eau si possible
            Calcul_puissance_fournie_PAC_Eau_Eau_Ch(Qreq_ball_PAC_Eau_Eau, Tz_i[2,i]+ DeltaT_ech, Tz_i[1, i] + -DeltaT_ech);
            Calcul_temperatures_apres_apports_PAC_Eau_Eau_Ch();

            // Calcul PAC_CO2 en Chauffage
            Calcul_puissance_requise_PAC_CO2_Ch();
            // Heating demand that the tank could not cover becomes the CO2 pump's direct request.
            // By this point the water-to-water pump has already reduced Qrest_ch.
            Qreq_inst_PAC_CO2 = Qrest_ch;
            Calcul_puissance_fournie_PAC_CO2_Ch(Qreq_ball_PAC_CO2 + Qreq_inst_PAC_CO2, Tz_i[1, i] , Theta_ext.Valeur);
            Calcul_temperatures_apres_apports_PAC_CO2_Ch();

            // Calcul des sorties en energie requise et consommée
            Waux_Pro = Waux_pro_PAC_Eau_Eau;

            // PAC_Eau_Eau
            Q_cons = Qcons_PAC_Eau_Eau + Qcons_PAC_CO2;
            // This total already holds Q_cons. The shared amount below therefore combines it with
            // Qcons_tot_ecs from Run_Ecs.
            var Waux_pro = Waux_pro_PAC_Eau_Eau + Q_cons;

            var Q_ch = aQreq;
            // Consumption is split in proportion to the two requests. Example: Qreq_ecs = 3, Q_ch
            // = 7 and a total of 20 give 6 to DHW and 14 to heating. An hour with no request books
            // the standby consumption to heating.
            Q_Cef_Ecs[Id_En_Gen] = Qreq_ecs + Q_ch > 0 ? Qreq_ecs * (Qcons_tot_ecs + Waux_pro) / (Qreq_ecs + Q_ch) : 0; // Partage de l'énergie consommée si en multifonction
            Q_Cef_Ch[Id_En_Gen] = Qreq_ecs + Q_ch > 0 ? Q_ch * (Qcons_tot_ecs + Waux_pro) / (Qreq_ecs + Q_ch) : Qcons_tot_ecs + Waux_pro;

            Q_fou = Qfou_PAC_Eau_Eau + Qsout_PAC_Eau_Eau + Qfou_PAC_CO2;
            Tcharge_PAC = Tcharge_PAC_Eau_Eau + Tcharge_PAC_CO2 ;
            Taux_Charge = Tcharge_PAC;
            Qprelec = 0;
            // Heating demand still unmet after the tank and both pumps is reported as Qrest.
            Qrest = Qrest_ch;
            return Q_fou;
        }
        /// <summary>
        /// Méthode de finalisation du calcul en fin d'heure (appelée par événement "TerminerEvent"). Les valeurs d'entrées contiennent les valeurs au début de l'heure mais les valeurs de sorties sont initialisées à 0.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }


        #endregion


        #region WASH_User_Zone
        #region Déclarations variables globales

        public const double Rho_w = 1;
        /// <summary>
        /// This is the heat per unit volume per kelvin, with density taken as 1. Raising 50 by 10 K
        /// takes 1.163 × 50 × 10 = 581.5.
        /// </summary>
        public const double C_w = 1.163;

        double[] Vp_eq_i;
        double Vp_eq;
        double[] Vb_j;
        double[] Vb_j_report;
        double[] Qw_sto_unit_i;
        double[] Qw_sto_unit_report_i;
        int Nbh_report = 0;
        double Qw_sto_unit_report_h_moins_1;
        int i;
        double Nb_iter;
        double[] Tz_h_moins_1;
        double[] Vz;
        double Vz_min;
        double UA_utile;
        double[] Uz;
        double[] Pez;
        double Qfou_ball_max_PAC_Eau_Eau;
        double Qsto_dispo_ch;
        double Qsto_fou_ch;
        double Qrest_ch;
        double[,] Tz_i;
        double Qw_sto_unit_report;
        double[] Tz;
        double Pe;
        double Qreq_ball_PAC_Eau_Eau;
        double Qreq_ball_PAC_CO2;
        double Qreq_inst_PAC_CO2;


        #endregion

        #region Variables pour simplif algo PAC 

        // Par simplifiaction, on donne ici les valeurs de DeltaT_evap et DeltaT_cond qui seront toujours considérées constantes dans les moteurs sur toutes les PAC
        public const double DeltaT_evap = -5;
        /// <summary>
        /// These are kept constant for every pump in this engine.
        /// </summary>
        public const double DeltaT_cond = 5;
        #endregion

        #region Variables pour PAC_CO2
        double Tcharge_PAC;
        double COP_pc;
        double Pabs_pc;
        double Qreq_act;
        double Rpuis_dispo_PAC_CO2;
        double Rpuis_dispo_PAC_Eau_Eau;
        double Qcons_PAC_Eau_Eau = 0;
        double Qfou_PAC_Eau_Eau;
        double Qfou_inst_PAC_Eau_Eau;
        double Qfou_ball_PAC_Eau_Eau;
        double Tcharge_PAC_Eau_Eau;
        double Qsout_PAC_Eau_Eau;
        double Waux_pro_PAC_Eau_Eau;
        double Qcons_PAC_CO2;
        double Qfou_PAC_CO2;
        double Qfou_inst_PAC_CO2 = 0;
        double Qfou_ball_PAC_CO2;
        double Tcharge_PAC_CO2;
        double Qreq_ecs;
        double Qcons_tot_ecs;

        //Variables pour run PAC
        public double[] TableauGenereValTempAmont { get; private set; }
        public double[] TableauGenereValTempAval { get; private set; }
        protected int Ind_pivot_lign;
        protected int Ind_pivot_coll;
        /// <summary>
        /// Contient la matrice c'est-à-dire les valeurs de puissance frigorifique utile en fonction des températures aval/amont
        /// </summary>
        public double[,] TableauPerformance_PAC_CO2 { get; private set; }
        /// <summary>
        /// Contient la matrice c'est-à-dire les valeurs de puissance absorbée en fonction des températures aval/amont
        /// </summary>
        public double[,] TableauPabs_PAC_CO2 { get; private set; }
        /// <summary>
        /// Contient la matrice c'est-à-dire les valeurs de puissance frigorifique utile en fonction des températures aval/amont
        /// </summary>
        public double[,] TableauPerformance_PAC_Eau_Eau { get; private set; }
        /// <summary>
        /// Contient la matrice c'est-à-dire les valeurs de puissance absorbée en fonction des températures aval/amont
        /// </summary>
        public double[,] TableauPabs_PAC_Eau_Eau { get; private set; }

        public double[] TableauValTempAmont_PAC_CO2 { get; private set; }
        public double[] TableauValTempAval_PAC_CO2 { get; private set; }
        public double mTaux_PAC_CO2 { get; private set; }
        public double mLRContmin_PAC_CO2 { get; private set; }
        public double mCCP_LRContmin_PAC_CO2 { get; private set; }

        public double[] TableauValTempAmont_PAC_Eau_Eau { get; private set; }
        public double[] TableauValTempAval_PAC_Eau_Eau { get; private set; }
        public double mTaux_PAC_Eau_Eau { get; private set; }
        public double mLRContmin_PAC_Eau_Eau { get; private set; }
        public double mCCP_LRContmin_PAC_Eau_Eau { get; private set; }



        #endregion

        #region Constantes et matrices d'entrée PAC

        // Valeurs utiles maximales du COP au pivot
        protected const double Val_util_max_PAC_Eau_Eau = 3.7;
        protected const double Val_util_max_PAC_CO2 = 2.2;

        // Matrices lues depuis les données d'entrée
        protected double[,] _TableauPabs_PAC_Eau_Eau;
        protected double[,] _TableauPerformance_PAC_Eau_Eau;
        protected double[,] _TableauCOR_PAC_Eau_Eau;
        protected double[,] _TableauPabs_PAC_CO2;
        protected double[,] _TableauPerformance_PAC_CO2;
        protected double[,] _TableauCOR_PAC_CO2;

        // Coefficients des matrices de la PAC CO2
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

        // Coefficients des matrices de la PAC Eau-Eau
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


        #region Variables Ballon

        // Variables pour les constantes du moteur
        private const double Tcons_ball_z34 = 65;
        private const double Tcons_ball_z1 = 15;
        /// <summary>
        /// Hystérésis de 10K utilisé pour le solveur des températures du Ballon
        /// </summary>
        private const double DeltaT_hyst_PAC_CO2 = 10;
        /// <summary>
        /// The entry for 10 in TableauValTempAval_PAC_CO2 is this constant, so changing it moves a
        /// grid row.
        /// </summary>
        private const double DeltaT_hyst_PAC_Eau_Eau = 2;
        /// <summary>
        /// Exprime la valeur de DeltaT_ech en chauffage (Tz_1-T_eau)
        /// </summary>
        private const double DeltaT_ech = 2.5;

        #endregion

        #region Code Ballon Stockage

        //Variables pour la fonction Run_Ballon_Stockage

        #region Initialise_UA_Ball

        ///ATTENTION !! les tableaux de la variable Vz et de toutes les variables qui dérivent de Vz (Uz, Pez) commencent à l'indice 1 et non 0

        /// <summary>
        /// Méthode d'initialisation du ballon de stockage
        /// </summary>
        private void Initialise_Ballon_Stockage()
        {
            // Volume de chaque zone dans le ballon Vz[1], Vz[2],..., Vz[4]
            Vz = new double[5];
            // The tank is always four equal zones, indexed 1 to 4. Index 0 is unused.
            for (int z = 1; z < 5; z++)
            {
                Vz[z] = _Data.Vtot / 4;
            }

            // Volume minimum de l'ensemble des Vz (pour un ballon x4)
            Vz_min = Math.Min(Vz[1], Vz[4]);
            Vz_min = Math.Min(Vz_min, Vz[2]);
            Vz_min = Math.Min(Vz_min, Vz[3]);

            // With equal zones this is always 4. It bounds the number of draw and charge steps per
            // call.
            Nb_iter = Math.Floor(_Data.Vtot / Vz_min);

            Tz = new double[5];
            Tz_h_moins_1 = new double[5];

            // The starting stratification is 15 / 40 / 65 / 65 °C from bottom to top.
            Tz[1] = Tcons_ball_z1;
            Tz[2] = 40;
            Tz[3] = Tcons_ball_z34;
            Tz[4] = Tcons_ball_z34;

            for (int z = 1; z < 5; z++)
            {
                Tz_h_moins_1[z] = Tz[z];
            }

            //Calcul du UA de chaque zone du ballon Uz[1], Uz[2],...,Uz[4] 
            Uz = new double[5];
            // A justified UA gets a 10 % penalty and a certified UA is used as given. The default
            // value is 0.175 × Vtot^0.55, so Vtot = 200 gives about 3.2. Any other status stops
            // initialisation.
            switch (_Data.Statut_UA)
            {
                case MELMELORBionic_Data.E_Statut_UA.Justifiee:
                    UA_utile = _Data.UA * 1.1;
                    break;

                case MELMELORBionic_Data.E_Statut_UA.Certifiee:
                    UA_utile = _Data.UA;
                    break;

                case MELMELORBionic_Data.E_Statut_UA.Par_defaut:
                    UA_utile = 0.175 * Math.Pow(_Data.Vtot, .55);
                    break;
                default:
                    throw new Exception(string.Format("Statut_UA non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée) ou 2 (Par défaut) .", _Data.Name));
            }

            for (int z = 1; z < 5; z++)
            {
                // Losses are split among the zones in proportion to volume, which gives a quarter
                // each.
                Uz[z] = UA_utile * Vz[z] / _Data.Vtot;
            }

            // calcul de Pez et de Pe
            Pez = new double[5];
            Pe = 0;
            for (int z = 1; z < 5; z++)
            {
                // This uses Theta_amb as set before Initialise is called.
                Pez[z] = Uz[z] * (Tz[z] - Theta_amb);
                Pe = Pe + Pez[z];
            }

            //Mise en route du compteur pour les reports (distribution de la puissance pour atteindre Qreq)
            Nbh_report = 0;
        }

        #endregion

        #region Init_OnNewHour_Ballon_Stockage

        /// <summary>
        /// Méthode d'initialisation du Ballon en début d'heure (appelée par événement "Init_OnNewHour").
        /// </summary>
        private void Init_OnNewHour_Ballon_Stockage()
        {
            for (int z = 1; z < 5; z++)
            {
                // Saves the end-of-hour stratification as the start of the next hour. Every
                // calculation in the hour starts from these values.
                Tz_h_moins_1[z] = Tz[z];
            }

            // The engine calls Run_Ch without Run_Ecs in a heating hour with no draw: the hour's
            // columns and DHW shares start here too.
            Debut_Colonnes_Heure();
            Qreq_ecs = 0;
            Qcons_tot_ecs = 0;

            // This carries the unmet DHW energy into the next hour's first draw.
            Qw_sto_unit_report_h_moins_1 = Qw_sto_unit_report;
        }

        /// <summary>
        /// The hour's tank columns start from the end-of-last-hour stratification, and the shared
        /// column counter i restarts.
        /// </summary>
        private void Debut_Colonnes_Heure()
        {
            Tz_i = new double[5, (3 * (int)Nb_iter + 3)];
            for (int z = 1; z < 5; z++)
            {
                Tz_i[z, 0] = Tz_h_moins_1[z];
            }
            i = 0;
        }
        #endregion

        #region Run_Ball_Sto_ECS

        /// <summary>
        /// Méthode pour calculer le ballon: puissance kWh, en chauffage: debit en m3/h, en ECS:m3/h
        /// </summary>

        #region Calcul_fourniture_ECS

       
        private void Calcul_fourniture_ECS(double Qreq_ecs, double Tecs_max_gen)
        {
            // Tz_i columns are sized 3 × Nb_iter + 3. Every draw, charge and pump step in the hour
            // advances the shared column counter i. With Vtot split in four, Nb_iter = 4, which
            // gives 15 columns for the whole hour.
            Qw_sto_unit_i = new double[(int)Nb_iter + 3];
            Qw_sto_unit_report_i = new double[(int)Nb_iter + 3];
            Vp_eq_i = new double[(int)Nb_iter + 3];
            Debut_Colonnes_Heure();
            // The first draw step serves this hour's request plus whatever could not be served in
            // the previous hour.
            Qw_sto_unit_i[1] = Qreq_ecs + Qw_sto_unit_report_h_moins_1;

            Vp_eq = 0;

            do
            {
                i = i + 1;
                //Calcul du mélange écs avec le ballon (avant PAC)
                if (Tz_i[4, i - 1] >= Tecs_max_gen + DeltaT_ech)
                {
                    // The volume drawn is the energy divided by the heat carried per unit volume
                    // between the top zone and the mains water plus DeltaT_ech. It is capped at
                    // Vz_min per step, and the energy left over moves to the next step. Example: Q
                    // = 10, T4 = 65, Teau = 10 gives 10 / (1.163 × 52.5) ≈ 0.164.
                    Vp_eq_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_i[4, i - 1] - (Teau.Valeur + DeltaT_ech))), Vz_min);
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i] - C_w * Vp_eq_i[i] * (Tz_i[4, i - 1] - (Teau.Valeur + DeltaT_ech)); //Energie en excédent qui sera transférée à l'itération suivante
                }
                else
                {
                    // If the top zone is not hot enough for the outlet setpoint, nothing is drawn
                    // and the whole request is carried forward.
                    Vp_eq_i[i] = 0;
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }

                //Calcul après rencontre de l'eau froide et l'eau chaude du ballon
                Tz_i[1, i] = (Tz_i[1, i - 1] * (Vz[1] - Vp_eq_i[i]) + (Teau.Valeur + DeltaT_ech) * Vp_eq_i[i]) / Vz[1];

                for (int z = 2; z < 5; z++)
                {
                    Tz_i[z, i] = (Tz_i[z, i - 1] * (Vz[z] - Vp_eq_i[i]) + Tz_i[z - 1, i - 1] * Vp_eq_i[i]) / Vz[z];
                }
                Vp_eq = Vp_eq + Vp_eq_i[i];

                Tz_i=Calcul_melange_zones(Tz_i, Vz);

                Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];
            }
            while (i <= Nb_iter && Qw_sto_unit_report_i[i] > 0);

            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            // Nbh_report counts consecutive hours that start with more than 0.1 of carried
            // energy. An hour that starts without it resets the count.
            if (Qw_sto_unit_report_h_moins_1 > .1)

            {
                Nbh_report++;
            }
            else
            {
                Nbh_report = 0;
            }
            // Once more than 24 such hours in a row have been counted, the calculation is stopped
            // with an error instead of carrying the deficit any further.
            if (Nbh_report > 24)
            {
                throw new Exception(string.Format("La production ECS {0} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.", _Data.Name));
            }

            if (Qw_sto_unit_report_i[i] > .1)

            {
                Qw_sto_unit_report = Qw_sto_unit_report_i[i];
            }

            else
            {
                // A remainder of 0.1 or less is still carried, but it is clamped at zero so a
                // small negative rounding residue is not carried.
                Qw_sto_unit_report = Math.Max(0, Qw_sto_unit_report_i[i]);
            }
        }

        /// <summary>
        /// Méthode de calcul du mélange entre deux composantes si nécessaire.
        /// </summary>

        private double[,] Calcul_melange_zones(double[,]Tz_i ,double[] Vz)
        {
            int z = 1;
            // The layers must end in ascending temperature order from zone 1 (bottom) to zone 4
            // (top). Any inversion is resolved by volume-weighted mixing.
            while (!(Tz_i[z, i] <= Tz_i[z + 1, i] && Tz_i[z + 1, i] <= Tz_i[z + 2, i] && Tz_i[z + 2, i] <= Tz_i[z + 3, i]))
            {
                if (z + 1 <= 4 && Tz_i[z, i] > Tz_i[z + 1, i])
                {
                    double T_st;
                    // The inverted pair is mixed with the layer above whenever their mean would
                    // still exceed that layer, and the same test then extends to a third layer.
                    // Each merge resets z to 1 so the whole stack is checked again.
                    if (z + 2 <= 4 && ((Vz[z] * Tz_i[z, i] + Vz[z + 1] * Tz_i[z + 1, i]) / (Vz[z] + Vz[(z + 1)]) > Tz_i[(z + 2), i]))
                    {
                        if (z + 3 <= 4 && (((Vz[z] * Tz_i[z, i] + Vz[z + 1] * Tz_i[z + 1, i] + Vz[z + 2] * Tz_i[z + 2, i]) / (Vz[z] + Vz[(z + 1)] + Vz[(z + 2)]) > Tz_i[(z + 3), i])))
                        {
                            Tz_i[(z + 3), i] = T_st = ((Vz[z] * Tz_i[z, i] + Vz[z + 1] * Tz_i[z + 1, i] + Vz[z + 2] * Tz_i[z + 2, i] + Vz[z + 3] * Tz_i[z + 3, i]) / (Vz[z] + Vz[(z + 1)] + Vz[(z + 2)] + Vz[(z + 3)]));
                            Tz_i[(z + 2), i] = T_st = T_st;
                            Tz_i[(z + 1), i] = T_st = T_st;
                            Tz_i[z, i] = T_st;
                            z = 1;
                        }
                        else
                        {
                            Tz_i[(z + 2), i] = T_st = ((Vz[z] * Tz_i[z, i] + Vz[z + 1] * Tz_i[z + 1, i] + Vz[z + 2] * Tz_i[z + 2, i]) / (Vz[z] + Vz[(z + 1)] + Vz[(z + 2)]));
                            Tz_i[(z + 1), i] = T_st = T_st;
                            Tz_i[z, i] = T_st;
                            z = 1;
                        }
                    }
                    else
                    {
                        // Two equal 50 volume layers at 40 and 30 both become (50×40 + 50×30) /
                        // 100 = 35.
                        Tz_i[(z + 1), i] = T_st = (Vz[z] * Tz_i[z, i] + Vz[z + 1] * Tz_i[z + 1, i]) / (Vz[z] + Vz[(z + 1)]);
                        Tz_i[z, i] = T_st;
                        z = 1;
                    }
                }
                else
                {
                    z = z + 1;
                }
            }
            return Tz_i;
        }

        #endregion

        #region Calcul_pertes_stockage

        /// <summary>
        /// Calcul des pertes du ballon
        /// </summary>
        private void Calcul_pertes_stockage()
        {
            // In the first simulated step, losses keep the values computed at initialisation.
            // After that they use the start-of-hour temperatures.
            if (T_Simul.Valeur != 0)
            {
                Pe = 0;
                for (int z = 1; z < 5; z++)
                {
                    Pez[z] = Uz[z] * (Tz_h_moins_1[z] - Theta_amb);
                    Pe = Pe + Pez[z];
                }
            }
        }

        #endregion
        #region Calcul_puissance_requise_PAC_Eau_Eau_ECS

        /// <summary>
        /// méthode pour calculer les besoins resultants de la diff de T entre ball et pertes circulateur pour PAC_Eau_Eau.
        /// </summary>

        private void Calcul_puissance_requise_PAC_Eau_Eau_ECS()
        {
            // The pump only runs if zone 1 is more than 2 K above its 15 °C floor plus the
            // temperature drop that zone 1's loss would cause. This stops it cycling around the
            // floor.
            if (Tz_i[1, i] > Tcons_ball_z1 + 2 + Pez[1] / (C_w * Vz[1]))  // Deadband important sur PAC Eau-Eau car Tz1 mini = 15

            {
                // The pump may take the heat needed to bring zone 1 back down to 15 °C, plus zone
                // 1's loss.
                Qreq_ball_PAC_Eau_Eau = Math.Max(C_w * Vz[1] * (Tz_i[1, i] - Tcons_ball_z1) + Pez[1], 0);
                double num_Tzt = 0;
                for (int z = 3; z < 5; z++)
                {
                    num_Tzt = num_Tzt + Vz[z] * Tz_i[z, i];
                }
                // This is the largest heat zones 3-4 can absorb before their mean reaches
                // Theta_max_av_PAC_Eau_Eau, their losses included.
                Qfou_ball_max_PAC_Eau_Eau = Math.Max(C_w * (Vz[3] + Vz[4]) * (_Data.Theta_max_av_PAC_Eau_Eau - num_Tzt / (Vz[3] + Vz[4])) + Pez[3] + Pez[4], 0);

            }
            else
            {
                Qreq_ball_PAC_Eau_Eau = 0;
                Qfou_ball_max_PAC_Eau_Eau = 0;
            }
        }


        #endregion

        #region Calcul_temperatures_apres_apports_PAC_Eau_Eau_et_pertes_ECS

        /// <summary>
        /// Méthode pour calculer les températures des noeuds après réactualisation de Tz_i après l'apport de chaque moteur
        /// </summary>

        private void Calcul_temperatures_apres_apports_PAC_Eau_Eau_et_pertes_ECS()
        {
            i = i + 1;
            // Qsout is negative, so the heat taken from the source cools zone 1. Condenser heat
            // goes into zone 3, and every zone also loses Pez.
            Tz_i[1, i] = Tz_i[1, (i - 1)] + (Qsout_PAC_Eau_Eau - Pez[1]) / (C_w * Vz[1]);
            Tz_i[2, i] = Tz_i[2, (i - 1)] - Pez[2] / (C_w * Vz[2]);
            Tz_i[3, i] = Tz_i[3, (i - 1)] + (Qfou_PAC_Eau_Eau - Pez[3]) / (C_w * Vz[3]);
            Tz_i[4, i] = Tz_i[4, (i - 1)] - Pez[4] / (C_w * Vz[4]);
            Tz_i = Calcul_melange_zones(Tz_i, Vz);
        }
        #endregion
        #region Calcul_puissance_requise_PAC_CO2_ECS

        /// <summary>
        /// méthode pour calculer les besoins resultants de la diff de temperature entre ballon et Tcons pour PAC CO2
        /// </summary>

        private void Calcul_puissance_requise_PAC_CO2_ECS()
        {
            // Both branches of the condition equal 55, so the CO2 pump only charges when the top
            // zone is below 55 °C.
            if (Tz_i[4, i] < (true ? 55 : 55))  // Deux constantes identiques dépendant de variables différentes non Dimensionnables en constantes
            {
                // The request is the heat needed to bring one zone volume from the bottom
                // temperature to 65 °C.
                Qreq_ball_PAC_CO2 = Math.Max((C_w * Vz[4] * (Tcons_ball_z34 - Tz_i[1, i])), 0);

            }
            else
            {
                Qreq_ball_PAC_CO2 = 0;
            }
        }
        #endregion

        #region Calcul_temperatures_apres_apports_PAC_CO2_ECS
        /// <summary>
        /// Méthode pour calculer les températures des noeuds après réactualisation de Tz_i après l'apport de chaque moteur
        /// </summary>
        private void Calcul_temperatures_apres_apports_PAC_CO2_ECS()
        {
            Vb_j = new double[(int)Nb_iter + 3];
            Vb_j_report = new double[(int)Nb_iter + 3];
            // CO2 heat is turned into a volume of 65 °C water, taken from the bottom at Tz1 and
            // injected at the top.
            Vb_j[0] = Qfou_ball_PAC_CO2 / (C_w * (Tcons_ball_z34 - Tz_i[1, i]));
            int j = 0;

            do
            {
                i = i + 1;
                j = j + 1;

                // At most Vz_min is moved per step. The rest moves to the next step, within the
                // same Nb_iter bound as the draw.
                Vb_j[j] = Math.Min(Vb_j[j - 1], Vz_min); //min(carré de 4)
                Vb_j_report[j] = Vb_j[j - 1] - Vb_j[j]; //Volume non assuré à transferer à l'itération suivante
                Tz_i[4, i] = ((Tz_i[4, i - 1] * (Vz[4] - Vb_j[j])) + Tcons_ball_z34 * Vb_j[j]) / Vz[4]; //calcul température

                for (int z = 1; z < 4; z++)
                {
                    // Melange des noeuds encors dispo apres EV intermediaire (on bouge 1/3 du noeud k de temperature T_Zk_caract)
                    Tz_i[z, i] = ((Tz_i[z, i - 1] * (Vz[z] - Vb_j[j])) + Tz_i[z + 1, i - 1] * Vb_j[j]) / Vz[z];
                }

                Tz_i = Calcul_melange_zones(Tz_i, Vz);
                Vb_j[j + 1] = Vb_j_report[j];
            } while (j <= Nb_iter && Vb_j_report[j] > 0);
            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            // In mixed mode Tz is left unchanged here. Run_Ch overwrites it at the end of the
            // hour.
            if (IdEcs_Seul == 1)

            {
                for (int z = 1; z < 5; z++)
                    {
                        Tz[z] = Tz_i[z, i];
                    }
            }
        }
        #endregion

        #endregion

        #region Run_Ball_Sto_chauffage

        #region Calcul_fourniture_chauffage

        /// <summary>
        /// Méthode pour calculer la quantité d'énergie fournie par le ballon au système en chauffage 
        /// </summary>
        private void Calcul_fourniture_chauffage(double ipQreq_ch, double Tch_max_gen)
        {
            Qsto_dispo_ch = 0;
            Qsto_fou_ch = 0;
            double num_Tzt = 0;
            for (int z = 2; z < 4; z++)
            {
                num_Tzt = num_Tzt + Vz[z] * Tz_i[z, i];
            }
            // Heat available for space heating is the content of zones 2-3 above the heating
            // setpoint. Example: two 50 volume zones at 50 and 60 °C with a 45 °C setpoint give
            // 1.163 × 100 × 10 = 1163.
            Qsto_dispo_ch = Math.Max(C_w * (Vz[2] + Vz[3]) * ((num_Tzt / (Vz[2] + Vz[3])) - Tch_max_gen), 0);
            Qsto_fou_ch = Math.Min(ipQreq_ch, Qsto_dispo_ch);

            i = i + 1;
            // Heat delivered to heating is taken from zone 3 only. The other zones are copied to
            // the new column.
            Tz_i[3, i] = Tz_i[3, i - 1] - Qsto_fou_ch / (C_w * Vz[3]);
            for (int z = 1; z < 3; z++)
            {
                Tz_i[z, i] = Tz_i[z, i - 1];
            }
            Tz_i[4, i] = Tz_i[4, i - 1];
            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            // The pumps must cover whatever the tank could not supply.
            Qrest_ch = ipQreq_ch - Qsto_fou_ch;
        }
        #endregion

        #region Calcul_puissance_requise_PAC_Eau_Eau_Ch

        /// <summary>
        /// méthode pour calculer les besoins resultants de la diff de T entre ball et pertes circulateur pour PAC_Eau_Eau.
        /// </summary>

        private void Calcul_puissance_requise_PAC_Eau_Eau_Ch()
        {
            // In heating mode the same 2 K margin applies, but without the loss term.
            if (Tz_i[1, i] > (Tcons_ball_z1 + 2))  

            {
                Qreq_ball_PAC_Eau_Eau = Math.Max(C_w * Vz[1] * (Tz_i[1, i] - Tcons_ball_z1), 0);
            }
            else
            {
                Qreq_ball_PAC_Eau_Eau = 0;
            }

            double num_Tzt = 0;
            for (int z = 3; z < 5; z++)
            {
                num_Tzt = num_Tzt + Vz[z] * Tz_i[z, i];
            }
            // Energie max que peut fournir le PAC sans dépasser la T_max
            Qfou_ball_max_PAC_Eau_Eau = Math.Max(C_w * (Vz[3] + Vz[4]) * (_Data.Theta_max_av_PAC_Eau_Eau - num_Tzt / (Vz[3] + Vz[4])), 0);
        }

        #endregion

        #region Calcul_temperatures_apres_apports_PAC_Eau_Eau_Ch

        /// <summary>
        /// Méthode pour calculer les températures des noeuds après réactualisation de Tz_i après l'apport de chaque moteur.
        /// </summary>

        private void Calcul_temperatures_apres_apports_PAC_Eau_Eau_Ch()
        {
            i = i + 1;
            Tz_i[1, i] = Tz_i[1, i - 1] + (Qsout_PAC_Eau_Eau) / (C_w * Vz[1]);
            Tz_i[2, i] = Tz_i[2, i - 1];
            Tz_i[3, i] = Tz_i[3, i - 1] + (Qfou_ball_PAC_Eau_Eau) / (C_w * Vz[3]);
            Tz_i[4, i] = Tz_i[4, i - 1];
            Tz_i = Calcul_melange_zones(Tz_i, Vz);
        }
        #endregion

        #region Calcul_puissance_requise_PAC_CO2_Ch

        /// <summary>
        /// méthode pour calculer les besoins resultants de la diff de temperature entre ballon et Tcons pour PAC CO2
        /// </summary>

        private void Calcul_puissance_requise_PAC_CO2_Ch()
        {
            // In heating mode the test is on zone 3, while the request is still based on Vz[3] and
            // the bottom temperature.
            if (Tz_i[3, i] < (true ? 55 : 55))  // Deux constantes identiques dépendant de variables différentes non Dimensionnables en constantes
            {
                Qreq_ball_PAC_CO2 = Math.Max(C_w * Vz[3] * (Tcons_ball_z34 - Tz_i[1, i]), 0);
            }
            else
            {
                Qreq_ball_PAC_CO2 = 0;
            }
        }
        #endregion

        #region Calcul_temperatures_apres_apports_PAC_CO2_Ch

        /// <summary>
        /// Méthode pour calculer les températures des noeuds après réactualisation de Tz_i après l'apport de chaque moteur
        /// </summary>
        private void Calcul_temperatures_apres_apports_PAC_CO2_Ch()
        {
            Vb_j = new double[(int)Nb_iter + 3];
            Vb_j_report = new double[(int)Nb_iter + 3];
            Vb_j[0] = Qfou_ball_PAC_CO2 / (C_w * (Tcons_ball_z34 - Tz_i[1, i]));
            int j = 0;

            do
            {
                i = i + 1;
                j = j + 1;

                Vb_j[j] = Math.Min(Vb_j[j - 1], Vz_min); //min(carré de 4)
                Vb_j_report[j] = Vb_j[j - 1] - Vb_j[j]; //Volume non assuré à transferer à l'itération suivante
                Tz_i[4, i] = ((Tz_i[4, i - 1] * (Vz[4] - Vb_j[j])) + Tcons_ball_z34 * Vb_j[j]) / Vz[4]; //calcul température

                for (int z = 1; z < 4; z++)
                {
                    // Melange des noeuds encors dispo apres EV intermediaire (on bouge 1/3 du noeud k de temperature T_Zk_caract)
                    Tz_i[z, i] = ((Tz_i[z, i - 1] * (Vz[z] - Vb_j[j])) + Tz_i[z + 1, i - 1] * Vb_j[j]) / Vz[z];
                }

                Tz_i = Calcul_melange_zones(Tz_i, Vz);
                Vb_j[j + 1] = Vb_j_report[j];
            } while (j <= Nb_iter && Vb_j_report[j] > 0);
            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            // Heating runs last in the hour, so this always sets the stratification carried to the
            // next hour.
            for(int z = 1;z<5; z++)
                {
                Tz[z] = Tz_i[z, i];
                }
        }

        #endregion


        #endregion

        #endregion

        #region Code_PAC

        #region Initialise_PAC

        /// <summary>
        /// Méthode pour charger les matrices Pabs et COP pour les PACs : modification des valeurs par défault des statuts, mise en pratique des entrées de l'utilisateur, prends en compte les valeurs par défault selon Temp_caract
        /// </summary>

        private void Initialise_PAC()
        {
            // Gestion statut Taux_PAC_CO2
            switch (_Data.Statut_Taux_PAC_CO2)
            {
                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                    // The default standby rate is 2 % of pivot Pabs. A justified value gets +10 %.
                    mTaux_PAC_CO2 = 0.02;
                    break;

                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                    mTaux_PAC_CO2 = _Data.Taux_PAC_CO2 * 1.1;
                    break;

                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    mTaux_PAC_CO2 = _Data.Taux_PAC_CO2;
                    break;

                default:
                    throw new Exception(string.Format("Valeur de Statut_Taux_PAC_CO2 dans {0} non prise en charge", _Data.Name));
            }

            // Gestion statut LRContmin_PAC_CO2 et CCP_LRContmin_PAC_CO2
            switch (_Data.Statut_Fonct_Part_PAC_CO2)
            {
                // Si valeurs par défault
                case MELMELORBionic_Data.E_Valeur_Declaree_Defaut.Valeur_Par_Defaut:
                    // These defaults give CCP = 1, so part load adds no efficiency penalty beyond
                    // cycling.
                    mLRContmin_PAC_CO2 = 1;
                    mCCP_LRContmin_PAC_CO2 = 1;
                    break;

                // Si valeurs déclarées
                case MELMELORBionic_Data.E_Valeur_Declaree_Defaut.Valeur_Declaree:

                    // Donnée du fonctionnement du compresseur
                    switch (_Data.Fonctionnement_Compresseur_PAC_CO2)
                    {
                        case MELMELORBionic_Data.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur:

                            // Gestion statut_fonctionnement_continu_PAC_CO2 
                            switch (_Data.Statut_Fonctionnement_Continu_PAC_CO2) // Si valeurs Certifiées on prend la valeur entrée par l'utilisateur
                            {
                                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                                    mLRContmin_PAC_CO2 = _Data.LRContmin_PAC_CO2;
                                    mCCP_LRContmin_PAC_CO2 = _Data.CCP_LRcontmin_PAC_CO2;
                                    break;
                                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee: // Valeurs justifiées
                                    // A justified value gets 0.05 more minimum load ratio and 10 %
                                    // less part-load coefficient.
                                    mLRContmin_PAC_CO2 = _Data.LRContmin_PAC_CO2 + 0.05;
                                    mCCP_LRContmin_PAC_CO2 = _Data.CCP_LRcontmin_PAC_CO2 * 0.9;
                                    break;
                                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut: // Valeurs par défault
                                    // In default continuous mode the minimum ratio is 0.4.
                                    mLRContmin_PAC_CO2 = 0.4;
                                    mCCP_LRContmin_PAC_CO2 = 1;
                                    break;

                                default:
                                    throw new Exception(string.Format("Valeur de Statut_Fonctionnement_Continu_PAC_CO2 dans {0} non prise en charge", _Data.Name));
                            }
                            break;

                        case MELMELORBionic_Data.E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur: // Si Déclaré et Cycle on prend 1 par défault

                            mLRContmin_PAC_CO2 = 1;
                            mCCP_LRContmin_PAC_CO2 = 1;

                            break;

                        default:
                            throw new Exception(string.Format("Valeur de Fonctionnement_Compresseur_PAC_CO2 dans {0} non prise en charge", _Data.Name));
                    }
                    break;
                default:
                    throw new Exception(string.Format("Valeur de Statut_Fonct_Part_PAC_CO2 dans {0} non prise en charge", _Data.Name));
            }

            // Chargement des fichiers
            InitialiserMatriceDepuisEntreePacCO2();

            // Vérification des fichiers (toutes les lignes ont 5 coll et il y a les mêmes nb de lignes que de coll pour les 6 matrices
            VerifierEntreePacCO2();

            // Grid axes must be ascending, because the interpolation walks them upward. CO2 has 5
            // source temperatures (columns) and 6 supply temperatures (rows).
            TableauValTempAmont_PAC_CO2 = new[] { -7.0, 2, 7, 20, 35 };
            TableauValTempAval_PAC_CO2 = new[] { 2, DeltaT_hyst_PAC_CO2, Tcons_ball_z1, 20, 26, 50 };
            TableauPerformance_PAC_CO2 = new double[6, 5];
            TableauPabs_PAC_CO2 = new double[6, 5];

            Construire_Matrices_COP_Pabs_PAC_CO2(); // Construction des matrices COP et Pabs

            // Gestion statut Taux_PAC_Eau_Eau
            switch (_Data.Statut_Taux_PAC_Eau_Eau)
            {
                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                    mTaux_PAC_Eau_Eau = 0.02;
                    break;

                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                    mTaux_PAC_Eau_Eau = _Data.Taux_PAC_Eau_Eau * 1.1;
                    break;

                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                    mTaux_PAC_Eau_Eau = _Data.Taux_PAC_Eau_Eau;
                    break;

                default:
                    throw new Exception(string.Format("Valeur de Statut_Taux_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
            }

            // Gestion statut LRContmin_PAC_Eau_Eau et CCP_LRContmin_PAC_Eau_Eau
            switch (_Data.Statut_Fonct_Part_PAC_Eau_Eau)
            {
                // Si valeurs par défault
                case MELMELORBionic_Data.E_Valeur_Declaree_Defaut.Valeur_Par_Defaut:
                    mLRContmin_PAC_Eau_Eau = 1;
                    mCCP_LRContmin_PAC_Eau_Eau = 1;
                    break;

                // Si valeurs déclarées
                case MELMELORBionic_Data.E_Valeur_Declaree_Defaut.Valeur_Declaree:

                    // Donnée du fonctionnement du compresseur
                    switch (_Data.Fonctionnement_Compresseur_PAC_Eau_Eau)
                    {
                        case MELMELORBionic_Data.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur:

                            // Gestion statut_fonctionnement_continu_PAC_Eau_Eau 
                            switch (_Data.Statut_Fonctionnement_Continu_PAC_Eau_Eau) // Si valeurs Certifiées on prend la valeur entrée par l'utilisateur
                            {
                                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                                    mLRContmin_PAC_Eau_Eau = _Data.LRContmin_PAC_Eau_Eau;
                                    mCCP_LRContmin_PAC_Eau_Eau = _Data.CCP_LRcontmin_PAC_Eau_Eau;
                                    break;
                                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee: // Valeurs justifiées
                                    mLRContmin_PAC_Eau_Eau = _Data.LRContmin_PAC_Eau_Eau + 0.05;
                                    mCCP_LRContmin_PAC_Eau_Eau = _Data.CCP_LRcontmin_PAC_Eau_Eau * 0.9;
                                    break;
                                case MELMELORBionic_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut: // Valeurs par défault
                                    mLRContmin_PAC_Eau_Eau = 0.4;
                                    mCCP_LRContmin_PAC_Eau_Eau = 1;
                                    break;

                                default:
                                    throw new Exception(string.Format("Valeur de Statut_Fonctionnement_Continu_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
                            }
                            break;

                        case MELMELORBionic_Data.E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur: // Si Déclaré et Cycle on prend 1 par défault

                            mLRContmin_PAC_Eau_Eau = 1;
                            mCCP_LRContmin_PAC_Eau_Eau = 1;

                            break;

                        default:
                            throw new Exception(string.Format("Valeur de Fonctionnement_Compresseur_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
                    }
                    break;
                default:
                    throw new Exception(string.Format("Valeur de Statut_Fonct_Part_PAC_Eau_Eau dans {0} non prise en charge", _Data.Name));
            }

            // Chargement des fichiers
            InitialiserMatriceDepuisEntreePacEauEau();

            // Vérification des fichiers (toutes les lignes ont 5 coll et il y a les mêmes nb de lignes que de coll pour les 6 matrices
            VerifierEntreePacEauEau();

            // Water-to-water has 6 source temperatures and 7 supply temperatures (15 to 65 through
            // the constants).
            TableauValTempAmont_PAC_Eau_Eau = new[] { 3.5, 8.5, 13.5, 18.5, 28.5, 48.5};
            TableauValTempAval_PAC_Eau_Eau = new[] { 5, Tcons_ball_z1, 25, 35, 45, 55, Tcons_ball_z34};
            TableauPerformance_PAC_Eau_Eau = new double[7, 6];
            TableauPabs_PAC_Eau_Eau = new double[7, 6];

            Construire_Matrices_COP_Pabs_PAC_Eau_Eau(); // Construction des matrices COP et Pabs
        }



        #endregion

        #region Init_OnNewHour_PAC

        /// <summary>
        /// Dans Init On New Hour on initialise les variables de retour pour chaque PAC et la variable de rendement de distribution (Rpuis_dispo)
        /// </summary>

        private void Init_OnNewHour_PAC()
        {
            // Each hour starts with both pumps fully available. The DHW run then lowers the
            // availability the heating run may use.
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



        #region Run

        #region Run_PAC_ECS

        #region Run_PAC_Eau_Eau_ECS

        /// <summary>
        /// Méthode pour calculer les caractéristiques de fonctionnement de la PAC Eau-Eau en ECS.
        /// </summary>

        private void Calcul_puissance_fournie_PAC_Eau_Eau_ECS(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {

            double Qfou;
            double Qcons;

            double Taux_charge_sortie = 0;
            double Num_mod_cop;

            TableauGenereValTempAmont = TableauValTempAmont_PAC_Eau_Eau;
            TableauGenereValTempAval = TableauValTempAval_PAC_Eau_Eau;

            // Définition QreqAct
            Qreq_act = ipQreq / _Data.Rdim_PAC_Eau_Eau;

            // Ind_pivot_lign and Ind_pivot_coll are shared by both pumps. Initialise_PAC loads the
            // CO2 matrices first (pivot 2,2) and the water-to-water matrices last (pivot 4,1). The
            // indices therefore point at the water-to-water pivot from then on. Reordering those
            // loads would make this line read a CO2 pivot position.
            double Pabs_pleine_charge = mTaux_PAC_Eau_Eau * TableauPabs_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll];

            // With nothing to supply or no room in zones 3-4, the pump only consumes its standby
            // power.
            if (Qreq_act == 0 || Qfou_ball_max_PAC_Eau_Eau == 0)  // Ajout condition Qfou_ball_max_PAC_Eau_Eau= 0

            {
                Taux_charge_sortie = 0;
                Qcons = Pabs_pleine_charge;
                Num_mod_cop = 0;
                Qfou = 0;
                Qfou_PAC_Eau_Eau = 0;
            }
            else
            {
                // Recuperation des valeurs de Pabs_pc et COP_pc par interpolation.


                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);

                // Calculer Qpc sur base d'une limitation de Qfou à Qfou_ball_max
                // Qfou= Q_pleine charge + puis_abs / Rdim
                double Qpc_init = Math.Min((COP_pc * Pabs_pc), Qfou_ball_max_PAC_Eau_Eau / _Data.Rdim_PAC_Eau_Eau) / COP_pc;
                // Num_mod_cop is the source-side heat at full load, Pabs × (COP − 1).
                Num_mod_cop = Pabs_pc * (COP_pc - 1);
                // Deuxieme interpolation necessaire par raport aux pertes de chaque point de la grille
                double Qpc = Qpc_init * (COP_pc - 1);

                // Qfou = Qcons + Qpertes
                Qfou = Math.Min(Qreq_act, Qpc); //On suprime les pertes numeriques

                // Min permet un cas ou l'on peut fournir mais le complementaire n'est pas dispo cf p89 
                // Calcul taux de charge

                //calcul paramètres du produit

                double Qpc_min = mLRContmin_PAC_Eau_Eau * Num_mod_cop; // Dans le cas d'un fonctionnement continu à charge partielle requete inf a la pc mini du produit
                // The load ratio is measured against source-side capacity.
                Taux_charge_sortie = Qfou / Num_mod_cop;
                double Taux_charge_sortie_c = Qfou / Qpc_min;
                double Pabs_cpc = Pabs_pc - Pabs_pleine_charge;
                // With default values (LR = 1 and a CCP input of 1), the expression reduces to 1.
                double CCP = mLRContmin_PAC_Eau_Eau * Pabs_cpc * mCCP_LRContmin_PAC_Eau_Eau /
                             (mLRContmin_PAC_Eau_Eau * Pabs_pc - mCCP_LRContmin_PAC_Eau_Eau * Pabs_pleine_charge);
                double K_cpc = Num_mod_cop / Pabs_cpc;
                double P_p = K_cpc * CCP;

                //choix methode cas fonct continu  ou cas cycle

                if ((_Data.Statut_Fonct_Part_PAC_Eau_Eau == MELMELORBionic_Data.E_Valeur_Declaree_Defaut.Valeur_Declaree) &&
                    (_Data.Fonctionnement_Compresseur_PAC_Eau_Eau ==
                     MELMELORBionic_Data.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur) &&
                    (Qfou >= Qpc_min)) // On respecte la pc mini du produit  
                {
                    // K equals K_cpc at full load and moves linearly to K_cpc × CCP at the minimum
                    // ratio.
                    double K = K_cpc * (1 + (CCP - 1) * ((1 - Taux_charge_sortie) / (1 - mLRContmin_PAC_Eau_Eau)));
                    Qcons = Qfou / K + Pabs_pleine_charge;
                }
                else //Prise en compte des cycles
                {
                    double Qint_min = Qpc_min / P_p;
                    // This reduces to Qint_min × load / LR.
                    Qcons = Qint_min * (1 - ((mLRContmin_PAC_Eau_Eau - Taux_charge_sortie) / mLRContmin_PAC_Eau_Eau));

                    // Taux de charge de la PAC
                    double Tx_1 = Taux_charge_sortie_c;
                    double Tx_2 = 1 - Tx_1;
                    double Tx_3 = (1 - Tx_2) * Tx_2;
                    double Cnn_T_inter = 26; // constante eau-eau
                    // The cycling loss peaks at Tx_1 = 0.5, where it is 0.25 × 0.5 / 26 ≈ 0.48 %
                    // of Qint_min. It is zero at Tx_1 = 0 and 1.
                    double Qpert = Qint_min * (0.5 * Tx_3 / Cnn_T_inter);
                    Qcons = Qcons + Pabs_pleine_charge + Qpert;
                }

                _ = Qfou / Qcons;
                // Condenser heat is source heat plus electricity.
                Qfou_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Math.Max(0, (Qfou + Qcons));
            }

            // attributions des résultats. 

            Qcons_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Qcons;
            Tcharge_PAC_Eau_Eau = Taux_charge_sortie;
            Rpuis_dispo_PAC_Eau_Eau = 1 - Taux_charge_sortie;
            // Negative because this heat is taken out of zone 1.
            Qsout_PAC_Eau_Eau = -_Data.Rdim_PAC_Eau_Eau * Qfou; // - pour tenir compte de la sortie de ball

            // Circulator energy is proportional to the load ratio.
            Waux_pro_PAC_Eau_Eau = Taux_charge_sortie * _Data.Pcircu_PAC_Eau_Eau;
        }

        #endregion

        #region Run_PAC_CO2_ECS

        /// <summary>
        /// Méthode pour calculer les caractéristiques de fonctionnement de la PAC CO2 en ECS.
        /// </summary>

        private void Calcul_puissance_fournie_PAC_CO2_ECS(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {

            double Qfou;
            double Qcons;

            double Taux_charge_sortie=0;

            TableauGenereValTempAmont = TableauValTempAmont_PAC_CO2;
            TableauGenereValTempAval = TableauValTempAval_PAC_CO2;

            // Définition QreqAct

            Qreq_act = ipQreq / _Data.Rdim_PAC_CO2;

            // The pivot is written as [2, 2] here rather than through Ind_pivot_*. Those fields
            // hold the water-to-water pivot (4,1) once initialisation is done. With the default
            // rate of 0.02, the standby draw is 2 % of the pivot Pabs: 0.02 × 2000 W gives 40 W.
            double Pabs_pleine_charge = mTaux_PAC_CO2 * TableauPabs_PAC_CO2[2, 2];

            if (Qreq_act == 0)
            {
                Taux_charge_sortie = 0;
                Qcons = Pabs_pleine_charge;
                Qfou = 0;
            }
            else
            {
                // Recuperation des valeurs de Pabs_pc et COP_pc par interpolation.

                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_CO2, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_CO2, ipTheta_amont, ipTheta_aval);


                double Qpc = COP_pc * Pabs_pc;
                // CO2 capacity is COP × Pabs with no tank limit. Anything beyond the direct
                // request is charged into the tank.
                Qfou = Math.Min(Qreq_act, Qpc);

                double Qpc_min = mLRContmin_PAC_CO2 * Qpc; // Dans le cas d'un fonctionnement continu à charge partielle requete inf a la pc mini du produit

                Taux_charge_sortie = Qfou / Qpc;


                double Taux_charge_sortie_c = Qfou / Qpc_min;
                double Pabs_cpc = Pabs_pc - Pabs_pleine_charge;
                 double CCP = mLRContmin_PAC_CO2 * Pabs_cpc * mCCP_LRContmin_PAC_CO2 /
                             (mLRContmin_PAC_CO2 * Pabs_pc - mCCP_LRContmin_PAC_CO2 * Pabs_pleine_charge);
                double K_cpc = Qpc / Pabs_cpc;
                double P_p = K_cpc * CCP;
                double K;


                if ((_Data.Statut_Fonct_Part_PAC_CO2 == MELMELORBionic_Data.E_Valeur_Declaree_Defaut.Valeur_Declaree) &&
                    (_Data.Fonctionnement_Compresseur_PAC_CO2 ==
                     MELMELORBionic_Data.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur) &&
                    (Qfou >= Qpc_min)) // On respecte la pc mini du produit

                {
                    //calcul de la consommation en mode continu
                    K = K_cpc * (1 + (CCP - 1) * ((1 - Taux_charge_sortie) / (1 - mLRContmin_PAC_CO2))); // Puissance tenant compte des pertes à  charge partielle
                    Qcons = Qfou / K + Pabs_pleine_charge;
                }
                else // Prise en compte des cycles
                {
                    double Qint_min = Qpc_min / P_p;
                    Qcons = Qint_min * (1 - ((mLRContmin_PAC_CO2 - Taux_charge_sortie) / mLRContmin_PAC_CO2));

                    //pertes modulation

                    double Tx_1 = Taux_charge_sortie_c;
                    double Tx_2 = 1 - Tx_1;
                    double Tx_3 = (1 - Tx_2) * Tx_2;

                    double Cnn_T_inter = 26; // Constante CO2
                    double Qpert = Qint_min * (0.5 * Tx_3 / Cnn_T_inter);
                    Qcons = Qcons + Pabs_pleine_charge + Qpert;
                }

                double Rdim_sys = Qfou / Qcons;
            }

            // attributions des résultats. 

            Qcons_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qcons;
            Qfou_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qfou;
            // Direct demand is served first and the rest goes to the tank. The served part is
            // taken off the DHW energy carried to the next hour.
            Qfou_inst_PAC_CO2 = Math.Min(Qreq_inst_PAC_CO2, Qfou_PAC_CO2);
            Qfou_ball_PAC_CO2 = Qfou_PAC_CO2 - Qfou_inst_PAC_CO2;
            Qw_sto_unit_report = Math.Max(0, (Qw_sto_unit_report - Qfou_inst_PAC_CO2));

            Tcharge_PAC_CO2 = Taux_charge_sortie;
            Rpuis_dispo_PAC_CO2 = 1 - Taux_charge_sortie;
        }

        #endregion

        #endregion

        #region Run_PAC_Ch

        #region Run_PAC_Eau_Eau_Ch

        /// <summary>
        /// Méthode pour calculer les caractéristiques de fonctionnement de la PAC Eau-Eau en chauffage.
        /// </summary>

        private void Calcul_puissance_fournie_PAC_Eau_Eau_Ch(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {

            double Qfou;
            double Qcons;

            double Taux_charge_sortie = 0;
            double Num_mod_cop;

            TableauGenereValTempAmont = TableauValTempAmont_PAC_Eau_Eau;
            TableauGenereValTempAval = TableauValTempAval_PAC_Eau_Eau;

            // Définition QreqAct
            Qreq_act = ipQreq / _Data.Rdim_PAC_Eau_Eau;

            double Pabs_pleine_charge = mTaux_PAC_Eau_Eau * TableauPabs_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll];

            // A zero request, no remaining pump capacity, or no room in zones 3-4 plus no direct
            // heating need all skip the pump model. Unlike the DHW variant, no standby draw is
            // charged in this case.
            if (Qreq_act == 0 || Rpuis_dispo_PAC_Eau_Eau == 0 || (Qfou_ball_max_PAC_Eau_Eau + Qrest_ch == 0))  // Ajout condition Qfou_ball_max_PAC_Eau_Eau= 0

            // Sortie de la fonction si besoin modélisé est nul ou circulateur à 0% de débit ou puissance ball=0
            {
                Taux_charge_sortie = 0;
                Qcons = 0;
                Qfou = 0;
            }
            else
            {
                // Recuperation des valeurs de Pabs_pc et COP_pc par interpolation.


                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_Eau_Eau, ipTheta_amont, ipTheta_aval);

                // Calculer Qpc sur base d'une limitation de Qfou à Qfou_ball_max
                // Qfou= Q_pleine charge + puis_abs / Rdim
                double Qpc_init = Math.Min((COP_pc * Pabs_pc), (Qfou_ball_max_PAC_Eau_Eau+Qrest_ch) / _Data.Rdim_PAC_Eau_Eau) / COP_pc;
                Num_mod_cop = Pabs_pc * (COP_pc - 1);
                // Deuxieme interpolation necessaire par raport aux pertes de chaque point de la grille
                double Qpc = Qpc_init * (COP_pc - 1);

                // Qfou = Qcons + Qpertes
                Qfou = Math.Min(Qreq_act, Qpc); //On suprime les pertes numeriques
                // The water-to-water pump is limited to the share of capacity the DHW run left
                // unused.
                Qfou = Math.Min(Num_mod_cop * Rpuis_dispo_PAC_Eau_Eau, Qfou);

                // Min permet un cas ou l'on peut fournir mais le complementaire n'est pas dispo cf p89 
                // Calcul taux de charge

                //calcul paramètres du produit

                double Qpc_min = mLRContmin_PAC_Eau_Eau * Num_mod_cop; // Dans le cas d'un fonctionnement continu à charge partielle requete inf a la pc mini du produit
                Taux_charge_sortie = Qfou / Num_mod_cop;
                double Taux_charge_sortie_c = Qfou / Qpc_min;
                double Pabs_cpc = Pabs_pc - Pabs_pleine_charge;
                double CCP = mLRContmin_PAC_Eau_Eau * Pabs_cpc * mCCP_LRContmin_PAC_Eau_Eau /
                             (mLRContmin_PAC_Eau_Eau * Pabs_pc - mCCP_LRContmin_PAC_Eau_Eau * Pabs_pleine_charge);
                double K_cpc = Num_mod_cop / Pabs_cpc;
                double P_p = K_cpc * CCP;

                //choix methode cas fonct continu  ou cas cycle

                if ((_Data.Statut_Fonct_Part_PAC_Eau_Eau == MELMELORBionic_Data.E_Valeur_Declaree_Defaut.Valeur_Declaree) &&
                    (_Data.Fonctionnement_Compresseur_PAC_Eau_Eau ==
                     MELMELORBionic_Data.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur) &&
                    (Qfou >= Qpc_min)) // On respecte la pc mini du produit  
                {
                    double K = K_cpc * (1 + (CCP - 1) * ((1 - Taux_charge_sortie) / (1 - mLRContmin_PAC_Eau_Eau)));
                    Qcons = Qfou / K;
                }
                else //Prise en compte des cycles
                {
                    double Qint_min = Qpc_min / P_p;
                    Qcons = Qint_min * (1 - ((mLRContmin_PAC_Eau_Eau - Taux_charge_sortie) / mLRContmin_PAC_Eau_Eau));

                    // Taux de charge de la PAC
                    double Tx_1 = Taux_charge_sortie_c;
                    double Tx_2 = 1 - Tx_1;
                    double Tx_3 = (1 - Tx_2) * Tx_2;
                    double Cnn_T_inter = 26; // constante eau-eau
                    double Qpert = Qint_min * (0.5 * Tx_3 / Cnn_T_inter);
                    Qcons = Qcons + Qpert;
                }

                _ = Qfou / Qcons;
            }

            // attributions des résultats. 

            Qcons_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Qcons;
            Qfou_PAC_Eau_Eau = _Data.Rdim_PAC_Eau_Eau * Math.Max(0, (Qfou + Qcons)); // Bug B3501
            // Condenser heat covers direct heating first, and any surplus goes into zone 3.
            Qfou_inst_PAC_Eau_Eau = Math.Min(Qrest_ch, Qfou_PAC_Eau_Eau);
            Qfou_ball_PAC_Eau_Eau = Qfou_PAC_Eau_Eau - Qfou_inst_PAC_Eau_Eau;
            Qrest_ch = Qrest_ch - Qfou_inst_PAC_Eau_Eau;
            Qsout_PAC_Eau_Eau = -_Data.Rdim_PAC_Eau_Eau * Qfou; // - pour tenir compte de la sortie de ball

            Tcharge_PAC_Eau_Eau = Taux_charge_sortie;

            Waux_pro_PAC_Eau_Eau = Taux_charge_sortie * _Data.Pcircu_PAC_Eau_Eau;
        }

        #endregion

        #region Run_PAC_CO2_Ch

        /// <summary>
        /// Méthode pour calculer les caractéristiques de fonctionnement de la PAC CO2 en chauffage.
        /// </summary>

        private void Calcul_puissance_fournie_PAC_CO2_Ch(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {

            double Qfou;
            double Qcons;

            double Taux_charge_sortie=0;

            TableauGenereValTempAmont = TableauValTempAmont_PAC_CO2;
            TableauGenereValTempAval = TableauValTempAval_PAC_CO2;

            // Définition QreqAct

            Qreq_act = ipQreq / _Data.Rdim_PAC_CO2;

            double Pabs_pleine_charge = mTaux_PAC_CO2 * TableauPabs_PAC_CO2[2, 2];

            if (Qreq_act == 0 || Rpuis_dispo_PAC_CO2 == 0)
            {
                Taux_charge_sortie = 0;
                Qcons = 0;
                Qfou = 0;
            }
            else
            {
                // Recuperation des valeurs de Pabs_pc et COP_pc par interpolation.

                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance_PAC_CO2, ipTheta_amont, ipTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs_PAC_CO2, ipTheta_amont, ipTheta_aval);


                double Qpc = COP_pc * Pabs_pc;
                // CO2 capacity is reduced by Rpuis_dispo_PAC_CO2, which keeps the value of 1 set
                // at the start of the hour unless the DHW run lowered it.
                Qfou = Math.Min(Qreq_act, Qpc*Rpuis_dispo_PAC_CO2 );
                
                double Qpc_min = mLRContmin_PAC_CO2 * Qpc; // Dans le cas d'un fonctionnement continu à charge partielle requete inf a la pc mini du produit
                Taux_charge_sortie = Qfou / Qpc;


                double Taux_charge_sortie_c = Qfou / Qpc_min;
                double Pabs_cpc = Pabs_pc - Pabs_pleine_charge;
                double CCP = mLRContmin_PAC_CO2 * Pabs_cpc * mCCP_LRContmin_PAC_CO2 /
                            (mLRContmin_PAC_CO2 * Pabs_pc - mCCP_LRContmin_PAC_CO2 * Pabs_pleine_charge);
                double K_cpc = Qpc / Pabs_cpc;
                double P_p = K_cpc * CCP;
                double K;


                if ((_Data.Statut_Fonct_Part_PAC_CO2 == MELMELORBionic_Data.E_Valeur_Declaree_Defaut.Valeur_Declaree) &&
                    (_Data.Fonctionnement_Compresseur_PAC_CO2 ==
                     MELMELORBionic_Data.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur) &&
                    (Qfou >= Qpc_min)) // On respecte la pc mini du produit

                {
                    //calcul de la consommation en mode continu
                    K = K_cpc * (1 + (CCP - 1) * ((1 - Taux_charge_sortie) / (1 - mLRContmin_PAC_CO2)));                  // Puissance tenant compte des pertes à  charge partielle
                    Qcons = Qfou / K;
                }
                else // Prise en compte des cycles
                {
                    double Qint_min = Qpc_min / P_p;
                    Qcons = Qint_min * (1 - ((mLRContmin_PAC_CO2 - Taux_charge_sortie) / mLRContmin_PAC_CO2));

                    //pertes modulation

                    double Tx_1 = Taux_charge_sortie_c;
                    double Tx_2 = 1 - Tx_1;
                    double Tx_3 = (1 - Tx_2) * Tx_2;

                    double Cnn_T_inter = 26; // Constante CO2
                    double Qpert = Qint_min * (0.5 * Tx_3 / Cnn_T_inter);
                    Qcons = Qcons + Qpert;
                }

                double Rdim_sys = Qfou / Qcons;
            }

            // attributions des résultats. 

            Qcons_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qcons;
            Qfou_PAC_CO2 = _Data.Rdim_PAC_CO2 * Qfou;
            Qfou_inst_PAC_CO2 = Math.Min(Qreq_inst_PAC_CO2, Qfou_PAC_CO2);
            Qfou_ball_PAC_CO2 = Qfou_PAC_CO2 - Qfou_inst_PAC_CO2;
            Qrest_ch = Qrest_ch - Qfou_inst_PAC_CO2;
     

            Tcharge_PAC_CO2 = Taux_charge_sortie;
        }
        #endregion

        #endregion

        #endregion

        #region Chargement_Preparation_Fichiers

        #region Code_Generique

        // La matrice sera en double mais le tableau avec lequel on doit interpoler est donc aussi en double	 

        /// <summary>
        /// Méthode générique permettant de charger un fichier txt contenant une matrice de string dans un tableau en attribuant le type correspondant au format T
        /// </summary>
        /// <param name="ipMatriceTexte">Matrice en format string</param>

        private T[,] LireMatriceTexte<T>(string ipMatriceTexte)
        {
            T[,] mMatriceRetour;
            if (!string.IsNullOrEmpty(ipMatriceTexte))
            {
                // Rows are separated by ';' and values by one space. The column count comes from
                // the first row. Shorter later rows leave zeros, and empty text gives null.
                string[] lignes = ipMatriceTexte.Split(';');
                int nbColonnes = lignes[0].Trim().Split(' ').Length;
                mMatriceRetour = new T[lignes.Length, nbColonnes];

                for (int i = 0; i < lignes.Length; i++)
                {
                    string[] valeurs = lignes[i].Trim().Split(' ');
                    for (int j = 0; j < valeurs.Length; j++)
                    {
                        mMatriceRetour[i, j] = ConvertirChaine<T>(valeurs[j]);
                    }
                }
            }
            else
            {
                mMatriceRetour = null;
            }
            return mMatriceRetour;
        }

        /// <summary>
        /// Méthode permettant de convertir la chaine de caractère en double (ou en int)
        /// </summary>
        private T ConvertirChaine<T>(string ipChaine)
        {
            T mValeurRetour;
            if (typeof(T) == typeof(double))
            {
                double mValeurDouble;
                // The value is first tried in the current culture, then with each decimal
                // separator swapped. Anything unparseable becomes 0, which later counts as an
                // empty cell.
                if (!double.TryParse(ipChaine, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, out mValeurDouble)) // TryParse essaie de convertir la chaine mais renvoi 0 si cela échoue.
                {
                    if (!double.TryParse(ipChaine.Replace('.', ','), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, out mValeurDouble))
                    {
                        if (!double.TryParse(ipChaine.Replace(',', '.'), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, out mValeurDouble))
                        {
                            mValeurDouble = 0;
                        }
                    }
                }
                mValeurRetour = (T)(object)mValeurDouble;
            }
            else if (typeof(T) == typeof(int))
            {
                int mValeurInt;
                if (!int.TryParse(ipChaine, out mValeurInt)) mValeurInt = 0;
                mValeurRetour = (T)(object)mValeurInt;
            }
            else
            {
                mValeurRetour = default(T);
            }
            return mValeurRetour;
        }

        /// <summary>
        /// Méthode pour annuler tous les termes d'une matrice sauf le pivot
        /// </summary>
        /// <param name="iopMatrice">Matrice</param>
        private void MettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
            for (int i = 0; i < iopMatrice.GetLength(0); i++)
            {
                for (int j = 0; j < iopMatrice.GetLength(1); j++)
                {
                    // Si pas le Pivot
                    if (i != Ind_pivot_lign || j != Ind_pivot_coll)
                        iopMatrice[i, j] = 0;
                }
            }
        }



        #endregion

        #region Code_PAC_Eau_Eau

        // On choisi de considéré les vals Val_Cop, val_pabs et Statut_val_pivot ont priorités des deux méthodes.

        /// <summary>
        /// Méthode pour charger les fichiers de la PAC Eau_Eau 
        /// </summary>
        protected void InitialiserMatriceDepuisEntreePacEauEau()
        {
            // (4,1) is the 45 °C supply row and the 8.5 °C source column.
            Ind_pivot_lign = 4;
            Ind_pivot_coll = 1;

            // Si déclaratoire on met les valeurs déclarées dans la matrice Pnom
            if (_Data.Statut_Donnee_PAC_Eau_Eau == MELMELORBionic_Data.E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                _TableauPabs_PAC_Eau_Eau = new double[7, 6];
                if (_Data.Val_Pabs_PAC_Eau_Eau <= 0)
                {
                    throw new Exception(string.Format("La valeur Val_Pabs_PAC_Eau_Eau de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                }
                // Declared Pabs is in kW, so the pivot is stored in W.
                _TableauPabs_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll] = _Data.Val_Pabs_PAC_Eau_Eau * 1000;

                _TableauPerformance_PAC_Eau_Eau = new double[7, 6];

                // On remplace la valeur du pivot de la matrice COP sauf si le statut_val_pivot est "val_par_défault"
                if (_Data.Statut_Val_Pivot_PAC_Eau_Eau == MELMELORBionic_Data.E_Valeur_Declaree_Defaut_COP.Valeur_Declaree)
                {
                    if (_Data.Val_Cop_PAC_Eau_Eau <= 0)
                    {
                        throw new Exception(string.Format("La valeur Val_Cop_PAC_Eau_Eau de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                    }
                    // A declared COP gets a 20 % penalty and a cap. 4 gives 3.2, while 5 gives
                    // 4.0, which is capped to 3.7. The default is 3.7 × 0.8 = 2.96.
                    _TableauPerformance_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll] = Math.Min(_Data.Val_Cop_PAC_Eau_Eau * 0.8, Val_util_max_PAC_Eau_Eau) ;
                }
                else // Sinon on met les constantes pour le COP
                {
                    _TableauPerformance_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll] = Val_util_max_PAC_Eau_Eau * 0.8 ;
                }
                _TableauCOR_PAC_Eau_Eau = new double[7, 6];
            }

            // Si valeurs certifiées
            else
            {
                // On paramètre l'importation de la matrice Pabs_PAC_Eau_Eau on vérifie si le fichier est vide et on le remplit avec des double
                if (_TableauPabs_PAC_Eau_Eau == null)
                {
                    _TableauPabs_PAC_Eau_Eau = LireMatriceTexte<double>(_Data.Pabs_PAC_Eau_Eau);

                    // Si Temp_caract de testCSTB = Temp_caract de la machine, alors toutes les valeurs restantes de la matrice sont mises à 0.
                    if (_Data.Theta_Amont_PAC_Eau_Eau == MELMELORBionic_Data.E_Temperatures_Amont_PAC_Eau_Eau.Huit_et_demi_celsius && _Data.Theta_Aval_PAC_Eau_Eau == MELMELORBionic_Data.E_Temperatures_Aval_PAC_Eau_Eau.Quarante_cinq_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs_PAC_Eau_Eau);
                    }
                }

                // Si la matrice des Pcap est en valeurs 0 on associe les matrices normalisées avec en pivot la matrice des pabs
                if (_TableauPerformance_PAC_Eau_Eau == null)
                {
                    _TableauPerformance_PAC_Eau_Eau = LireMatriceTexte<double>(_Data.Performance_PAC_Eau_Eau);

                    // Si Temp_caract de testCSTB = Temp_caract de la machine, alors toutes les valeurs restantes de la matrice sont mises à 0.
                    if (_Data.Theta_Amont_PAC_Eau_Eau == MELMELORBionic_Data.E_Temperatures_Amont_PAC_Eau_Eau.Huit_et_demi_celsius && _Data.Theta_Aval_PAC_Eau_Eau == MELMELORBionic_Data.E_Temperatures_Aval_PAC_Eau_Eau.Quarante_cinq_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance_PAC_Eau_Eau);
                    }
                }

                // Si la matrice COR est en valeurs 0 on associe les matrices normalisées
                if (_TableauCOR_PAC_Eau_Eau == null)
                {
                    _TableauCOR_PAC_Eau_Eau = LireMatriceTexte<double>(_Data.COR_PAC_Eau_Eau);

                    // Si Temp_caract de testCSTB = Temp_caract de la machine, alors toutes les valeurs restantes de la matrice sont mises à 0.
                    if (_Data.Theta_Amont_PAC_Eau_Eau == MELMELORBionic_Data.E_Temperatures_Amont_PAC_Eau_Eau.Huit_et_demi_celsius && _Data.Theta_Aval_PAC_Eau_Eau == MELMELORBionic_Data.E_Temperatures_Aval_PAC_Eau_Eau.Quarante_cinq_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR_PAC_Eau_Eau);
                    }
                }
            }
        }

        /// <summary>
        /// Méthode pour vérifier les fichiers de la PAC Eau_Eau  
        /// </summary>
        protected void VerifierEntreePacEauEau()
        {
            if (_TableauCOR_PAC_Eau_Eau == null || _TableauPerformance_PAC_Eau_Eau == null || _TableauPabs_PAC_Eau_Eau == null)
            {
                throw new Exception(string.Format("Au moins une matrice d'entrée de la PAC Eau/Eau dans {0} n'est pas spécifiée", _Data.Name));
            }
            if (_TableauPerformance_PAC_Eau_Eau.GetLength(0) != 7)
            {
                throw new Exception(string.Format("La matrice Performance_PAC_Eau_Eau dans {0} doit comporter 7 lignes.", _Data.Name));
            }
            if (_TableauPerformance_PAC_Eau_Eau.GetLength(1) != 6)
            {
                throw new Exception(string.Format("La matrice Performance_PAC_Eau_Eau dans {0} doit comporter 6 colonnes.", _Data.Name));
            }
            if (_TableauPabs_PAC_Eau_Eau.GetLength(0) != 7)
            {
                throw new Exception(string.Format("La matrice Pabs_PAC_Eau_Eau dans {0} doit comporter 7 lignes.", _Data.Name));
            }
            if (_TableauPabs_PAC_Eau_Eau.GetLength(1) != 6)
            {
                throw new Exception(string.Format("La matrice Pabs_PAC_Eau_Eau dans {0} doit comporter 6 colonnes.", _Data.Name));
            }
            if (_TableauCOR_PAC_Eau_Eau.GetLength(0) != 7)
            {
                throw new Exception(string.Format("La matrice COR_PAC_Eau_Eau dans {0} doit comporter 7 lignes.", _Data.Name));
            }
            if (_TableauCOR_PAC_Eau_Eau.GetLength(1) != 6)
            {
                throw new Exception(string.Format("La matrice COR_PAC_Eau_Eau dans {0} doit comporter 6 colonnes.", _Data.Name));
            }

            if (_Data.Statut_Donnee_PAC_Eau_Eau == MELMELORBionic_Data.E_Existe_Valeur_Certifiee_Mesuree.Val_Perf_Certifiee_ou_Mesuree)
            {
                // Certified data must state its characteristic temperatures, because they select
                // which cells may hold values.
                if (_Data.Theta_Amont_PAC_Eau_Eau == 0 || _Data.Theta_Aval_PAC_Eau_Eau == 0)
                {
                    throw new Exception(string.Format("Une des balises Theta_Amont_PAC_Eau_Eau ou Theta_Aval_PAC_Eau_Eau dans {0} n'est pas spécifiée", _Data.Name));
                }
            }
        }

        #endregion

        #region Chargement_Preparation_PAC_CO2
        /// <summary>
        /// Méthode pour charger les fichiers de la PAC CO2
        /// </summary>
        protected void InitialiserMatriceDepuisEntreePacCO2()
        {
            // (2,2) is the 15 °C supply row and the 7 °C source column.
            Ind_pivot_lign = 2;
            Ind_pivot_coll = 2;
            // Si déclaratoire on met les valeurs déclarées dans la matrice Pnom
            if (_Data.Statut_Donnee_PAC_CO2 == MELMELORBionic_Data.E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                _TableauPabs_PAC_CO2 = new double[6, 5];
                if (_Data.Val_Pabs_PAC_CO2 <= 0)
                {
                    throw new Exception(string.Format("La valeur Val_Pabs_PAC_CO2 de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                }
                _TableauPabs_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll] = _Data.Val_Pabs_PAC_CO2 * 1000;

                _TableauPerformance_PAC_CO2 = new double[6, 5];

                // On remplace la valeur du pivot de la matrice COP sauf si le statut_val_pivot est "val_par_défault"
                if (_Data.Statut_Val_Pivot_PAC_CO2 == MELMELORBionic_Data.E_Valeur_Declaree_Defaut_COP.Valeur_Declaree)
                {
                    if (_Data.Val_Cop_PAC_CO2 <= 0)
                    {
                        throw new Exception(string.Format("La valeur Val_Cop_PAC_CO2 de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                    }
                    // A CO2 COP gets the same 20 % penalty, capped at 2.2. The default is 1.76.
                    _TableauPerformance_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll] = Math.Min(_Data.Val_Cop_PAC_CO2 * 0.8, Val_util_max_PAC_CO2);
                }
                else // Sinon on met les constantes pour le COP
                {
                    _TableauPerformance_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll] = Val_util_max_PAC_CO2 * 0.8;
                }
                _TableauCOR_PAC_CO2 = new double[6, 5];
            }

            // Si valeurs certifiées
            else
            {
                // On paramètre l'importation de la matrice Pabs_PAC_CO2 on vérifie si le fichier est vide et on le remplit avec des double
                if (_TableauPabs_PAC_CO2 == null)
                {
                    _TableauPabs_PAC_CO2 = LireMatriceTexte<double>(_Data.Pabs_PAC_CO2);

                    // Si Temp_caract de testCSTB = Temp_caract de la machine, alors toutes les valeurs restantes de la matrice sont mises à 0.
                    if (_Data.Theta_Amont_PAC_CO2 == MELMELORBionic_Data.E_Temperatures_Amont_PAC_CO2.Sept_celsius && _Data.Theta_Aval_PAC_CO2 == MELMELORBionic_Data.E_Temperatures_Aval_PAC_CO2.Quinze_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs_PAC_CO2);
                    }
                }

                // Si la matrice des Pcap est en valeurs 0 on associe les matrices normalisées avec en pivot la matrice des pabs
                if (_TableauPerformance_PAC_CO2 == null)
                {
                    _TableauPerformance_PAC_CO2 = LireMatriceTexte<double>(_Data.Performance_PAC_CO2);

                    // Si Temp_caract de testCSTB = Temp_caract de la machine, alors toutes les valeurs restantes de la matrice sont mises à 0.

                    if (_Data.Theta_Amont_PAC_CO2 == MELMELORBionic_Data.E_Temperatures_Amont_PAC_CO2.Sept_celsius && _Data.Theta_Aval_PAC_CO2 == MELMELORBionic_Data.E_Temperatures_Aval_PAC_CO2.Quinze_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance_PAC_CO2);
                    }
                }

                // Si la matrice COR est en valeurs 0 on associe les matrices normalisées
                if (_TableauCOR_PAC_CO2 == null)
                {
                    _TableauCOR_PAC_CO2 = LireMatriceTexte<double>(_Data.COR_PAC_CO2);

                    // Si Temp_caract de testCSTB = Temp_caract de la machine, alors toutes les valeurs restantes de la matrice sont mises à 0.
                    if (_Data.Theta_Amont_PAC_CO2 == MELMELORBionic_Data.E_Temperatures_Amont_PAC_CO2.Sept_celsius && _Data.Theta_Aval_PAC_CO2 == MELMELORBionic_Data.E_Temperatures_Aval_PAC_CO2.Quinze_celsius)
                    {
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR_PAC_CO2);
                    }
                }
            }
        }
        /// <summary>
        /// Méthode pour vérifier les fichiers de la PAC CO2  
        /// </summary>
        protected void VerifierEntreePacCO2()    // Voir si les fichiers entrés sont conformes à la strucutre souhaité (5 colonnes 6 lignes)
        {
            if (_TableauCOR_PAC_CO2 == null || _TableauPerformance_PAC_CO2 == null || _TableauPabs_PAC_CO2 == null)
            {
                throw new Exception(string.Format("Au moins une matrice d'entrée de la PAC CO2 dans {0} n'est pas spécifiée", _Data.Name));
            }
            if (_TableauPerformance_PAC_CO2.GetLength(0) != 6)
            {
                throw new Exception(string.Format("La matrice Performance_PAC_CO2 dans {0} doit comporter 6 lignes.", _Data.Name));
            }
            if (_TableauPerformance_PAC_CO2.GetLength(1) != 5)
            {
                throw new Exception(string.Format("La matrice Performance_PAC_CO2 dans {0} doit comporter 5 colonnes.", _Data.Name));
            }
            if (_TableauPabs_PAC_CO2.GetLength(0) != 6)
            {
                throw new Exception(string.Format("La matrice Pabs_PAC_CO2 dans {0} doit comporter 6 lignes.", _Data.Name));
            }
            if (_TableauPabs_PAC_CO2.GetLength(1) != 5)
            {
                throw new Exception(string.Format("La matrice Pabs_PAC_CO2 dans {0} doit comporter 5 colonnes.", _Data.Name));
            }
            if (_TableauCOR_PAC_CO2.GetLength(0) != 6)
            {
                throw new Exception(string.Format("La matrice COR_PAC_CO2 dans {0} doit comporter 6 lignes.", _Data.Name));
            }
            if (_TableauCOR_PAC_CO2.GetLength(1) != 5)
            {
                throw new Exception(string.Format("La matrice COR_PAC_CO2 dans {0} doit comporter 5 colonnes.", _Data.Name));
            }

            if (_Data.Statut_Donnee_PAC_CO2 == MELMELORBionic_Data.E_Existe_Valeur_Certifiee_Mesuree.Val_Perf_Certifiee_ou_Mesuree)
            {
                if (_Data.Theta_Amont_PAC_CO2 == 0 || _Data.Theta_Aval_PAC_CO2 == 0)
                {
                    throw new Exception(string.Format("Une des balises Theta_Amont_PAC_CO2 ou Theta_Aval_PAC_CO2 dans {0} n'est pas spécifiée", _Data.Name));
                }
            }
        }
        #endregion

        #region Construction_PAC_CO2
        /// <summary>
        /// Méthode pour construire les matrices COP et Pabs de manière identique en excel
        /// </summary>
        protected void Construire_Matrices_COP_Pabs_PAC_CO2()
        {
            // Matrice de PAC CO2 construite à partir de donnée déclaratoires
            if (_Data.Statut_Donnee_PAC_CO2 == MELMELORBionic_Data.E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                // Pour simplifier l'écriture on associe les valeurs du pivot (Matrice pabs et performance)
                double Pnom = _TableauPerformance_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll];
                // Declared data builds the whole grid from the pivot. Columns are scaled by source
                // temperature and rows by supply temperature.
                TableauPerformance_PAC_CO2 = new double[,]
                {
                {0.5 * Pnom * Cnn_COP_av_15_2, 0.8 * Pnom * Cnn_COP_av_15_2, Pnom * Cnn_COP_av_15_2,Pnom * Cnn_COP_am_7_20 * Cnn_COP_av_15_2, Pnom * Cnn_COP_am_7_35 * Cnn_COP_av_15_2},
                {0.5 * Pnom * Cnn_COP_av_15_10, 0.8 * Pnom * Cnn_COP_av_15_10, Pnom * Cnn_COP_av_15_10,Pnom * Cnn_COP_am_7_20 * Cnn_COP_av_15_10, Pnom * Cnn_COP_am_7_35 * Cnn_COP_av_15_10},
                {0.5 * Pnom , 0.8 * Pnom , Pnom ,Pnom * Cnn_COP_am_7_20 , Pnom * Cnn_COP_am_7_35 },
                {0.5 * Pnom * Cnn_COP_av_15_20, 0.8 * Pnom * Cnn_COP_av_15_20, Pnom * Cnn_COP_av_15_20,Pnom * Cnn_COP_am_7_20 * Cnn_COP_av_15_20, Pnom * Cnn_COP_am_7_35 * Cnn_COP_av_15_20},
                {0.5 * Pnom * Cnn_COP_av_15_26, 0.8 * Pnom * Cnn_COP_av_15_26, Pnom * Cnn_COP_av_15_26,Pnom * Cnn_COP_am_7_20 * Cnn_COP_av_15_26, Pnom * Cnn_COP_am_7_35 * Cnn_COP_av_15_26},
                {0.5 * Pnom * Cnn_COP_av_15_50, 0.8 * Pnom * Cnn_COP_av_15_50, Pnom * Cnn_COP_av_15_50,Pnom * Cnn_COP_am_7_20 * Cnn_COP_av_15_50, Pnom * Cnn_COP_am_7_35 * Cnn_COP_av_15_50}
                };

                double PAbsnom = _TableauPabs_PAC_CO2[Ind_pivot_lign, Ind_pivot_coll];
                TableauPabs_PAC_CO2 = new double[,]
                {
                {PAbsnom * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_2, PAbsnom * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_2, PAbsnom * Cnn_Pabs_av_15_2,PAbsnom * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_2, PAbsnom * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_2},
                {PAbsnom * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_10, PAbsnom * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_10, PAbsnom * Cnn_Pabs_av_15_10,PAbsnom * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_10, PAbsnom * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_10},
                {PAbsnom * Cnn_Pabs_am_7_moins7, PAbsnom * Cnn_Pabs_am_7_2, PAbsnom,PAbsnom * Cnn_Pabs_am_7_20 , PAbsnom * Cnn_Pabs_am_7_35 },
                {PAbsnom * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_20, PAbsnom * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_20, PAbsnom * Cnn_Pabs_av_15_20,PAbsnom * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_20, PAbsnom * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_20},
                {PAbsnom * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_26, PAbsnom * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_26, PAbsnom * Cnn_Pabs_av_15_26,PAbsnom * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_26, PAbsnom * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_26},
                {PAbsnom * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_50, PAbsnom * Cnn_Pabs_am_7_2 * Cnn_Pabs_av_15_50, PAbsnom * Cnn_Pabs_av_15_50,PAbsnom * Cnn_Pabs_am_7_20 * Cnn_Pabs_av_15_50, PAbsnom * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_50}
                };
            }
            // Matrice de PAC CO2 construite à partir de donnée certifiées
            else
            {
                // 0. On extrait les conditions nominales des matrices sous furme d'array
                double[] Temps_amont_PAC_CO2_extrait = ExtraireTemps_Amont_PAC_CO2((int)_Data.Theta_Amont_PAC_CO2);
                double[] Temps_aval_PAC_CO2_extrait = ExtraireTemps_Aval_PAC_CO2((int)_Data.Theta_Aval_PAC_CO2);

                // 0.5 On vérifie la concordance entre les entrées utilisateurs et les valeurs entrées en balises
                if (!VerifierValeursDefautsPacCO2(_TableauPerformance_PAC_CO2, TableauValTempAval_PAC_CO2, TableauValTempAmont_PAC_CO2, Temps_aval_PAC_CO2_extrait, Temps_amont_PAC_CO2_extrait))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Performance_PAC_CO2 en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }
                if (!VerifierValeursDefautsPacCO2(_TableauPabs_PAC_CO2, TableauValTempAval_PAC_CO2, TableauValTempAmont_PAC_CO2, Temps_aval_PAC_CO2_extrait, Temps_amont_PAC_CO2_extrait))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Pabs_PAC_CO2 en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }
                if (!VerifierValeursDefautsPacCO2(_TableauCOR_PAC_CO2, TableauValTempAval_PAC_CO2, TableauValTempAmont_PAC_CO2, Temps_aval_PAC_CO2_extrait, Temps_amont_PAC_CO2_extrait))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice COR_PAC_CO2 en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                // 1. On associe à la matrice des PAC CO2 les valeurs du fichier d'entree de l'utilisateur.
                // Matrice Pabs
                for (int i = 0; i < TableauPabs_PAC_CO2.GetLength(0); i++)
                    for (int j = 0; j < TableauPabs_PAC_CO2.GetLength(1); j++)
                    {
                        TableauPabs_PAC_CO2[i, j] = _TableauPabs_PAC_CO2[i, j];
                    }

                // Matrice Performance
                for (int i = 0; i < _TableauPerformance_PAC_CO2.GetLength(0); i++)
                    for (int j = 0; j < _TableauPerformance_PAC_CO2.GetLength(1); j++)
                    {
                        TableauPerformance_PAC_CO2[i, j] = _TableauPerformance_PAC_CO2[i, j];
                    }

                // Matrice COR
                for (int i = 0; i < _TableauCOR_PAC_CO2.GetLength(0); i++)
                    for (int j = 0; j < _TableauCOR_PAC_CO2.GetLength(1); j++)
                    {
                        // A COR of 2 lowers that COP by 10 %. Any other value is accepted only
                        // where the COP cell is empty.
                        if (_TableauCOR_PAC_CO2[i, j] == 2)
                        {
                            TableauPerformance_PAC_CO2[i, j] *= 0.9;
                        }
                        else if (_TableauCOR_PAC_CO2[i, j] != 1 && TableauPerformance_PAC_CO2[i, j] != 0)
                        {
                            throw new Exception(string.Format("La valeur de la matrice COR_PAC_CO2 située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, _Data.Name));
                        }
                    }

                // 2. On complete les matrices à partir de leurs valeurs 0_2 et 2_2

                // Pour la matrice performance
                if (TableauPerformance_PAC_CO2[0, 2] == 0) { TableauPerformance_PAC_CO2[0, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_2; }
                if (TableauPerformance_PAC_CO2[1, 2] == 0) { TableauPerformance_PAC_CO2[1, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_10; }
                if (TableauPerformance_PAC_CO2[3, 2] == 0) { TableauPerformance_PAC_CO2[3, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_20; }
                if (TableauPerformance_PAC_CO2[4, 2] == 0) { TableauPerformance_PAC_CO2[4, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_26; }
                if (TableauPerformance_PAC_CO2[5, 2] == 0) { TableauPerformance_PAC_CO2[5, 2] = TableauPerformance_PAC_CO2[2, 2] * Cnn_COP_av_15_50; }
                for (int i = 0; i < TableauValTempAval_PAC_CO2.Length; i++)
                {
                    if (TableauPerformance_PAC_CO2[i, 0] == 0) { TableauPerformance_PAC_CO2[i, 0] = TableauPerformance_PAC_CO2[i, 2] * 0.5; }
                    if (TableauPerformance_PAC_CO2[i, 1] == 0) { TableauPerformance_PAC_CO2[i, 1] = TableauPerformance_PAC_CO2[i, 2] * 0.8; }
                    if (TableauPerformance_PAC_CO2[i, 3] == 0) { TableauPerformance_PAC_CO2[i, 3] = TableauPerformance_PAC_CO2[i, 2] * Cnn_COP_am_7_20; }
                    if (TableauPerformance_PAC_CO2[i, 4] == 0) { TableauPerformance_PAC_CO2[i, 4] = TableauPerformance_PAC_CO2[i, 2] * Cnn_COP_am_7_35; }
                }

                // Pour la matrice Pabs
                if (TableauPabs_PAC_CO2[0, 2] == 0) { TableauPabs_PAC_CO2[0, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_2; }
                if (TableauPabs_PAC_CO2[1, 2] == 0) { TableauPabs_PAC_CO2[1, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_10; }
                if (TableauPabs_PAC_CO2[3, 2] == 0) { TableauPabs_PAC_CO2[3, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_20; }
                if (TableauPabs_PAC_CO2[4, 2] == 0) { TableauPabs_PAC_CO2[4, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_26; }
                if (TableauPabs_PAC_CO2[5, 2] == 0) { TableauPabs_PAC_CO2[5, 2] = TableauPabs_PAC_CO2[2, 2] * Cnn_Pabs_av_15_50; }

                for (int i = 0; i < TableauValTempAval_PAC_CO2.Length; i++)
                {
                    if (TableauPabs_PAC_CO2[i, 0] == 0) { TableauPabs_PAC_CO2[i, 0] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_moins7; }
                    if (TableauPabs_PAC_CO2[i, 1] == 0) { TableauPabs_PAC_CO2[i, 1] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_2; }
                    if (TableauPabs_PAC_CO2[i, 3] == 0) { TableauPabs_PAC_CO2[i, 3] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_20; }
                    if (TableauPabs_PAC_CO2[i, 4] == 0) { TableauPabs_PAC_CO2[i, 4] = TableauPabs_PAC_CO2[i, 2] * Cnn_Pabs_am_7_35; }
                }

                // 3. On multiplie la matrice des PAbs par 1000 pour obtenir des Watts à la place de kwatt
                for (int i = 0; i < TableauValTempAval_PAC_CO2.Length; i++)
                {
                    for (int j = 0; j < TableauValTempAmont_PAC_CO2.Length; j++)
                    {
                        // Certified Pabs is converted from kW to W here. Declared data was
                        // converted when the pivot was stored.
                        TableauPabs_PAC_CO2[i, j] *= 1000; // Pabs en Watts
                    }
                }
            }
        }
        #endregion

        #region Méthodes_spécifiques_PAC_CO2  

        /// <summary>
        /// The status code gives how many supply temperatures the certified file provides. Each
        /// code adds one more, and any other code returns null.
        /// </summary>
        public double[] ExtraireTemps_Aval_PAC_CO2(int etempAval)
        {
            if (etempAval == 1)
            {
                return new double[] { Tcons_ball_z1 };
            }
            if (etempAval == 2)
            {
                return new double[] { Tcons_ball_z1, DeltaT_hyst_PAC_CO2 };
            }
            if (etempAval == 3)
            {
                return new double[] { Tcons_ball_z1, DeltaT_hyst_PAC_CO2, 20 };
            }
            if (etempAval == 4)
            {
                return new double[] { Tcons_ball_z1, DeltaT_hyst_PAC_CO2, 20, 2 };
            }
            if (etempAval == 5)
            {
                return new double[] { Tcons_ball_z1, DeltaT_hyst_PAC_CO2, 20, 2, 26 };
            }
            if (etempAval == 6)
            {
                return new double[] { Tcons_ball_z1, DeltaT_hyst_PAC_CO2, 20, 2, 26, 50 };
            }
            // A null here fails later in Array.Sort, which rejects null.
            return null;  // Au cas où aucun des if précédent ne soit vrai.
        }
        public double[] ExtraireTemps_Amont_PAC_CO2(int etempAmont)
        {
            if (etempAmont == 1)
            {
                return new double[] { 7 };
            }
            if (etempAmont == 2)
            {
                return new double[] { 7, 20 };
            }
            if (etempAmont == 3)
            {
                return new double[] { 7, 20, -7 };
            }
            if (etempAmont == 4)
            {
                return new double[] { 7, 20, -7, 2 };
            }
            if (etempAmont == 5)
            {
                return new double[] { 7, 20, -7, 2, 35 };
            }
            return null;  // Au cas où aucun des if précédent ne soit vrai.
        }
        public bool VerifierValeursDefautsPacCO2(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {
            // S'assurer que les tableaux sont triés
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);
            // Créer une matrice temporaire de la même taille que la matrice à comparer
            double[,] matrice_temp = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];

            // Ajuster la matrice temporaire en fonction des temps passés en argument
            for (int i = 0; i < ipTemps_Aval.Length; i++)
            {
                int x = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
                for (int j = 0; j < ipTemps_Amont.Length; j++)
                {
                    int y = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    // Only the cells for the provided temperatures are copied. The check passes
                    // only if every other cell of the input is zero.
                    matrice_temp[x, y] = Matrice_Comp[x, y];
                }
            }

            // Comparer la matrice temporaire avec la matrice d'origine
            return Comparer_Matrices_PAC_CO2(matrice_temp, Matrice_Comp);
        }
        private bool Comparer_Matrices_PAC_CO2(double[,] Matrice_1, double[,] Matrice_2)
        {
            // S'assurer que les matrices ont la même taille
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
            {
                return false;
            }

            // Parcourir les matrices et comparer leurs valeurs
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

            // Si on arrive ici, les matrices sont identiques
            return true;
        }
        #endregion

        #region Construction_PAC_Eau_Eau

        /// <summary>
        /// Méthode pour construire les matrices COP et Pabs de manière identique en excel
        /// </summary>
        protected void Construire_Matrices_COP_Pabs_PAC_Eau_Eau()
        {
            // Matrice de PAC eau eau construite à partir des matrices normalisées
            if (_Data.Statut_Donnee_PAC_Eau_Eau == MELMELORBionic_Data.E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree)
            {
                // On associe la valeur du pivot des matrices pour simplifier les écritures
                double Pnom_Pth = _TableauPerformance_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll];
                TableauPerformance_PAC_Eau_Eau = new double[,] {
                {0.9*Pnom_Pth*Cnn_COP_av_45_5, Pnom_Pth*Cnn_COP_av_45_5, 1.1*Pnom_Pth*Cnn_COP_av_45_5,1.2*Pnom_Pth*Cnn_COP_av_45_5, 1.4*Pnom_Pth*Cnn_COP_av_45_5, 1.8*Pnom_Pth*Cnn_COP_av_45_5 },
                {0.9*Pnom_Pth*Cnn_COP_av_45_15, Pnom_Pth*Cnn_COP_av_45_15, 1.1*Pnom_Pth*Cnn_COP_av_45_15,1.2*Pnom_Pth*Cnn_COP_av_45_15, 1.4*Pnom_Pth*Cnn_COP_av_45_15, 1.8*Pnom_Pth*Cnn_COP_av_45_15 },
                {0.9*Pnom_Pth*Cnn_COP_av_45_25, Pnom_Pth*Cnn_COP_av_45_25, 1.1*Pnom_Pth*Cnn_COP_av_45_25,1.2*Pnom_Pth*Cnn_COP_av_45_25, 1.4*Pnom_Pth*Cnn_COP_av_45_25, 1.8*Pnom_Pth*Cnn_COP_av_45_25 },
                {0.9*Pnom_Pth*Cnn_COP_av_45_35, Pnom_Pth*Cnn_COP_av_45_35, 1.1*Pnom_Pth*Cnn_COP_av_45_35,1.2*Pnom_Pth*Cnn_COP_av_45_35, 1.4*Pnom_Pth*Cnn_COP_av_45_35, 1.8*Pnom_Pth*Cnn_COP_av_45_35 },
                {0.9*Pnom_Pth, Pnom_Pth, 1.1*Pnom_Pth,1.2*Pnom_Pth, 1.4*Pnom_Pth, 1.8*Pnom_Pth },
                {0.9*Pnom_Pth*0.8, Pnom_Pth*0.8, 1.1*Pnom_Pth*0.8,1.2*Pnom_Pth*0.8, 1.4*Pnom_Pth*0.8, 1.8*Pnom_Pth*0.8 },
                {0.9*Pnom_Pth*Cnn_COP_av_45_65, Pnom_Pth*Cnn_COP_av_45_65, 1.1*Pnom_Pth*Cnn_COP_av_45_65,1.2*Pnom_Pth*Cnn_COP_av_45_65, 1.4*Pnom_Pth*Cnn_COP_av_45_65, 1.8*Pnom_Pth*Cnn_COP_av_45_65 }
                };

                double Pnom_Pabs = _TableauPabs_PAC_Eau_Eau[Ind_pivot_lign, Ind_pivot_coll];

                TableauPabs_PAC_Eau_Eau = new double[,] {
                {0.95*Pnom_Pabs*Cnn_Pabs_av_45_5, Pnom_Pabs*Cnn_Pabs_av_45_5, 1.05*Pnom_Pabs*Cnn_Pabs_av_45_5,1.1*Pnom_Pabs*Cnn_Pabs_av_45_5, 1.2*Pnom_Pabs*Cnn_Pabs_av_45_5, 1.4*Pnom_Pabs*Cnn_Pabs_av_45_5 },
                {0.95*Pnom_Pabs*Cnn_Pabs_av_45_15, Pnom_Pabs*Cnn_Pabs_av_45_15, 1.05*Pnom_Pabs*Cnn_Pabs_av_45_15,1.1*Pnom_Pabs*Cnn_Pabs_av_45_15, 1.2*Pnom_Pabs*Cnn_Pabs_av_45_15, 1.4*Pnom_Pabs*Cnn_Pabs_av_45_15 },
                {0.95*Pnom_Pabs*1.2, Pnom_Pabs*1.2, 1.05*Pnom_Pabs*1.2,1.1*Pnom_Pabs*1.2, 1.2*Pnom_Pabs*1.2, 1.4*Pnom_Pabs*1.2 },
                {0.95*1.1*Pnom_Pabs, 1.1*Pnom_Pabs, 1.05*1.1*Pnom_Pabs,1.1*1.1*Pnom_Pabs, 1.2*1.1*Pnom_Pabs, 1.4*1.1*Pnom_Pabs },
                {0.95*Pnom_Pabs, Pnom_Pabs, 1.05*Pnom_Pabs,1.1*Pnom_Pabs, 1.2*Pnom_Pabs, 1.4*Pnom_Pabs},
                {0.95*0.9*Pnom_Pabs, 0.9*Pnom_Pabs, 1.05*0.9*Pnom_Pabs,1.1*0.9*Pnom_Pabs, 1.2*0.9*Pnom_Pabs, 1.4*0.9*Pnom_Pabs },
                {0.95*0.8*Pnom_Pabs, 0.8*Pnom_Pabs, 1.05*0.8*Pnom_Pabs,1.1*0.8*Pnom_Pabs, 1.2*0.8*Pnom_Pabs, 1.4*0.8*Pnom_Pabs }
                };
            }

            // Matrice de PAC eau eau construite à partir de donnée certifiées
            else
            {
                // 0. On extrait les conditions nominales des matrices sous furme d'array
                double[] Temps_amont_PAC_eau_eau_extrait = ExtraireTemps_Amont((int)_Data.Theta_Amont_PAC_Eau_Eau);
                double[] Temps_aval_PAC_eau_eau_extrait = ExtraireTemps_Aval((int)_Data.Theta_Aval_PAC_Eau_Eau);

                // 0.5 On vérifie la concordance entre les entrées utilisateurs et les valeurs entrées en balises
                if (!VerifierValeursDefauts(_TableauPerformance_PAC_Eau_Eau, TableauValTempAval_PAC_Eau_Eau, TableauValTempAmont_PAC_Eau_Eau, Temps_aval_PAC_eau_eau_extrait, Temps_amont_PAC_eau_eau_extrait))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Performance_PAC_Eau_Eau en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }
                if (!VerifierValeursDefauts(_TableauPabs_PAC_Eau_Eau, TableauValTempAval_PAC_Eau_Eau, TableauValTempAmont_PAC_Eau_Eau, Temps_aval_PAC_eau_eau_extrait, Temps_amont_PAC_eau_eau_extrait))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice Pabs_PAC_Eau_Eau en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }
                if (!VerifierValeursDefauts(_TableauCOR_PAC_Eau_Eau, TableauValTempAval_PAC_Eau_Eau, TableauValTempAmont_PAC_Eau_Eau, Temps_aval_PAC_eau_eau_extrait, Temps_amont_PAC_eau_eau_extrait))
                {
                    throw new Exception(string.Format("Certaines valeurs de la matrice COR_PAC_Eau_Eau en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                }

                // 1. On associe à la matrice des PAC Eau_Eau les valeurs du fichier d'entree de l'utilisateur.
                // Matrice Pabs
                for (int i = 0; i < TableauPabs_PAC_Eau_Eau.GetLength(0); i++)
                    for (int j = 0; j < TableauPabs_PAC_Eau_Eau.GetLength(1); j++)
                    {
                        TableauPabs_PAC_Eau_Eau[i, j] = _TableauPabs_PAC_Eau_Eau[i, j];
                    }

                // Matrice Performance
                for (int i = 0; i < _TableauPerformance_PAC_Eau_Eau.GetLength(0); i++)
                    for (int j = 0; j < _TableauPerformance_PAC_Eau_Eau.GetLength(1); j++)
                    {
                        TableauPerformance_PAC_Eau_Eau[i, j] = _TableauPerformance_PAC_Eau_Eau[i, j];
                    }

                // Matrice COR
                for (int i = 0; i < _TableauCOR_PAC_Eau_Eau.GetLength(0); i++)
                    for (int j = 0; j < _TableauCOR_PAC_Eau_Eau.GetLength(1); j++)
                    {
                        if (_TableauCOR_PAC_Eau_Eau[i, j] == 2)
                        {
                            // A COR of 2 lowers COP by 10 %, as for CO2.
                            TableauPerformance_PAC_Eau_Eau[i, j] *= 0.9;
                        }
                        else if (_TableauCOR_PAC_Eau_Eau[i, j] != 1 && TableauPerformance_PAC_Eau_Eau[i, j] != 0)
                        {
                            throw new Exception(string.Format("La valeur de la matrice COR_PAC_Eau_Eau située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, _Data.Name));
                        }
                    }

                // 2. On complete les matrices à partir de leur valeur pivot


                // Pour la matrice performance
                if (TableauPerformance_PAC_Eau_Eau[0, 1] == 0) { TableauPerformance_PAC_Eau_Eau[0, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_5; }
                if (TableauPerformance_PAC_Eau_Eau[1, 1] == 0) { TableauPerformance_PAC_Eau_Eau[1, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_15; }
                if (TableauPerformance_PAC_Eau_Eau[2, 1] == 0) { TableauPerformance_PAC_Eau_Eau[2, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_25; }
                if (TableauPerformance_PAC_Eau_Eau[3, 1] == 0) { TableauPerformance_PAC_Eau_Eau[3, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_35; }
                if (TableauPerformance_PAC_Eau_Eau[5, 1] == 0) { TableauPerformance_PAC_Eau_Eau[5, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_55; }
                if (TableauPerformance_PAC_Eau_Eau[6, 1] == 0) { TableauPerformance_PAC_Eau_Eau[6, 1] = TableauPerformance_PAC_Eau_Eau[4, 1] * Cnn_COP_av_45_65;}
                for (int i = 0; i < TableauValTempAval_PAC_Eau_Eau.Length; i++)
                {
                    if (TableauPerformance_PAC_Eau_Eau[i, 0] == 0) { TableauPerformance_PAC_Eau_Eau[i, 0] = TableauPerformance_PAC_Eau_Eau[i, 1] * 0.9; }
                    if (TableauPerformance_PAC_Eau_Eau[i, 2] == 0) { TableauPerformance_PAC_Eau_Eau[i, 2] = TableauPerformance_PAC_Eau_Eau[i, 1] * 1.1; }
                    if (TableauPerformance_PAC_Eau_Eau[i, 3] == 0) { TableauPerformance_PAC_Eau_Eau[i, 3] = TableauPerformance_PAC_Eau_Eau[i, 1] * 1.2; }
                    if (TableauPerformance_PAC_Eau_Eau[i, 4] == 0) { TableauPerformance_PAC_Eau_Eau[i, 4] = TableauPerformance_PAC_Eau_Eau[i, 1] * 1.4; }
                    if (TableauPerformance_PAC_Eau_Eau[i, 5] == 0) { TableauPerformance_PAC_Eau_Eau[i, 5] = TableauPerformance_PAC_Eau_Eau[i, 1] * 1.8; }
                }

                // Pour la matrice Pabs
                if (TableauPabs_PAC_Eau_Eau[0, 1] == 0) { TableauPabs_PAC_Eau_Eau[0, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 1.4; // Déclaré en dur 1.4 dans le excel original.
                }
                if (TableauPabs_PAC_Eau_Eau[1, 1] == 0) { TableauPabs_PAC_Eau_Eau[1, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * Cnn_Pabs_av_45_15; }
                if (TableauPabs_PAC_Eau_Eau[2, 1] == 0) { TableauPabs_PAC_Eau_Eau[2, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 1.2; // Déclaré en dur 1,2 dans le excel original
                }
                if (TableauPabs_PAC_Eau_Eau[3, 1] == 0) { TableauPabs_PAC_Eau_Eau[3, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 1.1;  // Déclaré en dur 1,1 dans le excel original
                }

                if (TableauPabs_PAC_Eau_Eau[5, 1] == 0) { TableauPabs_PAC_Eau_Eau[5, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 0.9; // Déclaré en dur 0.9 dans le excel original
                }
                if (TableauPabs_PAC_Eau_Eau[6, 1] == 0) { TableauPabs_PAC_Eau_Eau[6, 1] = TableauPabs_PAC_Eau_Eau[4, 1] * 0.8;// Déclaré en dur 0.8 dans le excel original
                }

                for (int i = 0; i < TableauValTempAval_PAC_Eau_Eau.Length; i++)
                {
                    if (TableauPabs_PAC_Eau_Eau[i, 0] == 0) { TableauPabs_PAC_Eau_Eau[i, 0] = TableauPabs_PAC_Eau_Eau[i, 1] * 0.95; // Déclaré en dur 0.95 dans le excel original

                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 2] == 0) { TableauPabs_PAC_Eau_Eau[i, 2] = TableauPabs_PAC_Eau_Eau[i, 1] * 1.05; // Déclaré en dur 1.05 dans le excel original
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 3] == 0) { TableauPabs_PAC_Eau_Eau[i, 3] = TableauPabs_PAC_Eau_Eau[i, 1] * 1.1; // Déclaré en dur 1.1 dans le excel original
                    }

                    if (TableauPabs_PAC_Eau_Eau[i, 4] == 0) { TableauPabs_PAC_Eau_Eau[i, 4] = TableauPabs_PAC_Eau_Eau[i, 1] * 1.2; // Déclaré en dur 1.2 dans le excel original
                    }
                    if (TableauPabs_PAC_Eau_Eau[i, 5] == 0) { TableauPabs_PAC_Eau_Eau[i, 5] = TableauPabs_PAC_Eau_Eau[i, 1] * 1.4; // Déclaré en dur 1.4 dans le excel original
                    }
                }

                // 3. On multiplie la matrice des PAbs par 1000 pour obtenir des Watts à la place de kwatt
                for (int i = 0; i < TableauValTempAval_PAC_Eau_Eau.Length; i++)
                {
                    for (int j = 0; j < TableauValTempAmont_PAC_Eau_Eau.Length; j++)
                    {
                        TableauPabs_PAC_Eau_Eau[i, j] *= 1000; // Pabs en Watts
                    }
                }
            }
        }
        #endregion

        #region Méthodes_spécifiques_PAC_Eau_Eau  


        /// <summary>
        /// Méthode qui prends la valeur entrée pour la temperature caractéristique aval et récupère l'ensemble des température inférieure s'il y en à
        /// </summary>

        public double[] ExtraireTemps_Aval(int etempAval)
        {
            if (etempAval == 1)
            {
                return new double[] { 45 };
            }
            if (etempAval == 2)
            {
                return new double[] { 45, 35 };
            }
            if (etempAval == 3)
            {
                return new double[] { 45, 35, 25 };
            }
            if (etempAval == 4)
            {
                return new double[] { 45, 35, 25, 55 };
            }
            if (etempAval == 5)
            {
                return new double[] { 45, 35, 25, 55, Tcons_ball_z1 };
            }
            if (etempAval == 6)
            {
                return new double[] { 45, 35, 25, 55, Tcons_ball_z1, Tcons_ball_z34 };
            }
            if (etempAval == 7)
            {
                return new double[] { 45, 35, 25, 55, Tcons_ball_z1, Tcons_ball_z34, 5 };
            }
            return null;  // Au cas où aucun des if précédent ne soit vrai.
        }

        /// <summary>
        /// Méthode qui prends la valeur entrée pour la temperature caractéristique amont et récupère l'ensemble des température inférieure s'il y en à
        /// </summary>

        // Étant donné que les matrices seront toujours construites à partir de Temp_amont_min et que l'utilisateur aura toujours le choix de fournir les matrices associées à des temp. amonts > Temp_amont_min,
        // On doit être certain que les entrées utilisateurs sont bien des valeurs à 0 concordantes avec le type de matrice entré (Matrice à 8/8,5 ne peut pas être égales à 0 aux étages inférieurs)

        public double[] ExtraireTemps_Amont(int etempAmont)
        {
            // The status code gives how many source temperatures the file provides, starting from
            // 8.5 °C.
            if (etempAmont == 1)
            {
                return new double[] { 8.5 };
            }
            if (etempAmont == 2)
            {
                return new double[] { 8.5, 13.5 };
            }
            if (etempAmont == 3)
            {
                return new double[] { 8.5, 13.5, 18.5 };
            }
            if (etempAmont == 4)
            {
                return new double[] { 8.5, 13.5, 18.5, 28.5 };
            }
            if (etempAmont == 5)
            {
                return new double[] { 8.5, 13.5, 18.5, 28.5, 48.5 };
            }
            if (etempAmont == 6)
            {
                return new double[] { 8.5, 13.5, 18.5, 28.5, 48.5 , 3.5};
            }
            return null;  // Au cas où aucun des if précédent ne soit vrai.
        }

        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {
            // S'assurer que les tableaux sont triés
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);
            // Créer une matrice temporaire de la même taille que la matrice à comparer
            double[,] matrice_temp = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];

            // Ajuster la matrice temporaire en fonction des temps passés en argument
            for (int i = 0; i < ipTemps_Aval.Length; i++)
            {
                int x = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
                for (int j = 0; j < ipTemps_Amont.Length; j++)
                {
                    int y = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    matrice_temp[x, y] = Matrice_Comp[x, y];
                }
            }

            // Comparer la matrice temporaire avec la matrice d'origine
            return Comparer_Matrices(matrice_temp, Matrice_Comp);
        }

        private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
        {
            // S'assurer que les matrices ont la même taille
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
            {
                return false;
            }

            // Parcourir les matrices et comparer leurs valeurs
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

            // Si on arrive ici, les matrices sont identiques
            return true;
        }


        #endregion
        #region Méthodes_utilitaires

        /// <summary>
        /// Méthode générique permettant d'interpoler un point doté d'un COP et d'une Pabs depuis ses matrices
        /// </summary>

        private double interpolerDepuisMatriceAvalAmont(
            double[,] ipMatriceAvalAmont,
            double ipTheta_Amont,
            double ipTheta_Aval)
        {
            PointInterpolationTheta mInterpolAmont = new PointInterpolationTheta(this.TableauGenereValTempAmont, ipTheta_Amont);
            PointInterpolationTheta mInterpolAval = new PointInterpolationTheta(this.TableauGenereValTempAval, ipTheta_Aval);

            // Bilinear interpolation over rows (supply) and columns (source). Outside the grid
            // both indices point at the edge, so the edge value is returned unchanged.
            return (1 - mInterpolAmont.C) * (1 - mInterpolAval.C) * ipMatriceAvalAmont[mInterpolAval.I1, mInterpolAmont.I1]
                    + mInterpolAmont.C * (1 - mInterpolAval.C) * ipMatriceAvalAmont[mInterpolAval.I1, mInterpolAmont.I2]
                    + mInterpolAval.C * (1 - mInterpolAmont.C) * ipMatriceAvalAmont[mInterpolAval.I2, mInterpolAmont.I1]
                    + mInterpolAmont.C * mInterpolAval.C * ipMatriceAvalAmont[mInterpolAval.I2, mInterpolAmont.I2];
        }

        /// <summary>
        /// Classe privée pour assembler les infos d'interpolation pour une Temperature caractéristique (amont ou aval)
        /// </summary>
        internal class PointInterpolationTheta
        {
            /// <summary>
            ///Valeur de Theta pour l'interpolation
            /// </summary>
            public double ThetaH { get; private set; }

            /// <summary>
            /// Indice de la valeur de Theta réelle
            /// </summary>
            public int I1 { get; private set; }

            /// <summary>
            /// Valeur de Theta réelle
            /// </summary>
            public double Theta1 { get; private set; }

            /// <summary>
            /// Indice de la valeur de Theta réelle supérieure
            /// </summary>
            public int I2 { get; private set; }

            /// <summary>
            /// valeur de Theta réelle supérieure
            /// </summary>
            public double Theta2 { get; private set; }

            // Pourcentage que représente ThetaH entre Theta1 et Theta2
            public double C
            {
                get
                {
                    // For 10 between 7 and 20 °C, C = 3/13 ≈ 0.23.
                    return (ThetaH - Theta1) / (Theta2 - Theta1);
                }
            }

            public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
            {
                this.ThetaH = ipThetaH;
                // Verifie si la valeur de la temp aval est inf à Temp_min_matrice 

                if (ipThetaH < ipTableauValTheta[0])
                {
                    this.I1 = 0; // coll 0 pour inf
                    this.I2 = 0; // coll 0 pour sup
                    this.Theta1 = ThetaH;
                    this.Theta2 = ipTableauValTheta[0];
                }
                else
                // Verifie si la valeur de la temp aval est sup à Temp_max_matrice 
                {
                    if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
                    {
                        this.I1 = ipTableauValTheta.Length - 1; // coll Temp_max pour inf
                        this.I2 = ipTableauValTheta.Length - 1;
                        this.Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                        this.Theta2 = ipThetaH;
                    }

                    else // Sinon on va chercher les Temps_caract entre lesquels se trouve notre valeur

                    {

                        for (int i = 1; i < ipTableauValTheta.Length; i++)
                        {
                            // The grid must be ascending. A value equal to a grid point gives C =
                            // 1 on the lower interval.
                            if (ipThetaH <= ipTableauValTheta[i])
                            {
                                this.I1 = i - 1;
                                this.I2 = i;
                                this.Theta1 = ipTableauValTheta[I1];
                                this.Theta2 = ipTableauValTheta[I2];

                                break;
                            }
                        }
                    }
                }
            }
        }
        #endregion
    }
    #endregion

    #endregion
    #endregion

}
