/*
 * Simulates, hour by hour, a water loop that carries heat between one or two thermodynamic
 * generators and up to three recuperators: extract air, waste water and ground. The loop's return
 * temperature is reported to those generators as their upstream temperature. Initialise copies
 * input data into the three recuperator objects, validates it and writes debug file headers.
 * Init_OnNewHour snapshots the ventilation unit and generators, picks the operating mode from
 * rejected heat and advances a week/month counter for waste-water demand. Run_Temp_Amont runs the
 * loop, pushes the result and pump power to the generators and appends debug rows.
 * Tamont_retour_PAC carries over between hours, so the calls must come in that order.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.ComponentModel.Composition;

using RT2012.Extensions;



namespace T5_Elvilio_SThG_Source_am
{
    /// <summary>
    /// The MEF Export attribute publishes this class as an IMoteur_Source_Amont_Extension. The
    /// metadata string names the data class that Data's setter casts to.
    /// </summary>
    [Export(typeof(IMoteur_Source_Amont_Extension))]
    [ExportMetadata("DataType", "T5_Elvilio_SThG_Source_am.T5_Elvilio_SThG_Source_am_Data")]
    public class T5_Elvilio_SThG_Source_am_Moteur : IMoteur_Source_Amont_Extension
    {
        /// <summary>
        /// Debug output file names. They are relative paths, so they land in the process's current
        /// directory. Every write opens them in append mode.
        /// </summary>
        private const string Cst_Nom_Fichier_Debug_Extension_Excel_VMC = "Sortie_donnees_VMC.txt";
        private const string Cst_Nom_Fichier_Debug_Extension_Excel_gen_thermo_chaud = "Sortie_donnees_gen_thermo_chaud.txt";
        private const string Cst_Nom_Fichier_Debug_Extension_Excel_gen_thermo_ecs = "Sortie_donnees_gen_thermo_ecs.txt";
        private const string Cst_Nom_Fichier_Debug_Extension_Excel_boucle_thermo = "Sortie_boucle_thermo.txt";

        /// <summary>
        /// Input data set through Data. Initialise, Init_OnNewHour and Run_boucle_thermogene all
        /// dereference it, so it must be assigned before any of them runs.
        /// </summary>
        public T5_Elvilio_SThG_Source_am_Data _Data;
        /// <summary>
        /// Delegate bound in the constructor to Mon_Calcul_Puissance_Fournie_Maximale and exposed
        /// read-only through Calcul_Puissance_Fournie_Maximale.
        /// </summary>
        internal RT2012.Extensions.D_Calcul_Puissance_Fournie_Maximale m_Calcul_Puissance_Fournie_Maximale;
        /// <summary>
        /// The three recuperator models. Each receives its parameters in Initialise and the current
        /// calendar values in Run_boucle_thermogene, then is queried for its outlet temperature and
        /// exchanged energy.
        /// </summary>
        private Recup_AE mRecup_AE;
        private Recup_sol mRecup_sol;
        private Recup_EU mRecup_EU;

        /// <summary>
        /// Operating types copied from generators 0 and 1 in Init_OnNewHour. They are only written
        /// to the debug files.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur m_Id_Fou_Gen_ch;
        public RT_Types_Fonctionnements_Generateur m_Id_Fou_Gen_ecs;

        /// <summary>
        /// Fluid properties of the loop water, left at zero until Initialise sets them.
        /// Cpe_boucle_bis is the divisor used in every loop temperature formula.
        /// </summary>
        private double rho_boucle = 0;
        private double Cpe_boucle = 0;
        private double Cpe_boucle_bis = 0;
        private double lambda_boucle = 0;
        private double mu_boucle = 0;
        private double T_lim_boucle_min = 0;
        private double T_lim_boucle_max = 0;

        /// <summary>
        /// Per-hour loop temperatures along the circuit. They are overwritten by
        /// Run_boucle_thermogene, which sets an absent recuperator's inlet value to 0.
        /// </summary>
        private double debit_eau = 0;
        private double Tamont_depart_PAC = 0;
        private double Tee_recup_air = 0;
        private double Tee_recup_eu = 0;
        private double Tee_recup_sol = 0;
        /// <summary>
        /// Starts at 20 and is reset to 20 in Initialise. After that it keeps the previous hour's
        /// computed return temperature, which is the starting point for the next hour's departure
        /// temperature.
        /// </summary>
        private double Tamont_retour_PAC = 20;
        private double delta_T_PAC = 0;
        /// <summary>
        /// Value returned by Theta_Amont_Gnr. It is only updated in Run_Temp_Amont, so it stays at
        /// 20 until the first hour is run.
        /// </summary>
        private double T_amont_calcule = 20;

        private double Qpompe_boucle = 0;

        /// <summary>
        /// Mode passed to every recuperator: 1 when total rejected heat is negative, 2 when
        /// positive. At exactly zero it keeps the previous hour's value.
        /// </summary>
        private int Id_fonct_PAC = 1;
        /// <summary>
        /// Ambient temperatures seen by the four pipe segments, recomputed each hour in
        /// Init_OnNewHour.
        /// </summary>
        private double theta_amb_pac_recup = 0;
        private double theta_amb_recup1_recup2 = 0;
        private double theta_amb_recup2_recup3 = 0;
        private double theta_amb_recup_pac = 0;
        private double theta_ambiance = 0;

        /// <summary>
        /// Outlet temperatures and exchanged energies read back from the recuperators after each
        /// loop run. They are 0 when the recuperator is absent.
        /// </summary>
        private double mTes_recup_air = 0;
        private double mTes_recup_eu = 0;
        private double mTes_recup_sol = 0;
        private double mQtot_recup_air = 0;
        private double mQtot_recup_eu = 0;
        private double mQtot_recup_sol = 0;

        /// <summary>
        /// Hourly waste-water volume from _Data.recup_ECS. It is only refreshed when the
        /// waste-water recuperator is present.
        /// </summary>
        private double Veauxusees = 0;

        /// <summary>
        /// Calendar counters for the waste-water demand call. ete holds 1 or 2 and is compared with
        /// the legal hour; semaine and mois are advanced by the counter logic in Init_OnNewHour.
        /// </summary>
        private int ete = 0;
        private int semaine = 0;
        private int mois = 1;
        private int jour_semaine = 0;

        /// <summary>
        /// Snapshot of the ventilation unit's outputs taken at each new hour. Only the extract air
        /// flow, mean indoor temperature and W_Int feed the air recuperator; the rest is debug
        /// output.
        /// </summary>
        private int m_Aut_Ch = 0;
        private int m_Id_Et = 0;
        private int m_Index = 0;
        private double m_Q_Chaud = 0;
        private double m_Qm_Air_Extrait = 0;
        private double m_T_air_int_moy = 0;
        private double m_T_Extrait = 0;
        private double m_W_Int = 0;

        /// <summary>
        /// Snapshot of generator 0 taken at each new hour. m_Phi_rejet_ch is the only value that
        /// feeds the loop, through m_Phi_rejet.
        /// </summary>
        private double m_Pmax_ch = 0;
        private double m_Q_cons_ch = 0;
        private double m_Q_fou_ch = 0;
        private double m_Qrest_ch = 0;
        private double m_Taux_Charge_ch = 0;
        private double m_Theta_amb_ch = 0;
        private double m_Theta_amont_ch = 0;
        private double m_Waux_Am_ch = 0;
        private double m_Waux_Pro_ch = 0;
        private double m_Phi_rejet_ch = 0;
        /// <summary>
        /// Generator 0's rejected heat from the previous hour, kept so the next hour can spot a
        /// repeated value.
        /// </summary>
        private double m_Phi_rejet_ch_hmoins1 = 0;
        /// <summary>
        /// Counts hours whose generator 0 rejected heat equals the previous hour's nonzero value.
        /// It is only reset when total rejected heat turns positive.
        /// </summary>
        public int nb_cumul = 0;

        /// <summary>
        /// Snapshot of generator 1. It is only filled for Chauffage_et_ECS and
        /// Chauffage_et_Refroidissement and stays 0 otherwise.
        /// </summary>
        private double m_Pmax_ecs = 0;
        private double m_Q_cons_ecs = 0;
        private double m_Q_fou_ecs = 0;
        private double m_Qrest_ecs = 0;
        private double m_Taux_Charge_ecs = 0;
        private double m_Theta_amb_ecs = 0;
        private double m_Theta_amont_ecs = 0;
        private double m_Waux_Am_ecs = 0;
        private double m_Waux_Pro_ecs = 0;
        private double m_Phi_rejet_ecs = 0;
        /// <summary>
        /// Total rejected heat of both generators. It sets the temperature change across the heat
        /// pump and is passed to the ground recuperator.
        /// </summary>
        private double m_Phi_rejet = 0;


        /// <summary>
        /// Starts with an empty generator list. It must be filled before Init_OnNewHour, which
        /// reads index 0 and sometimes index 1.
        /// </summary>
        public T5_Elvilio_SThG_Source_am_Moteur()
        {
            Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();

            this.m_Calcul_Puissance_Fournie_Maximale = new RT2012.Extensions.D_Calcul_Puissance_Fournie_Maximale(this.Mon_Calcul_Puissance_Fournie_Maximale);
            this.mRecup_AE = new Recup_AE();
            this.mRecup_sol = new Recup_sol();
            this.mRecup_EU = new Recup_EU(); 
        }


        ~T5_Elvilio_SThG_Source_am_Moteur()
        {
            Generateurs_Thermodynamiques_connectes = null;
            this.m_Calcul_Puissance_Fournie_Maximale = null;
            this.mRecup_AE = null;
            this.mRecup_sol = null;
            this.mRecup_EU = null; 
        }


        #region Debug

        /// <summary>
        /// Appends one tab-separated header line to each of the four debug files, then lets each
        /// recuperator write its own headers. Because files are opened in append mode, a rerun adds
        /// a new header below the old data rather than replacing the file.
        /// </summary>
        public void Initialise_fichiers_sortie()
        {
            StreamWriter wFile_VMC = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_VMC, true);
            string RowData = "Mois";
            RowData += "\tJour du mois";
            RowData += "\tPas de temps";
            RowData += "\tIndicateur chauffage";
            RowData += "\tEspace tampon associe";
            RowData += "\tIndex VMC";
            RowData += "\tBesoins Chaud CTA(W)";
            RowData += "\tTemp air extrait ventilation(kg/s)";
            RowData += "\tTemp int barycentrique groupes(°C)";
            RowData += "\tTemp air extrait VMC(°C)";
            RowData += "\tHumidite relative int(lg/m3)";

            wFile_VMC.WriteLine(RowData);
            wFile_VMC.Close();

            StreamWriter wFile_gen_thermo_chaud = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_gen_thermo_chaud, true);
            string RowData_gt_ch = "Mois";
            RowData_gt_ch += "\tJour du mois";
            RowData_gt_ch += "\tPas de temps";

            RowData_gt_ch += "\tPuiss max gen(W)";
            RowData_gt_ch += "\tPuiss conso gen(Wh)";
            RowData_gt_ch += "\tPuiss fournie gen(W)";
            RowData_gt_ch += "\tEnergie restant fin pas de temps(Wh)";
            RowData_gt_ch += "\tTaux de charge gen";
            RowData_gt_ch += "\tTemp ambiant gen(°C)";
            RowData_gt_ch += "\tTemp amont gen(°C)";
            RowData_gt_ch += "\tConso aux amonts gen(Wh)";
            RowData_gt_ch += "\tConso aux gen(Wh)";
            RowData_gt_ch += "\tPhi_rejet(Wh)";
            RowData_gt_ch += "\tId_Fou_Gen";

            wFile_gen_thermo_chaud.WriteLine(RowData_gt_ch);
            wFile_gen_thermo_chaud.Close();

            StreamWriter wFile_gen_thermo_ecs = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_gen_thermo_ecs, true);
            string RowData_gt_ecs = "Mois";
            RowData_gt_ecs += "\tJour du mois";
            RowData_gt_ecs += "\tPas de temps";
            
            RowData_gt_ecs += "\tPuiss max gen(W)";
            RowData_gt_ecs += "\tPuiss conso gen(Wh)";
            RowData_gt_ecs += "\tPuiss fournie gen(W)";
            RowData_gt_ecs += "\tEnergie restant fin pas de temps(Wh)";
            RowData_gt_ecs += "\tTaux de charge gen";
            RowData_gt_ecs += "\tTemp ambiant gen(°C)";
            RowData_gt_ecs += "\tTemp amont gen(°C)";
            RowData_gt_ecs += "\tConso aux amonts gen(Wh)";
            RowData_gt_ecs += "\tConso aux gen(Wh)";
            RowData_gt_ecs += "\tPhi_rejet(Wh)";
            RowData_gt_ecs += "\tId_Fou_Gen";

            wFile_gen_thermo_ecs.WriteLine(RowData_gt_ecs);
            wFile_gen_thermo_ecs.Close();

            StreamWriter wFile_boucle_thermo = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_boucle_thermo, true);
            string RowData_bouc_th = "Mois";
            RowData_bouc_th += "\tJour du mois";
            RowData_bouc_th += "\tPas de temps";

            RowData_bouc_th += "\tTamont_depart_PAC(°C)";
            RowData_bouc_th += "\tTee_recup_air(°C)";
            RowData_bouc_th += "\tTes_recup_air(°C)";
            RowData_bouc_th += "\tTee_recup_eu(°C)";
            RowData_bouc_th += "\tTes_recup_eu(°C)";
            RowData_bouc_th += "\tTee_recup_sol(°C)";
            RowData_bouc_th += "\tTes_recup_sol(°C)";
            RowData_bouc_th += "\tTamont_retour_PAC(°C)";
            RowData_bouc_th += "\tdelta_T_PAC(°C)";

            RowData_bouc_th += "\tphi_rejet(Wh)";
            RowData_bouc_th += "\tQtot_recup_air(Wh)";
            RowData_bouc_th += "\tQtot_recup_eu(Wh)";
            RowData_bouc_th += "\tQtot_recup_sol(Wh)";

            RowData_bouc_th += "\tVeaux_usees(L)";
            RowData_bouc_th += "\tQpompe_boucle(Whe)";
            RowData_bouc_th += "\tId_fonct_PAC";

            wFile_boucle_thermo.WriteLine(RowData_bouc_th);
            wFile_boucle_thermo.Close();

            // Recuperator headers are written even for recuperators marked absent.
            mRecup_AE.Initialise_fichier_recup_AE();
            mRecup_sol.Initialise_fichier_recup_sol();
            mRecup_EU.Initialise_fichier_recup_EU();

        }


        /// <summary>
        /// Appends one row per call to each of the four files, with columns in the same order as
        /// the headers from Initialise_fichiers_sortie. Values go through Convert.ToString, so the
        /// decimal separator follows the current culture.
        /// </summary>
        public void Ecriture_fichiers()
        {
            StreamWriter wFile_VMC = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_VMC, true);

            // The calendar values are read here, so NumMois, NumJour and Pastemps must already be
            // set.
            string RowData=Convert.ToString(NumMois.Valeur);
            RowData += "\t" + Convert.ToString(NumJour.Valeur);
            RowData += "\t" + Convert.ToString(Pastemps.Valeur);

            RowData += "\t" + Convert.ToString(m_Aut_Ch);
            RowData += "\t" + Convert.ToString(m_Id_Et);
            RowData += "\t" + Convert.ToString(m_Index);
            RowData += "\t" + Convert.ToString(m_Q_Chaud);
            RowData += "\t" + Convert.ToString(m_Qm_Air_Extrait);
            RowData += "\t" + Convert.ToString(m_T_air_int_moy);
            RowData += "\t" + Convert.ToString(m_T_Extrait);
            RowData += "\t" + Convert.ToString(m_W_Int);

            wFile_VMC.WriteLine(RowData);
            wFile_VMC.Close();


            StreamWriter wFile_gen_thermo_chaud = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_gen_thermo_chaud, true);
            string RowData_gt_ch = Convert.ToString(NumMois.Valeur);
            RowData_gt_ch += "\t" + Convert.ToString(NumJour.Valeur);
            RowData_gt_ch += "\t" + Convert.ToString(Pastemps.Valeur);

            RowData_gt_ch += "\t" + Convert.ToString(m_Pmax_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Q_cons_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Q_fou_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Qrest_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Taux_Charge_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Theta_amb_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Theta_amont_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Waux_Am_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Waux_Pro_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Phi_rejet_ch);
            RowData_gt_ch += "\t" + Convert.ToString(m_Id_Fou_Gen_ch);

            wFile_gen_thermo_chaud.WriteLine(RowData_gt_ch);
            wFile_gen_thermo_chaud.Close();

            StreamWriter wFile_gen_thermo_ecs = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_gen_thermo_ecs, true);
            string RowData_gt_ecs = Convert.ToString(NumMois.Valeur);
            RowData_gt_ecs += "\t" + Convert.ToString(NumJour.Valeur);
            RowData_gt_ecs += "\t" + Convert.ToString(Pastemps.Valeur);

            RowData_gt_ecs += "\t" + Convert.ToString(m_Pmax_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Q_cons_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Q_fou_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Qrest_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Taux_Charge_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Theta_amb_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Theta_amont_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Waux_Am_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Waux_Pro_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Phi_rejet_ecs);
            RowData_gt_ecs += "\t" + Convert.ToString(m_Id_Fou_Gen_ecs);

            wFile_gen_thermo_ecs.WriteLine(RowData_gt_ecs);
            wFile_gen_thermo_ecs.Close();

            StreamWriter wFile_boucle_thermo = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_boucle_thermo, true);
            string RowData_bouc_th = Convert.ToString(NumMois.Valeur);
            RowData_bouc_th += "\t" + Convert.ToString(NumJour.Valeur);
            RowData_bouc_th += "\t" + Convert.ToString(Pastemps.Valeur);

            RowData_bouc_th += "\t" + Convert.ToString(Tamont_depart_PAC);
            RowData_bouc_th += "\t" + Convert.ToString(Tee_recup_air);
            RowData_bouc_th += "\t" + Convert.ToString(mTes_recup_air);
            RowData_bouc_th += "\t" + Convert.ToString(Tee_recup_eu);
            RowData_bouc_th += "\t" + Convert.ToString(mTes_recup_eu);
            RowData_bouc_th += "\t" + Convert.ToString(Tee_recup_sol);
            RowData_bouc_th += "\t" + Convert.ToString(mTes_recup_sol);
            RowData_bouc_th += "\t" + Convert.ToString(Tamont_retour_PAC);
            RowData_bouc_th += "\t" + Convert.ToString(delta_T_PAC);

            RowData_bouc_th += "\t" + Convert.ToString(m_Phi_rejet);
            RowData_bouc_th += "\t" + Convert.ToString(mQtot_recup_air);
            RowData_bouc_th += "\t" + Convert.ToString(mQtot_recup_eu);
            RowData_bouc_th += "\t" + Convert.ToString(mQtot_recup_sol);

            RowData_bouc_th += "\t" + Convert.ToString(Veauxusees);
            RowData_bouc_th += "\t" + Convert.ToString(Qpompe_boucle);
            RowData_bouc_th += "\t" + Convert.ToString(Id_fonct_PAC);

            wFile_boucle_thermo.WriteLine(RowData_bouc_th);
            wFile_boucle_thermo.Close();

            //fichiers detailles sur les recuperateurs:
            mRecup_AE.Ecriture_fichier_recup_AE();
            mRecup_sol.Ecriture_fichier_recup_sol();
            mRecup_EU.Ecriture_fichier_recup_EU();

        }

        #endregion

        #region Appel depuis le controleur

        /// <summary>
        /// Maximum-power callback for the host. It always resolves to the constant returned by
        /// Mon_Calcul_Puissance_Fournie_Maximale.
        /// </summary>
        public D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale
        {
            get { return m_Calcul_Puissance_Fournie_Maximale; }
        }

        public NORBEMEX_Data_Source_Amont Data
        {
            get { return _Data; }
            // The explicit cast throws InvalidCastException if the value is any other
            // NORBEMEX_Data_Source_Amont subtype. A null value passes through.
            set { _Data = (T5_Elvilio_SThG_Source_am_Data)value; }
        }

        public List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes{ get; set; }

        public IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction{ get; set; }
        public int Index
        {
            get { return _Data.Index; }
        }

        /// <summary>
        /// Climate and calendar inputs marked with output attributes. This class reads their Valeur
        /// but never assigns them, so they must be set from outside before Init_OnNewHour and
        /// Run_Temp_Amont run.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Text { get; set; }

        public double Theta_ET{ get; set; }

        public double B2nd{ get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_legal { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> NumJour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> NumJour_sem { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Pastemps { get; set; }

        /// <summary>
        /// Loop return temperature from the last Run_Temp_Amont, or 20 before the first run.
        /// </summary>
        public double Theta_Amont_Gnr
        {
            get { return T_amont_calcule; }
        }

        /// <summary>
        /// Constant getters that do not depend on the data.
        /// </summary>
        public double Theta_be
        {
            get { return (0); }          
        }

        public int Id_Et
        {
            get { return 0; }
        }

        public int Id_DF_SF_Extraction
        {
            get { return 1; }
        }

        /// <summary>
        /// Maps the fluid enum to a code: Air 1, Eau 2, Air_et_Eau 3, any other value 0.
        /// </summary>
        public int Id_Fl_Amont
        {
            get
            {
                if (_Data.Id_Fl_Amont == RT_Type_Fluide.Air)
                {
                    return 1;
                }
                else if (_Data.Id_Fl_Amont == RT_Type_Fluide.Eau)
                {
                    return (2);
                }
                else if (_Data.Id_Fl_Amont == RT_Type_Fluide.Air_et_Eau)
                {
                    return (3);
                }
                else
                {
                    return 0;
                }
            }
        }

        /// <summary>
        /// Passes the water and air source types straight through from the data.
        /// </summary>
        public RT_Source_Amont_Eau Idamont_Eau_Type
        {
            get { return _Data.Source_Amont_Eau; }
        }

        public RT_Types_Source_Amont_Air Idamont_Air_Type
        {
            get { return _Data.Source_Amont_Air; }
        }

        /// <summary>
        /// Constant zero getters that do not depend on the data.
        /// </summary>
        public double Pvent_Gaine
        {
            get { return (0); }
        }

        public double Qv_nom_tour
        {
            get { return (0); }
        }

        public double Theta_Es_Tour_Consigne
        {
            get { return (0); }
        }

        public double Pvent_Tour
        {
            get { return (0); }
        }

        public double Ppompes_Tour
        {
            get { return (0); }
        }

        #endregion

        #region Initialisation du moteur au Timestep

        /// <summary>
        /// Sets fluid properties and copies recuperator parameters before calling each
        /// recuperator's Initialise, so those objects start from the data. It then validates the
        /// data, throwing ArgumentException on the first bad value, and sets the loop temperature
        /// limits. Debug headers are written first, so a validation failure still leaves them in
        /// the files.
        /// </summary>
        public void Initialise()
        {
            Initialise_fichiers_sortie();

            rho_boucle = 1000;
            Cpe_boucle = 4186.8;//J/(kg.K)
            Cpe_boucle_bis = 1.163;//Wh/(kg.K)
            lambda_boucle = 0.650;//W/(K.m)
            mu_boucle = 0.001;//Pa.s

            // The waste-water model gets Cpe_boucle_bis, while the air and ground models get
            // Cpe_boucle. Each recuperator gets only the properties it is given here.
            mRecup_AE.Cpe_boucle = Cpe_boucle;
            mRecup_AE.rho_boucle = rho_boucle;
            mRecup_sol.Cpe_boucle = Cpe_boucle;
            mRecup_sol.rho_boucle = rho_boucle;
            mRecup_sol.lambda_boucle = lambda_boucle;
            mRecup_sol.mu_boucle = mu_boucle;
            mRecup_EU.Cpe_boucle_bis = Cpe_boucle_bis;
            mRecup_EU.rho_boucle = rho_boucle;

            mRecup_AE.Q_ref = this._Data.Q_ref;
            mRecup_AE.Qair_ref = this._Data.Qair_ref;
            mRecup_AE.Tae_ref = this._Data.Tae_ref;
            mRecup_AE.Tas_ref = this._Data.Tas_ref;
            mRecup_AE.Tee_ref = this._Data.Tee_ref;
            mRecup_AE.Tes_ref = this._Data.Tes_ref;

            mRecup_sol.dsep = this._Data.dsep;
            mRecup_sol.H_puits = this._Data.H_puits;
            mRecup_sol.rb = this._Data.rb;
            mRecup_sol.rp_i = this._Data.rp_i;
            mRecup_sol.rp_e = this._Data.rp_e;
            mRecup_sol.kp = this._Data.kp;
            mRecup_sol.kg = this._Data.kg;
            mRecup_sol.N_puits = this._Data.N_puits;
            mRecup_sol.theta_min_sol = this._Data.theta_min_sol;
            mRecup_sol.theta_max_sol = this._Data.theta_max_sol;
            mRecup_sol.Id_mois_mini_sol = this._Data.Id_mois_mini_sol;
            mRecup_sol.Cv_sol = _Data.Cv_sol;

            mRecup_EU.Nb_cuve = this._Data.Nb_cuve;
            mRecup_EU.V_cuve = this._Data.V_cuve;
            mRecup_EU.S_cuve = this._Data.S_cuve;
            mRecup_EU.UA_cuve = this._Data.UA_cuve;
            mRecup_EU.D_ech = this._Data.D_ech;
            mRecup_EU.L_ech = this._Data.L_ech;
            mRecup_EU.UA_ech = this._Data.UA_ech;

            // These calls must follow the parameter copies above.
            mRecup_AE.Initialise();
            mRecup_sol.Initialise();
            mRecup_EU.Initialise(); 

            // Resets the carried-over loop state so a new run starts from 20 at both ends of the
            // heat pump.
            Tamont_retour_PAC = 20;
            Tamont_depart_PAC = 20;

            // The loop flow is a divisor in every temperature formula of Run_boucle_thermogene, so
            // zero is rejected here.
            if (_Data.debit_eau_boucle == 0.0)
            {
                throw new System.ArgumentException("Le débit d'eau dans la boucle thermogène ne doit pas être nul.");
            }

            if (_Data.Id_recup_ae == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
            {
                // Rejects reference points where any of these temperature differences is zero.
                if (_Data.Tae_ref - _Data.Tas_ref == 0.0 || _Data.Tee_ref - _Data.Tes_ref == 0.0 || _Data.Tae_ref - _Data.Tes_ref == 0.0 ||  _Data.Tee_ref - _Data.Tas_ref == 0.0 ||  _Data.Tae_ref - _Data.Tee_ref == 0.0)
                {
                    throw new System.ArgumentException("Les températures du point de référence du récupérateur sur air extrait n'ont pas été saisies correctement.");
                }
                // Also rejects reference points where the listed pairs of differences coincide.
                // Example: Tae_ref=20, Tas_ref=10, Tee_ref=5, Tes_ref=15 gives Tae_ref-Tes_ref=5
                // and Tas_ref-Tee_ref=5, so this throws.
                if (_Data.Tae_ref - _Data.Tes_ref == _Data.Tas_ref - _Data.Tee_ref || _Data.Tes_ref - _Data.Tee_ref == _Data.Tae_ref - _Data.Tas_ref ||  _Data.Tae_ref - _Data.Tas_ref == _Data.Tae_ref - _Data.Tee_ref ||  _Data.Tes_ref - _Data.Tee_ref == _Data.Tae_ref - _Data.Tee_ref)
                {
                    throw new System.ArgumentException("Les températures du point de référence du récupérateur sur air extrait n'ont pas été saisies correctement.");
                }
                if (_Data.Qair_ref == 0.0 || _Data.Q_ref == 0.0)
                {
                    throw new System.ArgumentException("La puissance ou le débit d'air au point de référence du récupérateur sur air extrait n'ont pas été saisis correctement.");
                }
            }

            if (_Data.Id_recup_eu == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
            {
                if (_Data.V_cuve == 0.0 || _Data.Nb_cuve == 0)
                {
                    throw new System.ArgumentException("Les caractéristiques de la cuve de récupération des eaux usées n'ont pas été saisies correctement.");
                }
                if (_Data.D_ech == 0.0 ||  _Data.L_ech == 0.0 ||  _Data.UA_ech == 0.0)
                {
                    throw new System.ArgumentException("Les caractéristiques de l'échangeur noyé de la cuve de récupération des eaux usées n'ont pas été saisies correctement");
                }
            }

            if (_Data.Id_recup_sol == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
            {
                if (_Data.N_puits == 0 || _Data.H_puits == 0.0 || _Data.kg == 0.0 || _Data.rb == 0.0 || _Data.dsep == 0.0)
                {
                    throw new System.ArgumentException("Les caractéristiques du champ géothermique n'ont pas été saisies correctement");
                }
                if (_Data.rp_i == 0.0 || _Data.rp_e == 0.0 || _Data.kp == 0.0)
                {
                    throw new System.ArgumentException("Les caractéristiques de la tuyauterie du champ géothermique n'ont pas été saisies correctement");
                }
            }

            // The loop needs at least one recuperator. Run_boucle_thermogene's all-absent branch
            // would otherwise still run the ground model.
            if ((_Data.Id_recup_ae == T5_Elvilio_SThG_Source_am_Data.E_Presence.Absence) & (_Data.Id_recup_eu == T5_Elvilio_SThG_Source_am_Data.E_Presence.Absence) & (_Data.Id_recup_sol == T5_Elvilio_SThG_Source_am_Data.E_Presence.Absence))
            {
                throw new System.ArgumentException("La boucle doit contenir au moins un récupérateur.");
            }

            // In cooling modes, a loop whose only recuperator is the waste-water one is refused.
            if (_Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Refroidissement || _Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
            {
                if ((_Data.Id_recup_ae == T5_Elvilio_SThG_Source_am_Data.E_Presence.Absence) & (_Data.Id_recup_eu == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence) & (_Data.Id_recup_sol == T5_Elvilio_SThG_Source_am_Data.E_Presence.Absence))
                {
                    throw new System.ArgumentException("En production de froid, la boucle ne peut pas contenir qu'un récupérateur sur eaux usées.");
                }
            }

            // Heating and DHW modes only need a lower limit, so the upper one is set to 100.
            // Cooling only needs an upper limit, so the lower one is 0. Any other mode, including
            // Chauffage_et_Refroidissement, takes both limits from the data.
            if(_Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage || _Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage_et_ECS || _Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.ECS)
            {
                T_lim_boucle_max = 100;
                T_lim_boucle_min = _Data.T_lim_boucle_min;
            }
            else if (_Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Refroidissement)
            {
                T_lim_boucle_max = _Data.T_lim_boucle_max;
                T_lim_boucle_min = 0;
            }
            else
            {
                T_lim_boucle_max = _Data.T_lim_boucle_max;
                T_lim_boucle_min = _Data.T_lim_boucle_min;
            }
        }

        #endregion

        #region Termine le moteur au Timestep

        /// <summary>
        /// Event handler that does nothing.
        /// </summary>
        public void Termine(Object sender, EventArgs e)
        {

        }

        #endregion

        #region Initialisation appelée à chaque heure

        /// <summary>
        /// Hourly reset and snapshot. It needs VMC_DF_SF_Extraction to be set with at least one
        /// entry in Ventil_Specifique_Repris_Collection, and at least one connected generator. A
        /// second generator is needed in the two modes that read index 1.
        /// </summary>
        public void Init_OnNewHour(Object sender, EventArgs e)
        {
            // Pump power is cleared here and set again in Run_Temp_Amont.
            Qpompe_boucle = 0;

            m_Pmax_ch = 0;
            m_Q_cons_ch = 0;
            m_Q_fou_ch = 0;
            m_Qrest_ch = 0;
            m_Taux_Charge_ch = 0;
            m_Theta_amb_ch = 0;
            m_Theta_amont_ch = 0;
            m_Waux_Am_ch = 0;
            m_Waux_Pro_ch = 0;
            // Saves last hour's generator 0 rejected heat before it is cleared and re-read, for
            // the repeat check below.
            m_Phi_rejet_ch_hmoins1 = m_Phi_rejet_ch;
            m_Phi_rejet_ch = 0;

            m_Pmax_ecs = 0;
            m_Q_cons_ecs = 0;
            m_Q_fou_ecs = 0;
            m_Qrest_ecs = 0;
            m_Taux_Charge_ecs = 0;
            m_Theta_amb_ecs = 0;
            m_Theta_amont_ecs = 0;
            m_Waux_Am_ecs = 0;
            m_Waux_Pro_ecs = 0;
            m_Phi_rejet_ecs = 0;
            m_Phi_rejet = 0;

            m_Aut_Ch = VMC_DF_SF_Extraction.Aut_Ch;
            m_Id_Et = VMC_DF_SF_Extraction.Id_Et;
            m_Index = VMC_DF_SF_Extraction.Index;
            m_Q_Chaud = VMC_DF_SF_Extraction.Q_Chaud;
            m_Qm_Air_Extrait = VMC_DF_SF_Extraction.Qm_Air_Extrait;
            m_T_air_int_moy = VMC_DF_SF_Extraction.T_air_int_moy;
            m_T_Extrait = VMC_DF_SF_Extraction.T_Extrait;
            m_W_Int = VMC_DF_SF_Extraction.Ventil_Specifique_Repris_Collection[0].W_Int;

            m_Pmax_ch = Generateurs_Thermodynamiques_connectes[0].Pmax;
            m_Q_cons_ch = Generateurs_Thermodynamiques_connectes[0].Q_cons;
            m_Q_fou_ch = Generateurs_Thermodynamiques_connectes[0].Q_fou;
            m_Qrest_ch = Generateurs_Thermodynamiques_connectes[0].Qrest;
            m_Taux_Charge_ch = Generateurs_Thermodynamiques_connectes[0].Taux_Charge;
            m_Theta_amb_ch = Generateurs_Thermodynamiques_connectes[0].Theta_amb;
            m_Theta_amont_ch = Generateurs_Thermodynamiques_connectes[0].Theta_amont;
            m_Waux_Am_ch = Generateurs_Thermodynamiques_connectes[0].Waux_Am;
            m_Waux_Pro_ch = Generateurs_Thermodynamiques_connectes[0].Waux_Pro;
            m_Phi_rejet_ch = Generateurs_Thermodynamiques_connectes[0].Phi_Rejet;
            m_Id_Fou_Gen_ch = Generateurs_Thermodynamiques_connectes[0].Id_Fou_Gen;

            // Dans GR, on apporte de la chaleur pendant 4 heures pour compenser les pertes (puis PAC arrêtée 4 heures)
            // Ici PAC en fonctionnement constant quand la température de consigne est atteinte.
            // du coup phi_rejet ne s'annule pas car les pertes de la PAC au bout de 4 heures sont supérieures à Phi_rejet
            // => il faut annuler phi_rejet au bout de 4 heures. On peut mettre n'importe quelle valeur entre 0 et 4 pour l'instant.
            if (_Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
            {
                // Example with -500 every hour: hour 1 compares against 0, so there is no count;
                // hours 2 to 4 raise nb_cumul to 3; hour 5 reaches 4 and is zeroed. Hour 6 then
                // compares -500 with the zeroed 0, adding nothing, but nb_cumul stays at 4, so the
                // value stays zeroed until total rejected heat turns positive.
                if (m_Phi_rejet_ch == m_Phi_rejet_ch_hmoins1 & m_Phi_rejet_ch != 0)
                {
                    nb_cumul = nb_cumul + 1;
                }

                if (nb_cumul > 3)
                {
                    m_Phi_rejet_ch = 0;
                }
            }

            if (_Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage_et_ECS || _Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
            {
                m_Pmax_ecs = Generateurs_Thermodynamiques_connectes[1].Pmax;
                m_Q_cons_ecs = Generateurs_Thermodynamiques_connectes[1].Q_cons;
                m_Q_fou_ecs = Generateurs_Thermodynamiques_connectes[1].Q_fou;
                m_Qrest_ecs = Generateurs_Thermodynamiques_connectes[1].Qrest;
                m_Taux_Charge_ecs = Generateurs_Thermodynamiques_connectes[1].Taux_Charge;
                m_Theta_amb_ecs = Generateurs_Thermodynamiques_connectes[1].Theta_amb;
                m_Theta_amont_ecs = Generateurs_Thermodynamiques_connectes[1].Theta_amont;
                m_Waux_Am_ecs = Generateurs_Thermodynamiques_connectes[1].Waux_Am;
                m_Waux_Pro_ecs = Generateurs_Thermodynamiques_connectes[1].Waux_Pro;
                m_Phi_rejet_ecs = Generateurs_Thermodynamiques_connectes[1].Phi_Rejet;
                m_Id_Fou_Gen_ecs = Generateurs_Thermodynamiques_connectes[1].Id_Fou_Gen;
            }

            // The sign of this sum selects the mode. A zero sum leaves Id_fonct_PAC as it was.
            m_Phi_rejet = m_Phi_rejet_ch + m_Phi_rejet_ecs;

            if (m_Phi_rejet > 0)
            {
                Id_fonct_PAC = 2;
                nb_cumul = 0;
            } 
            else if (m_Phi_rejet < 0)
            {
                Id_fonct_PAC = 1;
            }

            // pertes dans les différents récupérateurs
            if (Id_fonct_PAC == 1)
            {
                theta_ambiance = 19;
            }
            else
            {
                theta_ambiance = 26;
            }

            // Each segment's ambient temperature sits between theta_ambiance and outdoor air,
            // weighted by its coefficient. Example: theta_ambiance=19, bu=0.5, Text=5 gives
            // 19-0.5*14=12.
            theta_amb_pac_recup = theta_ambiance - _Data.bu_pac_recup * (theta_ambiance - Text.Valeur);
            theta_amb_recup1_recup2 = theta_ambiance - _Data.bu_recup1_recup2 * (theta_ambiance - Text.Valeur);
            theta_amb_recup2_recup3 = theta_ambiance - _Data.bu_recup2_recup3 * (theta_ambiance - Text.Valeur);
            theta_amb_recup_pac = theta_ambiance - _Data.bu_recup_pac * (theta_ambiance - Text.Valeur);

            if (_Data.Id_recup_eu == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
            {
                // Calcul besoins journaliers ECS pour dimensionnement caractéristiques cuve récup E.U. :
                if (Pastemps.Valeur > 1894 && Pastemps.Valeur < 7030)
                {
                    ete = 2;
                }
                else
                {
                    ete = 1;
                }

                // jour_semaine is refreshed from the calendar at step 0 and whenever the hour of
                // day equals ete.
                if (Pastemps.Valeur == 0 || (Heure_legal.Valeur % 24) == ete)
                {
                    jour_semaine = (int)NumJour_sem.Valeur;
                }

                // This check compares the raw legal hour with ete, without the modulo used above.
                // On day 1 of the week it advances semaine. The eight listed months roll over
                // after week 4, the others after week 5. When mois reaches 13 it wraps to 1 with
                // the week counter restarted before the final increment.
                if (jour_semaine == 1 && Heure_legal.Valeur == ete)
                {
                    if (semaine == 4 && (mois == 1 || mois == 2 || mois == 4 || mois == 6 || mois == 7 || mois == 9 || mois == 10 || mois == 12))
                    {
                        semaine = 0;
                        mois = mois + 1;
                        jour_semaine = 1;
                    }
                    if (semaine == 5)
                    {
                        semaine = 0;
                        mois = mois + 1;
                        jour_semaine = 1;
                    }
                    if (mois == 13)
                    {
                        mois = 1;
                        semaine = 1;
                        jour_semaine = 1;
                    }
                    semaine = semaine + 1;
                }

                // The demand is asked for every hour using the current hour, weekday and the
                // counters above.
                Veauxusees = _Data.recup_ECS.Calcul_besoin_ECS(Heure_legal.Valeur, (int)NumJour_sem.Valeur, semaine, mois);
            }
        }
        #endregion

        #region Traitement des calculs spécifiques

        /// <summary>
        /// Ignores every argument and returns the same constant for any generator and ratio.
        /// </summary>
        private double Mon_Calcul_Puissance_Fournie_Maximale(double Rdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_Gen = default(RT_Types_Fonctionnements_Generateur))
        {
            return 1000000.0;// en fait Infini
        }

        /// <summary>
        /// Does nothing here. Loop pump consumption is instead written to generator 0 in
        /// Run_Temp_Amont.
        /// </summary>
        public void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid)
        {
        }

        #endregion

        #region Calcul de la température amont
        /// <summary>
        /// Runs the loop, then gives the return temperature to generator 0 and, in the
        /// two-generator modes, to generator 1. Loop pump power goes to generator 0 only. One debug
        /// row is appended per call. Any limit violation thrown by the loop stops this before the
        /// generators are updated.
        /// </summary>
        public void Run_Temp_Amont()
        {
            Run_boucle_thermogene();

            T_amont_calcule = Tamont_retour_PAC;

            Generateurs_Thermodynamiques_connectes[0].Theta_amont = T_amont_calcule;

            if (this._Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage_et_ECS || this._Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
            {
                Generateurs_Thermodynamiques_connectes[1].Theta_amont = T_amont_calcule;
            }

            Qpompe_boucle=_Data.Paux_boucle;
            Generateurs_Thermodynamiques_connectes[0].Waux_Am = Qpompe_boucle;

            Ecriture_fichiers();
        }
        #endregion

        #region Simulation de la boucle thermogène

        /// <summary>
        /// Walks the loop once in the order air, waste water, ground, skipping absent recuperators.
        /// Each pipe segment pulls the water toward its ambient temperature with exponential decay.
        /// The departure temperature comes from last hour's return temperature plus the rejected
        /// heat, and the result is checked against the limits set in Initialise.
        /// </summary>
        public void Run_boucle_thermogene()
        {
            Recup_AE mRecup_AE_S = this.mRecup_AE;
            Recup_sol mRecup_sol_S = this.mRecup_sol;
            Recup_EU mRecup_EU_S = this.mRecup_EU;

            mRecup_EU_S.NumJour = mRecup_sol_S.NumJour = mRecup_AE_S.NumJour = NumJour.Valeur;
            mRecup_EU_S.NumMois = mRecup_sol_S.NumMois = mRecup_AE_S.NumMois = NumMois.Valeur;
            mRecup_EU_S.Pastemps = mRecup_sol_S.Pastemps = mRecup_AE_S.Pastemps = Pastemps.Valeur;

            debit_eau = _Data.debit_eau_boucle;

            // Example: Tamont_retour_PAC=20, m_Phi_rejet=-5000, Nb_PAC=2, debit_eau=1 gives
            // 20-10000/1163, about 11.4. delta_T_PAC is then about 8.6.
            Tamont_depart_PAC = Tamont_retour_PAC + m_Phi_rejet * _Data.Nb_PAC / (debit_eau * Cpe_boucle_bis * 1000);

            delta_T_PAC = Tamont_retour_PAC - Tamont_depart_PAC;

            double Sens_debit = 1;  // booleen : 1 = écoul jusqu'au collecteur, -1 = retour des recuperateurs vers PAC
            double m_Qm_Air_Extrait_Rec = -m_Qm_Air_Extrait;  // -m_Qm_Air_Extrait_Rec Ansi la valeur est négative, on peut mettre directement dans Run_sol.
            double m_T_air_int_moy_Rec = m_T_air_int_moy;
            double m_W_Int_Rec = m_W_Int;

            // Converts the hourly waste-water volume into the flow passed to the waste-water
            // recuperator. Its inflow temperature is fixed at 33.
            double Q_eau_tot_EU = Veauxusees / 1000 * 1.5; // kg/s
            double T_eau_EU = 33;

            if (_Data.Id_recup_ae == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
            {
                // Calcul Température de la boucle thermo en entrée du récupérateur sur air extrait:
                Tee_recup_air = theta_amb_pac_recup + (Tamont_depart_PAC - theta_amb_pac_recup) * Math.Exp(-_Data.k_pac_recup * _Data.L_pac_recup / (debit_eau * 1000 * Cpe_boucle_bis));
                mRecup_AE.Calcul_recup_AE(Sens_debit, debit_eau, m_Qm_Air_Extrait_Rec, Tee_recup_air, m_T_air_int_moy_Rec, m_W_Int_Rec, Id_fonct_PAC);
 
                mTes_recup_air = mRecup_AE.Tes_recup_air;
                mQtot_recup_air = mRecup_AE.Qtot_recup_air;

                if (_Data.Id_recup_eu == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
                {
                    // Each recuperator's inlet is computed from the previous one's outlet, so the
                    // models must run in this order.
                    Tee_recup_eu = theta_amb_recup1_recup2 + (mTes_recup_air - theta_amb_recup1_recup2) * Math.Exp(-_Data.k_recup1_recup2 * _Data.L_recup1_recup2 / (debit_eau * 1000 * Cpe_boucle_bis));
                    
                    mRecup_EU.Calcul_recup_EU(Sens_debit, debit_eau, Tee_recup_eu, Q_eau_tot_EU, T_eau_EU, Id_fonct_PAC);
                    
                    mTes_recup_eu = mRecup_EU.Tes_recup_eu;
                    mQtot_recup_eu = mRecup_EU.Qtot_recup_eu;
                    
                    if (_Data.Id_recup_sol == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
                    {
                        Tee_recup_sol = theta_amb_recup2_recup3 + (mTes_recup_eu - theta_amb_recup2_recup3) * Math.Exp(-_Data.k_recup2_recup3 * _Data.L_recup2_recup3 / (debit_eau * 1000 * Cpe_boucle_bis));
                        
                        mRecup_sol.Calcul_recup_sol(Sens_debit, debit_eau, Tee_recup_sol, m_Phi_rejet, Id_fonct_PAC, _Data.Id_Fou_Gen);
                        
                        mTes_recup_sol = mRecup_sol.Tes_recup_sol;
                        mQtot_recup_sol = mRecup_sol.Qtot_recup_sol;

                        // The return segment always uses the recup_pac coefficients, whichever
                        // recuperator is last.
                        Tamont_retour_PAC = theta_amb_recup_pac + (mTes_recup_sol - theta_amb_recup_pac) * Math.Exp(-_Data.k_recup_pac * _Data.L_recup_pac / (debit_eau * 1000 * Cpe_boucle_bis));
                    }
                    else
                    {
                        Tee_recup_sol = 0;
                        mTes_recup_sol = 0;
                        mQtot_recup_sol = 0;
                        Tamont_retour_PAC = theta_amb_recup_pac + (mTes_recup_eu - theta_amb_recup_pac) * Math.Exp(-_Data.k_recup_pac * _Data.L_recup_pac / (debit_eau * 1000 * Cpe_boucle_bis));
                    }
                }
                else
                {
                    Tee_recup_eu = 0;
                    mTes_recup_eu = 0;
                    mQtot_recup_eu = 0;
                    if (_Data.Id_recup_sol == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
                    {
                        // With waste water absent, the ground recuperator follows the air one
                        // through the recup1_recup2 segment.
                        Tee_recup_sol = theta_amb_recup1_recup2 + (mTes_recup_air - theta_amb_recup1_recup2) * Math.Exp(-_Data.k_recup1_recup2 * _Data.L_recup1_recup2 / (debit_eau * 1000 * Cpe_boucle_bis));
                        
                        mRecup_sol.Calcul_recup_sol(Sens_debit, debit_eau, Tee_recup_sol, m_Phi_rejet, Id_fonct_PAC, _Data.Id_Fou_Gen);
                        
                        mTes_recup_sol = mRecup_sol.Tes_recup_sol;
                        mQtot_recup_sol = mRecup_sol.Qtot_recup_sol;
                        
                        Tamont_retour_PAC = theta_amb_recup_pac + (mTes_recup_sol - theta_amb_recup_pac) * Math.Exp(-_Data.k_recup_pac * _Data.L_recup_pac / (debit_eau * 1000 * Cpe_boucle_bis));
                    }
                    else
                    {
                        Tee_recup_sol = 0;
                        mTes_recup_sol = 0;
                        mQtot_recup_sol=0;
                        Tamont_retour_PAC = theta_amb_recup_pac + (mTes_recup_air - theta_amb_recup_pac) * Math.Exp(-_Data.k_recup_pac * _Data.L_recup_pac / (debit_eau * 1000 * Cpe_boucle_bis));
                    }
                }
            }
            else
            {
                // Absent recuperators are zeroed so the debug row shows 0 rather than a stale
                // value.
                Tee_recup_air = 0;
                mTes_recup_air = 0;
                mQtot_recup_air = 0;
                if (_Data.Id_recup_eu == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
                {
                    // With no air recuperator, waste water is first and uses the pac_recup
                    // segment, but the ground model after it still uses recup2_recup3.
                    Tee_recup_eu = theta_amb_pac_recup + (Tamont_depart_PAC - theta_amb_pac_recup) * Math.Exp(-_Data.k_pac_recup * _Data.L_pac_recup / (debit_eau * 1000 * Cpe_boucle_bis));
                    
                    mRecup_EU.Calcul_recup_EU(Sens_debit, debit_eau, Tee_recup_eu, Q_eau_tot_EU, T_eau_EU, Id_fonct_PAC);
                    
                    mTes_recup_eu = mRecup_EU.Tes_recup_eu;
                    mQtot_recup_eu = mRecup_EU.Qtot_recup_eu;
                    if (_Data.Id_recup_sol == T5_Elvilio_SThG_Source_am_Data.E_Presence.Presence)
                    {
                        Tee_recup_sol = theta_amb_recup2_recup3 + (mTes_recup_eu - theta_amb_recup2_recup3) * Math.Exp(-_Data.k_recup2_recup3 * _Data.L_recup2_recup3 / (debit_eau * 1000 * Cpe_boucle_bis));
                        
                        mRecup_sol.Calcul_recup_sol(Sens_debit, debit_eau, Tee_recup_sol, m_Phi_rejet, Id_fonct_PAC, _Data.Id_Fou_Gen);
                        
                        mTes_recup_sol = mRecup_sol.Tes_recup_sol;
                        mQtot_recup_sol = mRecup_sol.Qtot_recup_sol;
                        
                        Tamont_retour_PAC = theta_amb_recup_pac + (mTes_recup_sol - theta_amb_recup_pac) * Math.Exp(-_Data.k_recup_pac * _Data.L_recup_pac / (debit_eau * 1000 * Cpe_boucle_bis));
                    }
                    else
                    {
                        Tee_recup_sol = 0;
                        mTes_recup_sol = 0;
                        mQtot_recup_sol = 0;
                        Tamont_retour_PAC = theta_amb_recup_pac + (mTes_recup_eu - theta_amb_recup_pac) * Math.Exp(-_Data.k_recup_pac * _Data.L_recup_pac / (debit_eau * 1000 * Cpe_boucle_bis));
                    }
                }
                else
                {
                    Tee_recup_eu = 0;
                    mTes_recup_eu = 0;
                    mQtot_recup_eu = 0;
                    // Ground-only loop. Initialise refuses a loop with no recuperator, so in
                    // practice this branch means only the ground one is present.
                    Tee_recup_sol = theta_amb_pac_recup + (Tamont_depart_PAC - theta_amb_pac_recup) * Math.Exp(-_Data.k_pac_recup * _Data.L_pac_recup / (debit_eau * 1000 * Cpe_boucle_bis));
                    
                    mRecup_sol.Calcul_recup_sol(Sens_debit, debit_eau, Tee_recup_sol, m_Phi_rejet, Id_fonct_PAC, _Data.Id_Fou_Gen);
                    
                    mTes_recup_sol = mRecup_sol.Tes_recup_sol;
                    mQtot_recup_sol = mRecup_sol.Qtot_recup_sol;
                    
                    Tamont_retour_PAC = theta_amb_recup_pac + (mTes_recup_sol - theta_amb_recup_pac) * Math.Exp(-_Data.k_recup_pac * _Data.L_recup_pac / (debit_eau * 1000 * Cpe_boucle_bis));
                }
            }

            // Heating and DHW modes check only the lower limit; every other mode, including
            // Chauffage_et_Refroidissement, checks only the upper limit. A violation throws after
            // Tamont_retour_PAC has already been updated.
            if (_Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage || _Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Chauffage_et_ECS || _Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.ECS)
            {
                if (Tamont_retour_PAC < T_lim_boucle_min)
                {
                    throw new System.ArgumentException("La température de la boucle thermogène envoyée à la PAC est en dehors des limites de fonctionnement de la boucle.");
                }
            }
            else if (_Data.Id_Fou_Gen == Types_Fonctionnements_Generateur.Refroidissement)
            {
                if (Tamont_retour_PAC > T_lim_boucle_max)
                {
                    throw new System.ArgumentException("La température de la boucle thermogène envoyée à la PAC est en dehors des limites de fonctionnement de la boucle.");
                }
            }
            else
            {
                if (Tamont_retour_PAC > T_lim_boucle_max)
                {
                    throw new System.ArgumentException("La température de la boucle thermogène envoyée à la PAC est en dehors des limites de fonctionnement de la boucle.");
                }
            }
        }

        #endregion
    }
}
