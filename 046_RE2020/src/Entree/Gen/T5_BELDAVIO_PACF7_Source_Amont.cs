/*
 * Models a water store as the upstream source of one thermodynamic generator, exported through MEF
 * as an IMoteur_Source_Amont_Extension. Initialise sets the start temperature and the loss
 * coefficient. Each hour, Init_OnNewHour advances its own day, week and month counters and asks
 * the data's ballon_ECS_EG for the volume and temperature flowing in. Run_Temp_Amont then removes
 * what the first connected generator drew, mixes in that inflow, subtracts standing losses and
 * passes the generator an effective upstream temperature. Volume and temperature persist in
 * properties between hours, and Run_Temp_Amont uses the inflow that Init_OnNewHour set for the
 * same hour.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RE2020.Extensions;
using System.ComponentModel.Composition;

namespace RE2020.Entree.Gen
{   
    [Export(typeof(IMoteur_Source_Amont_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_BELDAVIO_PACF7_Source_Amont_Data")]
    internal class T5_BELDAVIO_PACF7_Source_Amont : IMoteur_Source_Amont_Extension 
    {
        internal const double rho_w = 1; //kg/L
        internal const double c_w = 1.163;//Wh/kg/K
        internal const double theta_amb = 20;//°C
        internal const double theta_uw = 40;//°C

        internal StreamWriter sw;
        internal StreamWriter sw_EG;

        internal D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;

        internal T5_BELDAVIO_PACF7_Source_Amont_Data _Data;
        private IMoteur_Generateur_Thermodynamique _Generateurs_Thermodynamiques;
        private double _Theta_Amont_Gnr;

        # region Sortie de données nécessaire au calcul (Instanciable IRT)

        [RT_SortieClimat(RT_Types_SortiesClimat.Ts_Eau_Mer_24H)]
        public ISortieMoteur<double> theta_cw { get; set; }

        /// <summary>
        /// heure, jour and tsimulation are read by Init_OnNewHour to move the day, week and month
        /// counters.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_dans_Jour)]
        public ISortieMoteur<int> heure { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Mois_dans_Annee)]
        public ISortieMoteur<RT_Mois> mois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_dans_Annee)]
        public ISortieMoteur<int> jour_annee { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_dans_Semaine)]
        public ISortieMoteur<RT_Jour> jour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_dans_Mois)]
        public ISortieMoteur<int> jour_mois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Temps_simulation)]
        public ISortieMoteur<int> tsimulation { get; set; }

        /// <summary>
        /// Set once by Initialise from the data's status; Run_Temp_Amont scales it by how full the
        /// store is.
        /// </summary>
        internal double UA_s_util_GW { get; set; }

        /// <summary>
        /// V_z_GW and T_z_GW are the litres and °C the store carries from one hour to the next;
        /// V_c_GW and T_coll_GW come from ballon_ECS_EG each hour, and T_c_GW is that inflow after
        /// pipe losses.
        /// </summary>
        internal double Pe_z_GW { get; set; }
        internal double V_z_GW { get; set; }
        internal double T_coll_GW { get; set; }
        internal double V_p { get; set; }
        internal double V_p_GW { get; set; }
        internal double T_z_GW { get; set; }
        internal double V_c_GW { get; set; }
        internal double T_c_GW { get; set; }

        /// <summary>
        /// m runs from 1 to 12 and s counts weeks within m; both are passed to calcul_ECS.
        /// </summary>
        private int s = 0, m = 1, jour_m = 0, jour_s = 0;
        #endregion

        public T5_BELDAVIO_PACF7_Source_Amont()
        {
            // Default delegate; the power it returns ignores all three arguments.
            m_Calcul_Puissance_Fournie_Maximale = Calcul_Puissance_Fournie_Maximale_Infinie;
        }

        ~T5_BELDAVIO_PACF7_Source_Amont()
        {
        }


        private double Calcul_Puissance_Fournie_Maximale_Infinie(double aRdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Ajustee)
        {
            // Heat held by the stored water above 5 °C: 200 L at 25 °C gives 200 × 1 × 1.163 × 20
            // = 4652 Wh.
            return V_z_GW * rho_w * c_w * (T_z_GW - 5);
        }

        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get
            {
                return m_Calcul_Puissance_Fournie_Maximale;
            }
        }

        #region IMoteur_Source_Amont_Extension Membres

        public NORBEMEX_Data_Source_Amont Data
        {
            get
            {
                return _Data;
            }
            set
            {
                // A value of another Data type throws InvalidCastException here.
                _Data = (T5_BELDAVIO_PACF7_Source_Amont_Data)value;
            }
        }

        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }

        public int Index
        {
            get { return _Data.Index; }
        }

        public int Id_DF_SF_Extraction
        {
            get { return 0; }
        }

        public int Id_Et
        {
            get { return 0; }
        }

        /// <summary>
        /// Identifiant du fluide amont hydralique : 
        /// - Idamont_Air_Type != NA
        /// - Idamont_Eau_Type = NA
        /// </summary>
        public int Id_Fl_Amont
        {
            get { return 1; }
        }


        public RT_Types_Source_Amont_Air Idamont_Air_Type
        {
            get { return _Data.Source_Amont_Air; }
        }

        public RT_Source_Amont_Eau Idamont_Eau_Type
        {
            get { return _Data.Source_Amont_Eau; }
        }

        double IMoteur_Source_Amont.Theta_Amont_Gnr
        {
            get { return _Theta_Amont_Gnr; }
        }

        double IMoteur_Source_Amont.Theta_Es_Tour_Consigne
        {
            get { return 0.0d; }
        }

        double IMoteur_Source_Amont.Theta_be
        {
            get { return 0.0d; }
        }

        /// <summary>
        /// B2nd
        /// </summary>
        public double B2nd
        {
            get;
            set;
        }

        /// <summary>
        /// Theta_ET
        /// </summary>
        public double Theta_ET
        {
            get;
            set;
        }

        public double Ppompes_Tour
        {
            get { return 0.0d; }
        }

        public double Pvent_Gaine
        {
            get { return 0.0d; }
        }

        public double Pvent_Tour
        {
            get { return 0.0d; }
        }

        //Débit massique nominal de l'air à l'évaporateur (kg/s)
        public double Qv_nom_tour
        {
            get { return 0.0d; }
        }

        void IMoteur_Source_Amont.Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
        }

        void IMoteur_Source_Amont.Run_Temp_Amont()
        {
            // Only the first connected generator is used; an empty list throws
            // ArgumentOutOfRangeException.
            _Generateurs_Thermodynamiques = Generateurs_Thermodynamiques_connectes[0];
            // Litres drawn are the heat supplied divided by the energy per litre cooled from the
            // last upstream temperature to 5 °C: 1163 Wh at 15 °C gives 1163 / (10 × 1.163) = 100
            // L.
            V_p_GW = _Generateurs_Thermodynamiques.Q_fou / ((_Theta_Amont_Gnr - 5) * rho_w * c_w);

            // Solves V·c·T_c = V·c·T_coll − U·L·((T_coll + T_c)/2 − theta_amb) for T_c, so pipe
            // losses use the mean of entry and exit temperatures; with no inflow T_c is 0 but
            // carries no weight in the mix.
            if (V_c_GW == 0) { T_c_GW = 0; }
            else { T_c_GW = 1 / (V_c_GW * rho_w * c_w + 0.5 * _Data.U_coll_GW * _Data.L_vc_coll_e) * (V_c_GW * rho_w * c_w * T_coll_GW - _Data.U_coll_GW * _Data.L_vc_coll_e * (T_coll_GW / 2 - theta_amb)); }
            // The store never holds more than V_tot_GW after the draw.
            V_z_GW = Math.Min(V_z_GW - V_p_GW, _Data.V_tot_GW);

            // Loss coefficient is proportional to the fraction of V_tot_GW filled, and Pe_z_GW
            // uses the volume before inflow.
            double UA_s = UA_s_util_GW * V_z_GW / _Data.V_tot_GW;
            Pe_z_GW = UA_s * (T_z_GW - theta_amb);
            // Nothing to mix, so the temperature is kept as is.
            if (V_z_GW + V_c_GW == 0) { T_z_GW = T_z_GW; }
            else { 
                T_z_GW = (V_z_GW * T_z_GW + V_c_GW * T_c_GW) / (V_z_GW + V_c_GW);
                V_z_GW = Math.Min(V_z_GW + V_c_GW, _Data.V_tot_GW);
                // The loss computed on the pre-inflow volume is spread over the mixed, capped
                // volume.
                T_z_GW = (T_z_GW - ((Pe_z_GW / (V_z_GW * rho_w * c_w))));
            }

            _Theta_Amont_Gnr = T_z_GW;

            double T_un = _Theta_Amont_Gnr;
            // With T_un = 30, T_uww_source_EG1 = 8 and the generator receives (30 + 8) / 2 = 19
            // °C, while Theta_Amont_Gnr reports 30.
            double T_uww_source_EG1 = (T_un + 10) / 5;
            double T_eff_simplified_EG = (T_un + T_uww_source_EG1) / 2;
            Generateurs_Thermodynamiques_connectes[0].Theta_amont = T_eff_simplified_EG;
        }

        IMoteur_Ventilation_Mecanique IMoteur_Source_Amont.VMC_DF_SF_Extraction { get; set; }
        #endregion

        #region Initialise_Run_Termine

        public void Init_OnNewHour(object sender, EventArgs e)// IMoteur_Source_Amont_Extension
        {
            int demi_jour = 0;

            // The counters advance at hour 2 while tsimulation lies between 1895 and 7029,
            // otherwise at hour 1.
            if (tsimulation.Valeur > 1894 && tsimulation.Valeur < 7030) { demi_jour = 2; } else { demi_jour = 1; };
            if ((heure.Valeur % 24) == demi_jour)
            {
                jour_m++;
                jour_s = (int)jour.Valeur;
            }
            // Hour zero of the simulation counts as a new day whatever the hour value.
            if (tsimulation.Valeur == 0)
            {
                jour_m++;
                jour_s = (int)jour.Valeur;
            }

            // On weekday 1, months 1, 2, 4, 6, 7, 9, 10 and 12 roll over after week 4, others
            // after week 5; for example m = 12, s = 4 gives m = 13, s = 0, then s = 1, then the
            // wrap to m = 1, s = 1.
            if (jour_s == 1 && heure.Valeur == demi_jour)
            {
                if ((m == 1 || m == 2 || m == 4 || m == 6 || m == 7 || m == 9 || m == 10 || m == 12) && s == 4)
                {
                    s = 0; m++; jour_m = 1; jour_s = 1;
                }

                if (s == 5)
                {
                    s = 0; m++; jour_m = 1; jour_s = 1;
                }
                s++;

                if (m == 13)
                {
                    m = 1; s = 1; jour_m = 1; jour_s = 1;
                }
            }
            // Hourly inflow volume and temperature for the store, consumed by the next
            // Run_Temp_Amont.
            V_c_GW = _Data.ballon_ECS_EG.calcul_ECS(heure.Valeur, (int)jour.Valeur, m, s);
            T_coll_GW = _Data.ballon_ECS_EG.T_hor;
        }

        public void Initialise()
        {
            // Start temperature of the store; V_z_GW is not set here.
            T_z_GW = 32;
            if (_Data.Statut_donnee_UA_s_GW == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Defaut)
            {
                // For V_tot_GW = 200 L: 0.189 × 200^0.55 ≈ 3.48, times 1000/1080 ≈ 3.23.
                double UA_u = 0.189 * Math.Pow(_Data.V_tot_GW, 0.55);
                UA_s_util_GW = 1000 * UA_u / 1080;
            }
            else if (_Data.Statut_donnee_UA_s_GW == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Declaree)
            {
                // Declared values are raised by 20 %, certified ones used unchanged; any other
                // status leaves UA_s_util_GW untouched.
                UA_s_util_GW = _Data.UA_s_GW * 1.2;
            }
            else if (_Data.Statut_donnee_UA_s_GW == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Certifiee_CSTBat)
            {
                UA_s_util_GW = _Data.UA_s_GW;
            }
        }

        public void Termine(object sender, EventArgs e)// IMoteur_Source_Amont_Extension
        {
        }
        #endregion //Initialisation - run - termine
    }
}
