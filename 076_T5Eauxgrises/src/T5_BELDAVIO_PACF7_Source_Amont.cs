/*
 * Models a grey-water recovery tank that feeds a thermodynamic generator from upstream, updating
 * the tank's volume and temperature each hour and writing two semicolon-separated trace files.
 * Initialise must run first: it opens both writers, sets the tank to 32 °C and chooses the loss
 * coefficient. Each hour Init_OnNewHour advances its own day counters and asks the Eauxgrises
 * object held by the data for the inflow volume V_c_GW and temperature T_coll_GW. Run_Temp_Amont
 * then removes what the first connected generator drew, mixes in the inflow, subtracts standing
 * losses and passes a derived temperature back to that generator. Termine closes the writers.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using RentaRo;
using System.Xml.Serialization;
using System.IO;

namespace T5_Eaux_grises
{
    /// <summary>
    /// The MEF export and its DataType metadata pair this engine with
    /// T5_BELDAVIO_PACF7_Source_Amont_Data, which is the only type the Data setter accepts.
    /// </summary>
    [Export(typeof(IMoteur_Source_Amont_Extension)),
    ExportMetadata("DataType", "T5_Eaux_grises.T5_BELDAVIO_PACF7_Source_Amont_Data")]
    internal class T5_BELDAVIO_PACF7_Source_Amont : IMoteur_Source_Amont_Extension, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// rho_w and c_w are only used in the product volume × rho_w × c_w × temperature
        /// difference, which turns a volume and a temperature gap into heat.
        /// </summary>
        internal const double rho_w = 1;
        internal const double c_w = 1.163;
        /// <summary>
        /// Set once by Initialise from the data status; it stays 0 if the status matches none of
        /// the three branches there.
        /// </summary>
        internal double UA_s_util_GW { get; set; }
        internal double Pe_z_GW { get; set; }
        internal const double theta_amb = 20;
        /// <summary>
        /// Stored tank volume, capped at V_tot_GW after each update; nothing sets it before the
        /// first Run_Temp_Amont, so until then it is 0.
        /// </summary>
        internal double V_z_GW { get; set; }
        /// <summary>
        /// Written by Init_OnNewHour from the T_hor value of the Eauxgrises object, and read by the
        /// next Run_Temp_Amont.
        /// </summary>
        internal double T_coll_GW { get; set; }
        internal const double theta_uw = 40;        
        /// <summary>
        /// Both writers are created in Initialise; calling a trace method before that throws
        /// NullReferenceException.
        /// </summary>
        internal System.IO.StreamWriter sw;
        internal System.IO.StreamWriter sw_EG;
        internal D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;
        internal double V_p { get; set; }
        internal double V_p_GW { get; set; }
        internal double T_z_GW { get; set; }
        internal double V_c_GW { get; set; }
        internal double T_c_GW { get; set; }
        internal T5_BELDAVIO_PACF7_Source_Amont_Data _Data;
        private IMoteur_Generateur_Thermodynamique _Generateurs_Thermodynamiques;
        /// <summary>
        /// Counters kept across hours by Init_OnNewHour; m and s are the two handed to calcul_ECS.
        /// </summary>
        int s = 0;
        int m = 1;
        int jour_m = 0;
        int jour_s = 0;
        public T5_BELDAVIO_PACF7_Source_Amont()
        {            
           // The delegate is fixed here and handed out through Calcul_Puissance_Fournie_Maximale.
           m_Calcul_Puissance_Fournie_Maximale = Calcul_Puissance_Fournie_Maximale_Infinie;            
        }
        //destructeur
        ~T5_BELDAVIO_PACF7_Source_Amont()
        {
            // Only closes the writers if Initialise has opened sw.
            if (sw != null)
            {
                sw.Close();
                sw.Dispose();
                sw_EG.Close();
                sw_EG.Dispose();
            }
        }
        private double Calcul_Puissance_Fournie_Maximale_Infinie(double Rdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_gen = RT_Types_Fonctionnements_Generateur.Chauffage)
        {

            // Heat released by cooling the whole stored volume down to 5 °C, divided by Rdim; for
            // example 100 L at 25 °C gives 100 × 1 × 1.163 × 20 = 2326 before dividing.
            return V_z_GW * rho_w * c_w * (T_z_GW - 5) / Rdim;
        }
        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale => m_Calcul_Puissance_Fournie_Maximale;
        /// <summary>
        /// The setter casts, so assigning any other data type throws InvalidCastException.
        /// </summary>
        public NORBEMEX_Data_Source_Amont Data { get => _Data; set => _Data = (T5_BELDAVIO_PACF7_Source_Amont_Data)value; }
        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }

        public int Index => _Data.Index;
        public int Id_DF_SF_Extraction => 0;
        public int Id_Et => 0;
        public int Id_Fl_Amont => 1;
        public RT_Types_Source_Amont_Air Idamont_Air_Type => _Data.Source_Amont_Air;
        public RT_Source_Amont_Eau Idamont_Eau_Type => _Data.Source_Amont_Eau;
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; }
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
        double IMoteur_Source_Amont.Theta_Amont_Gnr
        {
            get { return _Theta_Amont_Gnr; }
        }
        /// <summary>
        /// Written only at the end of Run_Temp_Amont, so it reads 0 until the first run.
        /// </summary>
        double _Theta_Amont_Gnr;
        double IMoteur_Source_Amont.Theta_Es_Tour_Consigne
        {
            get { return 0; }
        }

        double IMoteur_Source_Amont.Theta_be
        {
            get { return 0; }
        }
        public double B2nd { get; set; }
        public double Theta_ET { get; set; }
        public double Ppompes_Tour => 0;
        public double Pvent_Gaine => 0;
        public double Pvent_Tour => 0;

        public double Qv_nom_tour => 0;

        void IMoteur_Source_Amont.Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid) { }
        void IMoteur_Source_Amont.Run_Temp_Amont()
        {
            // Only the first connected generator is used, so the list must hold at least one.
            _Generateurs_Thermodynamiques = Generateurs_Thermodynamiques_connectes[0];
            
            // Volume that must be cooled from the current tank temperature down to 5 °C to supply
            // the generator's Q_fou.
            V_p_GW = _Generateurs_Thermodynamiques.Q_fou / ((_Theta_Amont_Gnr - 5) * rho_w * c_w);
            // With no inflow the collector temperature is set to 0; it then has no weight in the
            // mix below because V_c_GW is 0.
            if (V_c_GW == 0)
                T_c_GW = 0;
            else
                T_c_GW = 1 / (V_c_GW * rho_w * c_w + 0.5 * _Data.U_coll_GW * _Data.L_vc_coll_e) * (V_c_GW * rho_w * c_w * T_coll_GW - _Data.U_coll_GW * _Data.L_vc_coll_e * (T_coll_GW / 2 - theta_amb));
            // Remaining volume after the generator's draw, never above the tank capacity.
            V_z_GW = Math.Min(V_z_GW - V_p_GW, _Data.V_tot_GW);
            // The loss coefficient is scaled by the fill fraction, so a half-full tank loses at
            // half the rate.
            double UAS_US = UA_s_util_GW * V_z_GW / _Data.V_tot_GW;
            // The loss power uses the temperature from before mixing, and it is subtracted after
            // mixing.
            Pe_z_GW = UAS_US * (T_z_GW - theta_amb);

            if (V_z_GW + V_c_GW == 0)
            {
                T_z_GW = T_z_GW;
            }
            else
            {


                // Volume-weighted mix: 50 L at 30 °C plus 50 L at 20 °C gives 25 °C.
                T_z_GW = (V_z_GW * T_z_GW + V_c_GW * T_c_GW) / (V_z_GW + V_c_GW);
                V_z_GW = Math.Min(V_z_GW + V_c_GW, _Data.V_tot_GW);
                // The temperature drop comes from the loss power spread over the capped volume
                // after mixing.
                T_z_GW -= Pe_z_GW / (V_z_GW * rho_w * c_w);
            }

            // Kept for the next call, where it sets how much volume the draw uses.
            _Theta_Amont_Gnr = T_z_GW;
            double theta_es_disp_th = _Theta_Amont_Gnr;
            // Example: a tank at 20 °C gives T_ec_chaud = 30 / 5 = 6 and T_ec_froid = (20 + 6) / 2
            // = 13, which becomes the generator's upstream temperature.
            double T_ec_chaud = (theta_es_disp_th + 10) / 5;
            double T_ec_froid = (theta_es_disp_th + T_ec_chaud) / 2;
            Generateurs_Thermodynamiques_connectes[0].Theta_amont = T_ec_froid;
            //Tracer
            string LigneTrace;
            // One row per call, appended to texte_PACF7.csv; the T_aval column is '-' when the
            // generator is not the grey-water type.
            LigneTrace = jour_annee.Valeur + ";" + heure.Valeur + ";" + V_c_GW + ";" + T_coll_GW + ";" + _Generateurs_Thermodynamiques.Q_fou / ((55 - theta_cw.Valeur) * rho_w * c_w) + ";" + V_z_GW + ";" + V_p_GW + ";" + T_z_GW + ";" + T_c_GW + ";";
            if (Generateurs_Thermodynamiques_connectes[0] is T5_Generateur_Thermodynamique_Elec_Eaux_grises)
                LigneTrace = LigneTrace + (Generateurs_Thermodynamiques_connectes[0] as T5_Generateur_Thermodynamique_Elec_Eaux_grises).T_aval + ";";
            else
                LigneTrace = LigneTrace + "-;";
            LigneTrace = LigneTrace + _Generateurs_Thermodynamiques.Q_cons + ";" + _Generateurs_Thermodynamiques.Q_fou;
            // Flushing after every row keeps the file complete even if Termine is never called.
            sw.WriteLine(LigneTrace);
            sw.Flush();
        }
        IMoteur_Ventilation_Mecanique _VMC_DF_SF_Extraction;
        IMoteur_Ventilation_Mecanique IMoteur_Source_Amont.VMC_DF_SF_Extraction
        {
            get { return _VMC_DF_SF_Extraction; }
            set { _VMC_DF_SF_Extraction = value; }
        }
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            int DebutJournee;

            // From simulation hour 1895 to 7029 inclusive the day is taken to start at hour 2,
            // otherwise at hour 1.
            if (tsimulation.Valeur > 1894 && tsimulation.Valeur < 7030)
            {
                DebutJournee = 2;
            }
            else
            {
                DebutJournee = 1;
            }
            // At the day-start hour the day count grows and jour_s takes the current weekday
            // number.
            if (heure.Valeur % 24 == DebutJournee )
            {
                jour_m = jour_m + 1;
                jour_s = (int)jour.Valeur;
            }
            // The very first step also counts as a new day, so the counters start from the
            // calendar.
            if (tsimulation.Valeur == 0)
            {
                jour_m = jour_m + 1;
                jour_s = (int)jour.Valeur;
            }
            
            // Runs only when jour_s is 1 at the day-start hour; for example with m = 1 and s = 4,
            // s resets, m becomes 2 and s ends at 1.
            if (jour_s == 1 && (heure.Valeur == DebutJournee ))
            {
                if ((m == 1 || m == 2 || m == 4 || m == 6 || m == 7 || m == 9 || m == 10 || m == 12) && s == 4)
                {
                    s = 0;
                    m = m + 1;
                    jour_m = 1;
                    jour_s = 1;
                }
                if (s == 5)
                {
                    s = 0;
                    m = m + 1;
                    jour_m = 1;
                    jour_s = 1;
                }
                s = s + 1;
                // After m passes 12, the counters wrap back to m = 1, s = 1.
                if (m == 13)
                {
                    m = 1;
                    s = 1;
                    jour_m = 1;
                    jour_s = 1;
                }                
            }
            //Calcul de l'ECS
            V_c_GW=  _Data.ballon_ECS_EG.calcul_ECS(heure.Valeur, (int)jour.Valeur, m, s);
            T_coll_GW = _Data.ballon_ECS_EG.T_hor;
            //tracer
            sw_EG.WriteLine(jour_annee.Valeur + ";" + heure.Valeur + ";" + _Data.ballon_ECS_EG.Vuw_hor_corr + ";" + _Data.ballon_ECS_EG.VLL_hor + ";" + _Data.ballon_ECS_EG.VLV_hor + ";" + _Data.ballon_ECS_EG.T_hor);

        }

        public void Initialise()
        {

            // Relative paths resolve against the working directory, and each call starts both
            // files afresh.
            sw = new System.IO.StreamWriter(@"texte_PACF7.csv");
            
            sw.WriteLine("Jour;Heure;Débit eau grises (litre);Température entrée cuve;V_c ;V_z_GW ;V_p_GW ;T_z_GW ;T_c_GW ;Taval ;Qcons PAC ;Qfou PAC ;");
            
            sw_EG = new System.IO.StreamWriter(@"texte_eauxgrises.csv");
            
            sw_EG.WriteLine("Jour;Heure;Vuw_hor_corr;VLL_hor;VLV_hor;T_hor;");

            //Température du ballon de récupération initialisée à 32°C
            T_z_GW = 32;
            // Chooses the loss coefficient from its status: a formula on tank volume by default,
            // the declared value raised by 20 %, or the certified value as given.
            if (_Data.Statut_donnee_UA_s_GW == T5_BELDAVIO_PACF7_Ballon_stockage_Data.E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Par_Defaut_Ballon)
            {
                double UA_US;
                // Example: V_tot_GW = 1000 gives UA_US ≈ 0.189 × 44.67 ≈ 8.44 and UA_s_util_GW ≈
                // 7.82.
                UA_US = 0.189 * Math.Pow(_Data.V_tot_GW, 0.55);
                UA_s_util_GW = 1000.0 * UA_US / 1080.0;
            }
            else if (_Data.Statut_donnee_UA_s_GW == T5_BELDAVIO_PACF7_Ballon_stockage_Data.E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Declaree_Ballon)
                UA_s_util_GW = _Data.UA_s_GW * 1.2;
            else if (_Data.Statut_donnee_UA_s_GW == T5_BELDAVIO_PACF7_Ballon_stockage_Data.E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Certifiee_Ballon)
                UA_s_util_GW = _Data.UA_s_GW;
        }
        /// <summary>
        /// After this, any further trace write throws ObjectDisposedException.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
            //fermeture des traceurs
            sw.Close();
            sw_EG.Close();
        }
    }
}
