/*
 * Models a hot-water storage tank that acts as the upstream heat source of a thermodynamic
 * generator, tracking the stored volume V_z_GW and its temperature T_z_GW from hour to hour.
 * Initialise sets the starting temperature and the loss coefficient. Init_OnNewHour moves week and
 * month counters forward and reads the hour's inflow volume and temperature from ballon_ECS_EG.
 * Run_Temp_Amont then removes the volume the first connected generator drew, mixes in the inflow,
 * applies standing losses and passes a derived upstream temperature to that generator. The
 * maximum-power delegate reads the same shared tank state.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace RE2020.Core
{
    internal class T5_BELDAVIO_PACF7_Source_Amont : IMoteur_Source_Amont_Extension
    {
        /// <summary>
        /// s counts weeks within month m, while jour_s holds the weekday that was read at the last
        /// day change.
        /// </summary>
        private int s = 0;
        private int jour_m = 0;
        private int jour_s = 0;

        internal const Double rho_w = 1;
        internal const Double c_w = 1.163;
        internal const Double theta_amb = 20;
        internal const Double theta_uw =40;

        internal System.IO.StreamWriter sw ;
        internal System.IO.StreamWriter sw_EG ;



        internal D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;
        internal T5_BELDAVIO_PACF7_Source_Amont_Data _Data;
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<Double> theta_cw { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> heure { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> mois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public ISortieMoteur<int> jour_annee { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> jour { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> jour_mois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> tsimulation { get; set; }



        internal double UA_s_util_GW { get; set; }
        internal double Pe_z_GW { get; set; }
        internal double V_z_GW { get; set; }
        internal double T_coll_GW { get; set; }
        internal double V_p { get; set; }
        internal double V_p_GW { get; set; }
        internal double T_z_GW { get; set; }
        internal double V_c_GW { get; set; }
        internal double T_c_GW { get; set; }
        private int m = 1;

        public T5_BELDAVIO_PACF7_Source_Amont()
        {

          // The delegate reads the live tank state, so its result follows whatever Run_Temp_Amont
          // last left in V_z_GW and T_z_GW.
          m_Calcul_Puissance_Fournie_Maximale = Calcul_Puissance_Fournie_Maximale_Infinie;

        }
        ~T5_BELDAVIO_PACF7_Source_Amont()
        {
        }



        double Calcul_Puissance_Fournie_Maximale_Infinie(double aRdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.ECS)
        {
            // Heat held above 5 degrees: with V_z_GW = 100 and T_z_GW = 32, the result is 100 * 1
            // * 1.163 * 27 = 3140.1.
            return V_z_GW * rho_w * c_w * (T_z_GW - 5);
        }

        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale { get { return m_Calcul_Puissance_Fournie_Maximale; } }

        /// <summary>
        /// The cast throws InvalidCastException if any other data type is assigned.
        /// </summary>
        public NORBEMEX_Data_Source_Amont Data { get { return _Data; } set { _Data = (T5_BELDAVIO_PACF7_Source_Amont_Data)value; } }

        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }

        public int Index => _Data.Index;

        public int Id_DF_SF_Extraction => 0;

        public int Id_Et => 0;

        public int Id_Fl_Amont => 1;

        public RT_Types_Source_Amont_Air Idamont_Air_Type => _Data.Source_Amont_Air;

        public RT_Source_Amont_Eau Idamont_Eau_Type => _Data.Source_Amont_Eau;

        double IMoteur_Source_Amont.Theta_Amont_Gnr => _Theta_Amont_Gnr;

        double IMoteur_Source_Amont.Theta_Es_Tour_Consigne => 0;

        double IMoteur_Source_Amont.Theta_be => 0;

        public double B2nd { get; set; }

        public double Theta_ET { get; set; }

        public double Ppompes_Tour => 0;

        public double Pvent_Gaine => 0;

        public double Pvent_Tour => 0;

        public double Qv_nom_tour => 0;

        void IMoteur_Source_Amont.Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
        }

        private IMoteur_Generateur_Thermodynamique _Generateurs_Thermodynamiques;
        private double _Theta_Amont_Gnr;

        void IMoteur_Source_Amont.Run_Temp_Amont()
        {
            _Generateurs_Thermodynamiques = Generateurs_Thermodynamiques_connectes [0];
            // Works out the volume that yields Q_fou when it is cooled from the last upstream
            // temperature down to 5, using the same 5-degree floor as the maximum-power method.
            V_p_GW = _Generateurs_Thermodynamiques.Q_fou / ((_Theta_Amont_Gnr - 5) * rho_w * c_w);
            if (V_c_GW == 0)
            {
                T_c_GW = 0;
            }
            else
            {
                // Inflow temperature after losses along the collector run, from U_coll_GW *
                // L_vc_coll_e and the 20-degree ambient. With no inflow the value is set to 0,
                // which is harmless because the mix below weights it by V_c_GW.
                T_c_GW = (1 / (V_c_GW * rho_w * c_w + 0.5 * _Data.U_coll_GW * _Data.L_vc_coll_e)) * (V_c_GW * rho_w * c_w * T_coll_GW - _Data.U_coll_GW * _Data.L_vc_coll_e * ((T_coll_GW / 2) - theta_amb));

            }
            // The tank is capped at V_tot_GW, and the loss coefficient below is scaled by how full
            // it is.
            V_z_GW = Math.Min(V_z_GW - V_p_GW, _Data.V_tot_GW);
            double UA_s_ = UA_s_util_GW * V_z_GW / _Data.V_tot_GW;
            // The loss is computed from the temperature before mixing.
            Pe_z_GW = UA_s_ * (T_z_GW - theta_amb);
            if (V_z_GW + V_c_GW == 0)
            {
                // With the tank empty and no inflow, the previous temperature is kept so the
                // division by zero is never reached.
                T_z_GW = T_z_GW;
            }
            else
            {
                // A volume-weighted mix: 50 at 30 plus 10 at 15 gives (1500 + 150) / 60 = 27.5.
                T_z_GW = (V_z_GW * T_z_GW + V_c_GW * T_c_GW) / (V_z_GW + V_c_GW);
                V_z_GW = Math.Min(V_z_GW + V_c_GW, _Data.V_tot_GW);
                T_z_GW -= (Pe_z_GW) / (V_z_GW * rho_w * c_w);
            }
            _Theta_Amont_Gnr = T_z_GW;
            double theta_ecs = _Theta_Amont_Gnr;
            // With a tank temperature of 32, regulateur = 8.4 and T_ext = 20.2.
            double regulateur = (theta_ecs + 10)/5; 
            double T_ext = (theta_ecs +regulateur)/2;
            Generateurs_Thermodynamiques_connectes [0].Theta_amont = T_ext;

        }

        IMoteur_Ventilation_Mecanique IMoteur_Source_Amont.VMC_DF_SF_Extraction { get; set; }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
            int t = 0;
            // t is the hour at which a day change is counted: 2 inside this simulation-time window
            // and 1 outside it.
            if (tsimulation.Valeur > 1894 && tsimulation.Valeur < 7030)

                t = 2;
            else
                t = 1;

            if (heure.Valeur % 24 == t)
            {
                jour_m++;
                jour_s = (int)jour.Valeur;
            }
            // The first step also counts as a day change, so the counters start from the weekday
            // at time zero.
            if (tsimulation.Valeur == 0)
            {
                jour_m++;
                jour_s = (int)jour.Valeur;
            }
            if (jour_s == 1 && heure.Valeur == t)
            {
                // In these months the week counter wraps after 4 weeks. In every other month it
                // wraps after 5.
                if (m == 1 || m == 2 || m == 4 || m == 6 || m == 7 || m == 9
                || m == 10 || m == 12)
                {
                    if (s == 4)
                    {
                        s = 0;
                        m++;
                        jour_m = 1 ;
                        jour_s = 1;
                    }
                }
                if (s == 5)
                {
                    s = 0;
                    m++;
                    jour_m = 1;
                    jour_s = 1;
                }
                s++;
                // After month 12 the counters go back to the first week of month 1.
                if (m == 13)
                {
                    m = 1;
                    s = 1;
                    jour_m = 1;
                    jour_s = 1;
                }
            }



            // Runs every hour after the counters are updated, so Run_Temp_Amont sees this hour's
            // inflow.
            V_c_GW = _Data.ballon_ECS_EG.calcul_ECS(heure.Valeur, (int)jour.Valeur, m, s);
            T_coll_GW = _Data.ballon_ECS_EG.T_hor;


        }

        public void Initialise()
        {
            // Only a status that matches none of the three cases below leaves UA_s_util_GW at 0,
            // which means no standing losses.
            T_z_GW = 32;

          
            if (_Data.Statut_donnee_UA_s_GW == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Par_Defaut_Ballon)
            {
                // For example, with V_tot_GW = 200 the default gives 0.189 * 200^0.55 ≈ 3.48, and
                // 3.48 * 1000 / 1080 ≈ 3.23.
                double UA_s_GW = 0.189 * Math.Pow((_Data.V_tot_GW), 0.55);
                UA_s_util_GW = (1000 * UA_s_GW) / 1080;
            }
            else if (_Data.Statut_donnee_UA_s_GW == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Declaree_Ballon)
            {
                // A declared value is raised by 20 percent, while a certified value is used
                // unchanged.
                UA_s_util_GW = _Data.UA_s_GW * 1.2;
            }
            else if (_Data.Statut_donnee_UA_s_GW == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Certifiee_Ballon)
            {
                UA_s_util_GW = _Data.UA_s_GW;

            }
        }

        public void Termine(object sender, EventArgs e)
        {

        }
    }
}
