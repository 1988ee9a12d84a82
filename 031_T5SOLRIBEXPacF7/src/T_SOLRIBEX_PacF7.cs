/*
 * Models domestic hot water produced by a heat pump that charges a storage tank, and plugs into
 * the host engine as an exported generator extension. Initialise copies the COP and absorbed-power
 * tables from _Data and fills the points that are missing. Init_OnNewHour runs every hour: it
 * advances its own day, week and month counters and gets the corrected hot-water volume from
 * ballon_ECS_EG. Run_Ecs then updates the tank zones in _Data.EC, interpolates the heat pump's
 * performance and turns the demand into supplied and consumed energy. Tank temperatures and
 * volumes, plus Qnonfourni, carry over from one call to the next.
 */
using System;
using System.ComponentModel.Composition;
using System.Linq;
using System.Xml.Serialization;

using RentaRo;

namespace T5_SOLRIBEX_PacF7
{
    [Export(typeof(RT2012.Extensions.IMoteur_Generateur_Extension))]
    [System.ComponentModel.Composition.ExportMetadata("DataType", "T5_SOLRIBEX_PacF7.T5_SOLRIBEX_PacF7_Data")]
    class T_SOLRIBEX_PacF7: RT2012.Extensions.IMoteur_Generateur_Extension, RT2012.Extensions.IMoteur_Generateur_Thermodynamique, RT2012.Extensions.IMoteur_Service_ECS
    {
        /// <summary>
        /// c_w is the heat factor used for every volume-to-energy conversion here; theta_amb is the
        /// surrounding temperature for tank losses and theta_uw the use temperature that scales the
        /// drawn volume.
        /// </summary>
        internal const double rho_w = 1.0, c_w = 1.16, HC = 6.0, theta_amb = 20.0, theta_uw = 40.0;
        internal T5_SOLRIBEX_PacF7_Data _Data;
        /// <summary>
        /// Week counter within the current month m; it is advanced and reset by Init_OnNewHour.
        /// </summary>
        private int s=0;
        /// <summary>
        /// Day counter that Init_OnNewHour increments once per simulated day.
        /// </summary>
        private int jour_m=0;
        /// <summary>
        /// Weekday as the integer value of the jour enum; a week rolls over when it equals 1.
        /// </summary>
        private int jour_s=0;
        /// <summary>
        /// Volume of loop return water in the current hour, found by calcul_ballonEC from the part
        /// of the demand that the drawn water does not cover; it is negative when that part is
        /// negative.
        /// </summary>
        internal double V_bouclage;
        /// <summary>
        /// Corrected hot-water volume for the current hour, set by Init_OnNewHour and read by
        /// calcul_ballonEC.
        /// </summary>
        internal double V_uw_corr_gr_em_e;
        internal double T_retour_prim_e;
        internal double T_départ_prime_e;

        /// <summary>
        /// Month index 1 to 12, wrapped back to 1 after 12 by Init_OnNewHour.
        /// </summary>
        int m = 1;


        [RT2012.Extensions.RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.Heure_Legal)]
        public RT2012.Extensions.ISortieMoteur<int> heure { get; set; }

        [RT2012.Extensions.RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.IMOIS)]
        public RT2012.Extensions.ISortieMoteur<RT2012.Extensions.RT_Mois> mois { get; set; }
        
        [RT2012.Extensions.RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.Jsem)]
        public RT2012.Extensions.ISortieMoteur<RT2012.Extensions.RT_Jour> jour { get; set; }

        [RT2012.Extensions.RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.Jour_annee)]
        public RT2012.Extensions.ISortieMoteur<int> jour_annee { get; set; }

        [RT2012.Extensions.RT_SortieClimat(RT2012.Extensions.RT_Types_SortiesClimat.Teau)]
        public RT2012.Extensions.ISortieMoteur<double> theta_cw { get; set; }

        [RT2012.Extensions.RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.T_Simul)]
        public RT2012.Extensions.ISortieMoteur<int> tsimulation { get; set; }

        public T_SOLRIBEX_PacF7()
        {
            // Run_Ecs writes the electricity consumption into this object through its indexer, so
            // it has to exist before the first call.
            Q_Cef_Ecs = new RT2012.Extensions.RT_Consommations_Energies();
        }

        #region IMoteur_Generateur

        /// <summary>
        /// En kWh
        /// </summary>
        public double Phi_Rejet { get { return 0; } }
        public RT2012.Extensions.IMoteur_Source_Amont Source_Amont { get; set; }
        public double Theta_amont { get; set; }
        public double Waux_Am { get { return 0.0; } set { } }

        public RT2012.Extensions.NORBEMEX_Data_Generateur Data
        {
            get { return this._Data; }
            // The cast throws InvalidCastException if the engine supplies data of any other type.
            set { this._Data = (T5_SOLRIBEX_PacF7_Data)value; }
        }

        /// <summary>
        /// En kWh
        /// </summary>
        public double Phi_vc { get { return 0; } }
        /// <summary>
        /// Frontière Th-C Th-BCE
        /// </summary>
		public double Pmax { get { return 30000; } }

        public double Q_cons { get; private set; }
        /// <summary>
        /// The supplied energy is whatever Run_Ecs last stored in P_fou_pc.
        /// </summary>
        public double Q_fou { get { return P_fou_pc; } }
        public double Qprelec { get { return 0.0; } }
        public double Qrest { get { return aQrest; } }
        public double Taux_Charge { get { return 0.0; } }
        /// <summary>
        /// Température ambiante
        /// </summary>
        public double Theta_amb { get; set; }

        /// <summary>
        /// Auxiliary consumption is the pump value that calcul_PAC sets, which is 0 in hours with
        /// no charging.
        /// </summary>
        public double Waux_Pro { get { return C_pompe; } }
        public int IdEcs_Seul { get; set; }
        /// <summary>
        /// 15 kW, given in W.
        /// </summary>
        public double Pn_Gen_Ecs { get { return 15*1000.0; } }
        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public double R_fonctecs { get { return 0.0; } }
        public RT2012.Extensions.RT_Types_Energies Id_En_Gen { get { return RT2012.Extensions.RT_Types_Energies.Electricite; } }
        public RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT2012.Extensions.RT_Types_Fonctionnements_Generateur.ECS; } }

        #endregion

        #region IMoteur_Generateur_PAC3

        /// <summary>
        /// Température d'entrée de condenseur en K
        /// </summary>
        public double T_e_cond { get; set; }

        /// <summary>
        /// Température de sortie de condenseur en K
        /// </summary>
        public double T_s_cond { get; set; }

        /// <summary>
        /// Température d'entrée en évaporateur en K
        /// </summary>
        public double T_e_evap { get; set; }

        /// <summary>
        /// Puissance de chauffage de la PHX pour la PAC, en kW
        /// </summary>
        public double P_PHX { get; set; }

        /// <summary>
        /// Energie non fournie par le générateur, en kWh
        /// </summary>
        public double Qnonfourni { get; set; }
        #endregion
        #region var_Intermédiaire
        /// <summary>
        /// indice de la T_am x inferieure
        /// </summary>
        internal int i_T_av_1 { get; set; }

        /// <summary>
        /// indice de la T_am x superieure
        /// </summary>
        internal int i_T_av_2 { get; set; }
        /// <summary>
        /// indice de la T_am y inferieure
        /// </summary>
        internal int i_T_am_1 { get; set; }

        /// <summary>
        /// indice de la T_am y superieure
        /// </summary>
        internal int i_T_am_2 { get; set; }

        /// <summary>
        /// Température de x inferieure vaise val T_am
        /// </summary>
        internal double T_av_1 { get; set; }

        /// <summary>
        /// Température de x superieure val T_am
        /// </summary>
        internal double T_av_2 { get; set; }


        /// <summary>
        /// Température de y inferieure val T_am
        /// </summary>
        internal double T_am_1 { get; set; }
        /// <summary>
        /// Température de y superieure val T_am
        /// </summary>
        internal double T_am_2 { get; set; }

        /// <summary>
        /// Température en amont de la PAC (valeur d'interpolation)
        /// </summary>
        internal double T_amont { get; set; }

        /// <summary>
        /// Température de départ du fluide primaire
        /// </summary>
        internal double T_depart { get; set; }

        /// <summary>
        /// Température en aval de la PAC (valeur d'interpolation)
        /// </summary>
        internal double T_aval { get; set; }

        /// <summary>
        /// Val_T_amont_16
        /// </summary>
        internal double Val_T_amont_16 { get; set; }
        /// <summary>
        /// Val_T_amont_19
        /// </summary>
        internal double Val_T_amont_19 { get; set; }
        /// <summary>
        /// Val_T_amont_22
        /// </summary>
        internal double Val_T_amont_22 { get; set; }
        /// <summary>
        /// Val_T_aval_35
        /// </summary>
        internal double Val_T_aval_35 { get; set; }
        /// <summary>
        /// Val_T_aval_45
        /// </summary>
        internal double Val_T_aval_45 { get; set; }
        /// <summary>
        /// Val_T_aval_55
        /// </summary>
        internal double Val_T_aval_55 { get; set; }
        /// <summary>
        /// Val_T_aval_65
        /// </summary>
        internal double Val_T_aval_65 { get; set; }

        /// <summary>
        /// Coeff_Fct_ECS_(|T°amont=16, T°*aval=55°C)
        /// </summary>
        internal double Cnnav_cop_55_45 { get; set; }
        /// <summary>
        /// Coeff_Fct_ECS_(|T°amont=16, T°aval=65°C)
        /// </summary>
        internal double Cnnav_cop_65_45 { get; set; }
        /// <summary>
        /// Coeff_Fct_ECS_(|T°amont=16, T°aval=35°C)
        /// </summary>
        internal double Cnnav_cop_35_45 { get; set; }
        /// <summary>
        /// Coeff_Fct_ECS_(|T°amont=5, T°aval=45°C)
        /// </summary>
        internal double Cnnam_cop_16_19 { get; set; }
        /// <summary>
        /// Coeff_Fct_ECS_(T°amont=20, T°aval=45°C)
        /// </summary>
        internal double Cnnam_cop_22_19 { get; set; }

        /// <summary>
        /// Coeff_P_abs_(T°amont=16, T°aval=55°C)
        /// </summary>
        internal double Cnnav_Pabs_55_45 { get; set; }
        /// <summary>
        /// Coeff_P_abs_(T°amont=16, T°aval=65°C)
        /// </summary>
        internal double Cnnav_Pabs_65_45 { get; set; }
        /// <summary>
        /// Coeff_P_abs_(T°amont=16, T°aval=35°C)
        /// </summary>
        internal double Cnnav_Pabs_35_45 { get; set; }        
        /// <summary>
        /// Coeff_P_abs_(T°amont=5, T°aval=45°C)
        /// </summary>
        internal double Cnnam_Pabs_16_19 { get; set; }
        /// <summary>
        /// Coeff_P_abs_(T°amont=20, T°aval=45°C)
        /// </summary>
        internal double Cnnam_Pabs_22_19 { get; set; }


        /// <summary>
        /// COP table, indexed [upstream row, downstream column]. Rows are upstream temperatures 16,
        /// 19 and 22; columns are downstream temperatures 35, 45, 55 and 65. Cell [1,1] (19/45) is
        /// the pivot the other points are derived from.
        /// </summary>
        internal double[,] ValECS { get; set; }

        /// <summary>
        /// Absorbed-power table, with the same 3x4 layout as ValECS.
        /// </summary>
        internal double[,] ValPabs { get; set; }


        #endregion

        #region functions

        /// <summary>
        /// _Data must be set before this runs, because it is read throughout. The tables are copied
        /// so that later scaling and filling does not change the arrays in _Data.
        /// </summary>
        public void Initialise()
        {
            ValPabs = new double[3, 4];
            ValECS = new double[3, 4];
            for (int ligne = 0; ligne < 3; ligne++)
            {
                for (int col = 0; col < 4; col++)
                {
                    ValECS[ligne, col] = _Data.ValECS[ligne, col];
                    ValPabs[ligne, col] = _Data.ValPabs[ligne, col];
                }
            }
            // UA env.uti
            if (_Data.Statut_UA_s == T5_SOLRIBEX_PacF7_Data.E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Par_Defaut_Ballon)
            {
                // Default tank loss from the total volume. For example, V_tot 300 gives
                // 0.189*300*e^0.55 ≈ 98.28, which the next line converts to about 91.0.
                double UAEnv = 0.189 * _Data.V_tot * Math.Exp(0.55);
                _Data.EC.UA_s_util = (3.6 * 1000000.0) * UAEnv / (3.6 * 24 * 45 * 1000);
            }
            else if (_Data.Statut_UA_s == T5_SOLRIBEX_PacF7_Data.E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Declaree_Ballon)
            {
                // A declared loss value is raised by 20%; any other status takes UA_s as given.
                _Data.EC.UA_s_util = _Data.UA_s * 1.2;
            }
            else
            {
                _Data.EC.UA_s_util = _Data.UA_s;
            }
            // The tank starts with a hot zone one third of EC.V_tot, split equally into a top and
            // a bottom half, both at 60.
            _Data.EC.T_z_B = 60.0;
            _Data.EC.T_z_H = 60.0;
            _Data.EC.V_z = _Data.EC.V_tot / 3.0;
            _Data.EC.V_z_H = (_Data.EC.V_z / 2.0);
            _Data.EC.V_z_B = (_Data.EC.V_z / 2.0);
            Cnnav_cop_55_45 = 0.8;
            Cnnav_cop_65_45 = 0.6;
            Cnnav_cop_35_45 = 1.2;
            Cnnam_cop_16_19 = 0.9;
            Cnnam_cop_22_19 = 1.1;
            Cnnav_Pabs_55_45 = 0.9;
            Cnnav_Pabs_65_45 = 0.8;
            Cnnav_Pabs_35_45 = 1.1;
            Cnnam_Pabs_16_19 = 1.05;
            Cnnam_Pabs_22_19 = 0.9;
            // Temperatures of the table points.
            Val_T_amont_16 = 16;
            Val_T_amont_19 = 19;
            Val_T_amont_22 = 22;
            Val_T_aval_35 = 35;
            Val_T_aval_45 = 45;
            Val_T_aval_55 = 55;
            Val_T_aval_65 = 65;

            // With certified or measured data, a ValCOR code of 2 lowers that COP point by 10%.
            // Code 1 and any other code leave it as is, and ValPabs is not adjusted.
            if (_Data.Statut_donnees == T5_SOLRIBEX_PacF7_Data.E_Ex_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                for (int ligne = 1; ligne < 4; ligne++)
                {
                    for (int col = 1; col < 5; col++)
                    {
                        if (_Data.ValCOR[ligne - 1, col - 1] == 1) //Valeurs Nominales
                        {
                            ValECS[ligne - 1, col - 1] = ValECS[ligne - 1, col - 1];
                        }
                        else if (_Data.ValCOR[ligne - 1, col - 1] == 2) // Valeurs correspondant à la mesure de la puissance électrique absorbée diminuée de 10%
                       {
                            ValECS[ligne - 1, col - 1] = 0.9 * ValECS[ligne - 1, col - 1];
                        }
                    }
                }
            }
            // With no certified data, both tables are cleared and only the pivot is kept. A
            // declared pivot COP is 80% of the value, capped at 3.7 (5.0 gives 3.7); the default
            // is 0.8*3.7 = 2.96. Any other pivot status leaves the pivot at 0.
            if (_Data.Statut_donnees == T5_SOLRIBEX_PacF7_Data.E_Ex_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
            {
                for (int ligne = 1; ligne < 4; ligne++)
                {
                    for (int col = 1; col < 5; col++)
                    {
                        ValECS[ligne - 1, col - 1] = 0;
                        ValPabs[ligne - 1, col - 1] = 0;
                    }
                }
                if (_Data.Statut_val_pivot == T5_SOLRIBEX_PacF7_Data.E_Val_Declaree_Defaut.Valeur_Declaree)
                {
                    double valpivot = Math.Min(0.8 * _Data.ValECS_pivot, 3.7);
                    ValECS[1, 1] = valpivot;
                }
                else if (_Data.Statut_val_pivot == T5_SOLRIBEX_PacF7_Data.E_Val_Declaree_Defaut.Valeur_Par_Defaut)
                {
                    double valpivot = 0.8 * 3.7;
                    ValECS[1, 1] = valpivot;
                }
                ValPabs[1, 1] = _Data.ValPabs_pivot;

            }
            // The indexes work out to columns 0, 2 and 3 of row 1. Each one that is still zero is
            // derived from the 45 column. With a pivot of 2.96 this gives 3.552 at 35, 2.368 at 55
            // and 1.776 at 65.
            if (ValECS[1, 4 - 4] == 0)
            {
                ValECS[1, 4 - 4] = ValECS[1, 2 - 1] * Cnnav_cop_35_45;
            }
            if (ValECS[1, 4 - 2] == 0)
            {
                ValECS[1, 4 - 2] = ValECS[1, 2 - 1] * Cnnav_cop_55_45;
            }
            if (ValECS[1, 4 - 1] == 0)
            {
                ValECS[1, 4 - 1] = ValECS[1, 2 - 1] * Cnnav_cop_65_45;
            }
            // The same zero-filling is applied to the absorbed-power row.
            if (ValPabs[1, 4 - 4] == 0)
            {
                ValPabs[1, 4 - 4] = ValPabs[1, 2 - 1] * Cnnav_Pabs_35_45;
            }
            if (ValPabs[1, 4 - 2] == 0)
            {
                ValPabs[1, 4 - 2] = ValPabs[1, 2 - 1] * Cnnav_Pabs_55_45;
            }
            if (ValPabs[1, 4 - 1] == 0)
            {
                ValPabs[1, 4 - 1] = ValPabs[1, 2 - 1] * Cnnav_Pabs_65_45;
            }
            // Rows 0 (16) and 2 (22) are always recomputed from row 1 for every column, replacing
            // any copied values. Row 0 COP is 0.9x and row 2 COP is 1.1x, so 2.96 becomes 2.664
            // and 3.256; for power the factors are 1.05 and 0.9.
            for (int col = 1; col < 5; col++)
            {
                ValECS[4 - 4, col - 1] = ValECS[1, col - 1] * Cnnam_cop_16_19;
                ValECS[4 - 2, col - 1] = ValECS[1, col - 1] * Cnnam_cop_22_19;
                ValPabs[4 - 4, col - 1] = ValPabs[1, col - 1] * Cnnam_Pabs_16_19;
                ValPabs[4 - 2, col - 1] = ValPabs[1, col - 1] * Cnnam_Pabs_22_19;
            }

        }
        /// <summary>
        /// Order matters: the tank update sets V_c, and calcul_PAC only computes performance when
        /// V_c is non-zero. The caller's aQreq is returned unchanged.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Theta_2nd = aTheta_aval;
            // Ballon EC
            calcul_ballonEC(aQreq, aTheta_aval);
            calcul_PAC(aTheta_aval);
            // The PAC demand adds the tank losses just computed and the energy left unsupplied in
            // the previous call, then divides by Rdim. The shortfall therefore carries forward
            // from hour to hour.
            double Qreq_PAC = ((aQreq + _Data.EC.Pe + Qnonfourni) / _Data.Rdim); 
            // Mode 0 caps the output at the raw capacity and keeps the rest as Qnonfourni. For
            // example, a demand of 800 with a capacity of 580 supplies 580 and carries 220.
            if (_Data.Lim_Theta == 0)
            {
                P_fou_pc = Math.Min(Qreq_PAC, P_fou_pc_brut);
                Qnonfourni = (Qreq_PAC - P_fou_pc);
            }
            // Mode 1 stops the heat pump when either limit is crossed; mode 2 stops it only when
            // both are. When a limit is not hit in these modes, neither P_fou_pc nor Qnonfourni is
            // assigned here, so they keep their previous values.
            if (_Data.Lim_Theta == 1)
            {
                if (T_amont < _Data.Theta_min_am || T_aval > _Data.Theta_max_av)
                {
                    Qnonfourni = Qreq_PAC;
                    P_fou_pc = 0;
                }
            }
            if (_Data.Lim_Theta == 2)
            {
                if (T_amont < _Data.Theta_min_am && T_aval > _Data.Theta_max_av)
                {
                    Qnonfourni = Qreq_PAC;
                    P_fou_pc = 0;
                }
            }
            // COP_pc is 1 in hours with no charging, so with P_fou_pc at 0 these expressions give
            // 0 plus the pump value.
            Q_cons = (P_fou_pc / COP_pc / _Data.Rdim); //Q_cons en kWh
            Q_Cef_Ecs[RT2012.Extensions.RT_Types_Energies.Electricite] = (P_fou_pc / COP_pc + C_pompe) ; //Q_Cef_Ecs en kWh

            return aQreq;
        }
        /// <summary>
        /// 4.1.5.1.3.3.1 Calcul de la consommation d'un système thermodynamique sur ‘bâtiment fluide" ECS
        /// Calcul de l'état du ballon ECS
        /// </summary>
        private void calcul_ballonEC(double aQreq, double aTheta_aval)
        {
            // The primary flow leaves at the bottom-zone temperature and returns 5 degrees lower.
            T_départ_prime_e = _Data.EC.T_z_B;
            T_retour_prim_e = T_départ_prime_e - 5;
            // calcul_PAC runs after this method, so the incoming charge temperature is the
            // T_s_cond from the previous call.
            _Data.EC.T_entrant = T_s_cond;
            aQreq -= aQrest;
            // The use volume is converted to a tank draw at the mean of aTheta_aval and
            // aTheta_aval+5. For example, 100 with cold water at 10 and aTheta_aval 55 gives
            // 100*30/47.5 ≈ 63.16.
            _Data.EC.V_p = V_uw_corr_gr_em_e * (theta_uw - theta_cw.Valeur) / ((2 * aTheta_aval + 5) / 2 - theta_cw.Valeur);
            // Q_w simplifies to V_uw_corr_gr_em_e*c_w*(40 - cold), so the example above gives 3480
            // whatever aTheta_aval is.
            double Q_w = _Data.EC.V_p * (c_w * ((2 * aTheta_aval + 5) / 2 - theta_cw.Valeur));
            double Q_retour_cumule_em = aQreq - Q_w;
            V_bouclage = Q_retour_cumule_em / (c_w * 5);
            int test_activ;
            double _iecs = 0.0;
            // The base value of _iecs is overridden on Sundays by _iecs_1 when that value is
            // positive.
            if (_Data.ballon_ECS_EG._iecs > 0)
            {
                _iecs = _Data.ballon_ECS_EG._iecs;
            }
            if (_Data.ballon_ECS_EG._iecs_1 > 0 && jour.Valeur == RT2012.Extensions.RT_Jour.Dimanche)
            {
                _iecs = _Data.ballon_ECS_EG._iecs_1;
            }
                
            // Charging is allowed only when heure is below 5 or above 22, the hot zone is not yet
            // full, and _iecs is positive.
            if (heure.Valeur < 5 || heure.Valeur > 22)
            {
                if (_Data.EC.V_z < _Data.EC.V_tot && _iecs > 0)
                {

                    test_activ = 1;
                }
                else
                {
                    test_activ = 0;
                }
            }
            else
            {
                test_activ = 0;
            }
            if (test_activ == 1)
            {
                // When charging is active, one sixth of the tank volume is charged per hour.
                _Data.EC.V_c = _Data.EC.V_tot / 6.0;

            }
            else
            {
                _Data.EC.V_c = 0.0;
            }

            // Losses are shared out by the hot zone's fraction of the tank. Both halves use the
            // same U_z, each measured against theta_amb. If a zone volume is zero, the cooling
            // divisions below give infinity or NaN.
            _Data.EC.U_z = (_Data.EC.UA_s_util * _Data.EC.V_z) / _Data.EC.V_tot;
            _Data.EC.U_z_Air_Comprime = (_Data.EC.UA_s_util * (_Data.EC.V_tot - _Data.EC.V_z)) / _Data.EC.V_tot;
            _Data.EC.Pe_z_H = _Data.EC.U_z * (_Data.EC.T_z_H - theta_amb);
            _Data.EC.Pe_z_B = _Data.EC.U_z * (_Data.EC.T_z_B - theta_amb);
            _Data.EC.Pe = (_Data.EC.Pe_z_H + _Data.EC.Pe_z_B);
            _Data.EC.T_z_H = _Data.EC.T_z_H - (_Data.EC.Pe_z_H / (_Data.EC.V_z_H * 1 * c_w));
            _Data.EC.T_z_B = _Data.EC.T_z_B - (_Data.EC.Pe_z_B / (_Data.EC.V_z_B * 1 * c_w));
            // The hot zone grows by the charge and shrinks by the draw, capped at V_tot but with
            // no lower bound here, and it is then split in half again.
            _Data.EC.V_z = (_Data.EC.V_z + _Data.EC.V_c) - _Data.EC.V_p;
            if (_Data.EC.V_z > _Data.EC.V_tot)
            {
                _Data.EC.V_z = _Data.EC.V_tot;
            }
            _Data.EC.V_z_H = (_Data.EC.V_z / 2.0);
            _Data.EC.V_z_B = _Data.EC.V_z / 2.0;
            double db = (_Data.EC.V_z_B - _Data.EC.V_p + _Data.EC.V_c);
            // The bottom zone mixes three parts: what remains after the loop and draw outflow at
            // its own temperature, loop water at the top temperature, and the charge at T_entrant.
            // A negative result throws ArgumentException, asking for a larger storage volume.
            _Data.EC.T_z_B = (((_Data.EC.V_z_B - V_bouclage - _Data.EC.V_p) * _Data.EC.T_z_B) + (V_bouclage * _Data.EC.T_z_H) + (_Data.EC.V_c * _Data.EC.T_entrant)) / db;
            if (_Data.EC.T_z_B < 0)
            {
                throw new ArgumentException("Le ballon d'eau chaude est sous-dimensionné, Veuillez augmenter le volume de stockage", "V_tot de l'objet EC");
            }
            else
            {
                // The top zone uses the new bottom temperature for the charge share, and the loop
                // volume comes back at T_retour_prim_e.
                _Data.EC.T_z_H = (((_Data.EC.V_z_H - V_bouclage) * _Data.EC.T_z_H) + (V_bouclage * T_retour_prim_e) + (_Data.EC.V_c * _Data.EC.T_z_B)) / (_Data.EC.V_z_H + _Data.EC.V_c);
            }
        }
        /// <summary>
        /// Calcul PAC Eau/Eau
        /// </summary>
        private void calcul_PAC(double aTheta_aval)
        {

            // Heat pump values are computed only in hours with a charge; otherwise they are reset
            // in the else branch.
            if (_Data.EC.V_c != 0)
            {
                // T_e_evap and T_e_cond are not assigned in this class, so they come from the
                // engine through their public setters.
                T_depart = (T_e_evap + 10) / 5;
                T_amont = (T_e_evap + T_depart) / 2;
                T_s_cond = (aTheta_aval + 10);
                T_aval = (T_e_cond + T_s_cond) / 2;

                // The first matching test sets the bounds.
                if (T_amont < Val_T_amont_16)
                {
                    // T_amont < 16
                    i_T_am_1 = 1;
                    i_T_am_2 = 1;
                    T_am_1 = T_amont;
                    T_am_2 = Val_T_amont_16;
                }
                else if (T_amont > Val_T_amont_22)
                {
                    // T_amont > 22
                    i_T_am_1 = 3;
                    i_T_am_2 = 3;
                    T_am_1 = Val_T_amont_22;
                    T_am_2 = T_amont;
                }
                else if (T_amont <= Val_T_amont_19)
                {
                    // 16<T_amont <= 19
                    i_T_am_1 = 1;
                    i_T_am_2 = 2;
                    T_am_1 = Val_T_amont_16;
                    T_am_2 = Val_T_amont_19;
                }
                else if (T_amont <= Val_T_amont_22)
                {
                    // 19<T_amont <= 22
                    i_T_am_1 = 2;
                    i_T_am_2 = 3;
                    T_am_1 = Val_T_amont_19;
                    T_am_2 = Val_T_amont_22;
                }
                if (T_aval < Val_T_aval_35)
                {
                    // T_aval < 35
                    i_T_av_1 = 1;
                    i_T_av_2 = 1;
                    T_av_1 = T_aval;
                    T_av_2 = Val_T_aval_35;
                }
                else if (T_aval > Val_T_aval_65)
                {
                    // 65 < T_aval
                    i_T_av_1 = 4;
                    i_T_av_2 = 4;
                    T_av_1 = Val_T_aval_65;
                    T_av_2 = T_aval;
                }
                else if (T_aval <= Val_T_aval_45)
                {
                    // 35 < T_aval <= 45
                    i_T_av_1 = 1;
                    i_T_av_2 = 2;
                    T_av_1 = Val_T_aval_35;
                    T_av_2 = Val_T_aval_45;
                }
                else if (T_aval <= Val_T_aval_55)
                {
                    // 45 < T_aval <= 55
                    i_T_av_1 = 2;
                    i_T_av_2 = 3;
                    T_av_1 = Val_T_aval_45;
                    T_av_2 = Val_T_aval_55;
                }
                else if (T_aval <= Val_T_aval_65)
                {
                    // 55 < T_aval <= 65
                    i_T_av_1 = 3;
                    i_T_av_2 = 4;
                    T_av_1 = Val_T_aval_55;
                    T_av_2 = Val_T_aval_65;
                }
                // Calcul du COP et de la puissance de chauffage
                C_Tam = (T_amont - T_am_1) / (T_am_2 - T_am_1);
                C_Tav = (T_aval - T_av_1) / (T_av_2 - T_av_1);
                COP_pc = ((1 - C_Tam) * (1 - C_Tav) * (ValECS[i_T_am_1 - 1, i_T_av_1 - 1])) + (C_Tam * (1 - C_Tav) * (ValECS[i_T_am_2 - 1, i_T_av_1 - 1])) + (C_Tav * (1 - C_Tam) * (ValECS[i_T_am_1 - 1, i_T_av_2 - 1])) + (C_Tam * C_Tav * (ValECS[i_T_am_2 - 1, i_T_av_2 - 1]));
                Pabs_pc = ((1 - C_Tam) * (1 - C_Tav) * (ValPabs[i_T_am_1 - 1, i_T_av_1 - 1])) + (C_Tam * (1 - C_Tav) * (ValPabs[i_T_am_2 - 1, i_T_av_1 - 1])) + (C_Tav * (1 - C_Tam) * (ValPabs[i_T_am_1 - 1, i_T_av_2 - 1])) + (C_Tam * C_Tav * (ValPabs[i_T_am_2 - 1, i_T_av_2 - 1]));
                // Raw capacity is the charged volume heated from T_e_cond to T_s_cond. For
                // example, V_c 50 with 55 to 65 gives 50*1.16*10 = 580.
                P_fou_pc_brut = _Data.EC.V_c * 1 * c_w * (T_s_cond - T_e_cond); //P_fou_pc_brut en W
                C_pompe = _Data.Ppompe;
            }
            else
            {
                T_depart = 0;
                T_amont = 0;
                T_aval = 0;
                C_Tam = 0;
                C_Tav = 0;
                // COP_pc is set to 1 rather than 0 so that the divisions in Run_Ecs stay finite in
                // hours with no charging.
                COP_pc = 1;
                Pabs_pc = 0;
                P_fou_pc_brut = 0;
                C_pompe = 0.0;
            }
        }

        #endregion
        #region properties (public,read)

        public double Vtot { get { return _Data.EC.V_tot; } }

        /// <summary>
        /// Température du livrable en °C
        /// </summary>
        public double Theta_2nd { get; private set; }

        /// <summary>
        /// Eau chaude Sanitaire ( différent de 'ballon_ECS_EG')
        /// </summary>
        public ballon_EC EC { get { return _Data.EC; } }

        /// <summary>
        /// COP de la PAC pour la puissance max de chauffage
        /// </summary>
        public double COP_pc { get; private set; }
        /// <summary>
        /// Puissance absorbée par l'évaporateur de la PAC pour la puissance max de chauffage, en W
        /// </summary>
        public double Pabs_pc { get; private set; }

        /// <summary>
        /// Puissance de chauffage du condenseur lorsque le débit de l'équipement est maximal en W
        /// </summary>
        public double P_fou_pc_brut { get; private set; }

        public double C_Tam { get; private set; }
        public double C_Tav { get; private set; }
        public double aQrest { get; private set; }
        public double P_fou_pc { get; private set; }


        #endregion



        public double C_pompe { get; private set; }

        /// <summary>
        /// Runs once per hour and must run before Run_Ecs, so that V_uw_corr_gr_em_e matches the
        /// current hour.
        /// </summary>
        public void Init_OnNewHour(object sender, System.EventArgs e)
        {
            try
            {
                int decalage_tsimulation = 0;

                // The hour at which a new day is counted is 2 inside this tsimulation window and 1
                // outside it.
                if (tsimulation.Valeur > 1894 && tsimulation.Valeur < 7030)
                    decalage_tsimulation = 2;
                else
                    decalage_tsimulation = 1;

                if (heure.Valeur % 24 == decalage_tsimulation)
                {
                    jour_m++;
                    jour_s= (int)jour.Valeur;
                }
                // The first simulated step also counts as a new day.
                if(tsimulation.Valeur == 0)
                {
                        jour_m++;
                        jour_s = (int)jour.Valeur;
                }
                    // At the start of each week, the week counter s advances. Months 1, 2, 4, 6,
                    // 7, 9, 10 and 12 end after four weeks, the others after five. For example, in
                    // month 1 with s at 4, the month becomes 2 and s becomes 1.
                    if (jour_s == 1 && heure.Valeur == decalage_tsimulation )
                {
                    if (m == 1 || m == 2 || m == 4 || m == 6 || m == 7 || m == 9 || m == 10 || m == 12)
                    {
                        if (s == 4)
                        {
                            s = 0;
                            m++;
                            jour_m = 1;
                            jour_s = 1;
                        }
                    }

                    // In the four-week months s has already been reset to 0, so this five-week
                    // test only fires in the other months.
                    if (s == 5)
                    {
                        s = 0;
                        m++;
                        jour_m = 1;
                        jour_s = 1;
                    }
                    s++;
                    // After month 12 the calendar wraps back to month 1, week 1.
                    if (m == 13)
                    {
                        m = 1;
                        s = 1;
                        jour_m = 1;
                        jour_s = 1;
                    }
                }
                // The corrected hourly volume depends on the hour, the weekday and the month and
                // week counters kept above.
                V_uw_corr_gr_em_e = _Data.ballon_ECS_EG.calcul_ECS(heure.Valeur, (int)jour.Valeur, m, s);
            }
            catch (Exception)
            {

                // Any exception is only written to the console, so V_uw_corr_gr_em_e keeps the
                // value from the previous hour.
                Console.WriteLine("test");
            }
        }

        /// <summary>
        /// No end-of-simulation work is done here.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }
    }
}
