/*
 * Hooks a four-layer hot-water storage tank model (Ballon) into the host as a storage-production
 * extension, driving a base generator and an optional electric auxiliary generator each hour.
 * Initialise copies the tank parameters from the data object into the Ballon and writes
 * tab-separated debug file headers. Init_OnNewHour then flushes the previous hour's heating row
 * and zeroes all hourly results. Run_Ecs chains the Ballon steps (sizing, losses, base demand,
 * temperature after base, auxiliary demand, final temperature) around calls to
 * Generateur_Ballon[0] and [1]. Run_Ch only forwards heating demand to generator 0. The layer
 * temperatures and their two previous values persist across hours as shared state.
 */
#region Using directives

using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.IO;

#endregion

namespace T5_Elvilio_TELDATIA_Prod_sto
{
    /// <summary>
    /// The metadata string names the data class this engine expects; the Data setter casts to that
    /// same type, so the two must stay in agreement.
    /// </summary>
    [Export(typeof(IMoteur_Production_Stockage_Extension)),
        ExportMetadata("DataType", "T5_Elvilio_TELDATIA_Prod_sto.T5_Elvilio_TELDATIA_Prod_sto_Data")]

    internal class T5_Elvilio_TELDATIA_Prod_sto_Moteur : IMoteur_Production_Stockage_Extension
    {
        //constante de sortie par défaut
        private const string Cst_Nom_Fichier_Debug_Extension_Excel_ecs = "Sortie_prod_stock_ecs.txt";
        /// <summary>
        /// Both debug files are relative to the process working directory and are always opened in
        /// append mode, so rows from successive runs accumulate in the same file.
        /// </summary>
        private const string Cst_Nom_Fichier_Debug_Extension_Excel_ch = "Sortie_prod_stock_ch.txt";


        //variable globale
        public T5_Elvilio_TELDATIA_Prod_sto_Data _Data;
        /// <summary>
        /// Time step of the hour just finished, set at the start of each new hour so the heating
        /// row written then is labelled with the step it belongs to.
        /// </summary>
        private double Pastemps_moins1;

        //variable locale
        //classe
        private Ballon mBallon;

        //récupération des variables d'entrée du run des ecs
        private double Recup_Qreq_ECS;
        private double Theta_aval_ECS;

        //variable de sortie du run des ecs
        //globale
        private double Pmax_base_ecs;
        /// <summary>
        /// Per-hour ECS results copied from the base generator (index 0) and the auxiliary
        /// generator (index 1); the auxiliary values stay at zero when no electric auxiliary is
        /// configured, because only Init_OnNewHour writes them then.
        /// </summary>
        private double Pmax_app_ecs;
        private double Q_fou_base_ecs;
        private double Q_fou_app_ecs;
        private double Q_cons_base_ecs;
        private double Q_cons_app_ecs;
        private double Taux_Charge_base_ecs;
        private double Taux_Charge_app_ecs;
        private double Waux_base_ecs;
        private double Waux_app_ecs;
        private double Qrest_base_ecs;
        private double Qrest_app_ecs;

        //récupération des variables d'entrée du run des heures CH
        private double Recup_Qreq_CH;
        private double Theta_aval_CH;


        //variable de sortie du run des heures CH
        //globale
        private double Pmax_ch;
        /// <summary>
        /// Heating results copied from generator 0 by Run_Ch; they survive until the next
        /// Init_OnNewHour writes them to the heating file and then zeroes them.
        /// </summary>
        private double Q_fou_ch;
        private double Q_cons_ch;
        private double Taux_Charge_ch;
        private double Waux_ch;
        private double Qrest_ch;

        //variable temporaire
        //variable du stockage
        private double m_T1;
        /// <summary>
        /// With m_T1 above, the four tank layer temperatures that Run_Ecs leaves at the end of an
        /// hour; the next call starts from them.
        /// </summary>
        private double m_T2;
        private double m_T3;
        private double m_T4;
        /// <summary>
        /// Previous-hour and two-hours-back copies of the layer temperatures; Run_Ecs shifts them
        /// before each calculation and passes both sets to the demand methods.
        /// </summary>
        private double m_T1_hmoins1;
        private double m_T2_hmoins1;
        private double m_T3_hmoins1;
        private double m_T4_hmoins1;
        private double m_T1_hmoins2;
        private double m_T2_hmoins2;
        private double m_T3_hmoins2;
        private double m_T4_hmoins2;
        
        //variable des sorties de la méthode calcul_puis_ecs
        private double m_T1_Nbiter_ecs;
        /// <summary>
        /// Layer temperatures returned by Calcul_puis_ecs and fed straight into Calcul_pertes.
        /// </summary>
        private double m_T2_Nbiter_ecs;
        private double m_T3_Nbiter_ecs;
        private double m_T4_Nbiter_ecs;

        //variable des sorties de la méthode Calcul_pertes
        private double m_T1_pertes;
        private double m_T2_pertes;
        private double m_T3_pertes;
        private double m_T4_pertes;
        /// <summary>
        /// Total tank loss for the step; besides driving the demand, it is added into Phi_vc at the
        /// end of Run_Ecs.
        /// </summary>
        private double m_Pertes_ballon;
        private double m_T_moy_ech_charge;

        //variable des sorties de la méthode Calcul_demande_base
        private double m_Qreq_sto_base;

        //variable des sorties de Calcul_temp_apres_base
        private double m_T1_apres_base;
        /// <summary>
        /// Layer temperatures after the base generator's energy has been applied; they are the
        /// input of both the auxiliary demand and the final temperature step.
        /// </summary>
        private double m_T2_apres_base;
        private double m_T3_apres_base;
        private double m_T4_apres_base;
        
        //variable des sorties de la méthode Calcul_demande_appoint
        private double m_Qreq_sto_app;
        //autres
        private double atheta_aval_mod;
        /// <summary>
        /// 1 when Run_Ch ran during the hour, 0 otherwise; reset at each new hour after the heating
        /// row is written.
        /// </summary>
        private double id_ch_on;


        #region Création des fichiers de sortie


        /// <summary>
        /// Initialise les fichiers de sortie
        /// </summary>
        public void Initialise_fichiers_sortie()
        {
            // écriture du fichier excel de debug

            StreamWriter myStreamWriter = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_ecs, true);

            // Column headers must stay in the same order as the values appended by
            // Ecriture_fichier_ecs, since rows are plain tab-joined values with no keys.
            string ligne_excel = "Mois";

            ligne_excel = ligne_excel + "\t" + "Jour du mois";

            ligne_excel = ligne_excel + "\t" + "Pas de temps";

            ligne_excel = ligne_excel + "\t" + "Tamb(°C)";

            ligne_excel = ligne_excel + "\t" +  "Besoin ECS brute (Wh)";

            ligne_excel = ligne_excel + "\t" + "Temp aval(°C)";

            ligne_excel = ligne_excel + "\t" + "T_moy_ech_charge(°C)";

            ligne_excel = ligne_excel + "\t" + "atheta_aval_mod(°C)";

            ligne_excel = ligne_excel + "\t" + "pertes_ballon(Wh)";

            ligne_excel = ligne_excel + "\t" + "Qreq_sto_base(Wh)";

            ligne_excel = ligne_excel + "\t" + "Qreq_sto_app(Wh)";

            ligne_excel = ligne_excel + "\t" + "Puis max base(W)";

            ligne_excel = ligne_excel + "\t" + "Puis max app(W)";

            ligne_excel = ligne_excel + "\t" + "Energie fou base(Wh)";

            ligne_excel = ligne_excel + "\t" + "Energie fou app(Wh)";

            ligne_excel = ligne_excel + "\t" + "Energie conso base(Wh)";

            ligne_excel = ligne_excel + "\t" + "Energie conso app(Wh)";

            ligne_excel = ligne_excel + "\t" + "Taux base";

            ligne_excel = ligne_excel + "\t" + "Taux app";

            ligne_excel = ligne_excel + "\t" + "Waux base(Wh)";

            ligne_excel = ligne_excel + "\t" + "Waux app(Wh)";

            ligne_excel = ligne_excel + "\t" + "Qrest_base_ecs(Wh)";

            ligne_excel = ligne_excel + "\t" + "Qrest_app_ecs(Wh)";

            myStreamWriter.WriteLine(ligne_excel);

            // The writer is closed right after each line so the file is not held open between
            // hours.
            myStreamWriter.Close();

            // fichier CH
            if (this._Data.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS)
            {
                // The heating header is written only in combined heating-and-ECS mode, while
                // Init_OnNewHour appends a heating row every hour regardless of the mode.
                StreamWriter myStreamWriter2 = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_ch, true);

                string ligne_excel2 = "Mois";

                ligne_excel2 = ligne_excel2 + "\t" + "Jour du mois";

                ligne_excel2 = ligne_excel2 + "\t" + "Pas de temps";

                ligne_excel2 = ligne_excel2 + "\t" + "id_ch_on";

                ligne_excel2 = ligne_excel2 + "\t" + "Besoin CH brute (Wh)";

                ligne_excel2 = ligne_excel2 + "\t" + "Temp aval(°C)";

                ligne_excel2 = ligne_excel2 + "\t" + "Puis max (W)";

                ligne_excel2 = ligne_excel2 + "\t" + "Energie fou(Wh)";

                ligne_excel2 = ligne_excel2 + "\t" + "Energie conso(Wh)";

                ligne_excel2 = ligne_excel2 + "\t" + "Energie restante(Wh)";

                ligne_excel2 = ligne_excel2 + "\t" + "Taux";

                ligne_excel2 = ligne_excel2 + "\t" + "Waux(Wh)";

                myStreamWriter2.WriteLine(ligne_excel2);

                myStreamWriter2.Close();
            }
        }

      
        /// <summary>
        /// Écrit les résultats ECS dans le fichiers de sortie
        /// </summary>
        public void Ecriture_fichier_ecs()
        {
            //------------------    Écriture du fichier excel de débug          -----------------------

            StreamWriter myStreamWriter = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_ecs, true);

            // Values follow the header order; Convert.ToString formats doubles with the current
            // culture, so the decimal separator depends on the machine settings.
            string ligne_excel = System.Convert.ToString(this.NumMois.Valeur);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.NumJour.Valeur);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Pastemps.Valeur);

            // Theta_amb is the same value passed to Calcul_pertes, so the column shows the
            // temperature the losses were computed with.
            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Theta_amb);

            ligne_excel = ligne_excel + "\t" +  System.Convert.ToString(this.Recup_Qreq_ECS);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Theta_aval_ECS);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.m_T_moy_ech_charge);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.atheta_aval_mod);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.m_Pertes_ballon);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.m_Qreq_sto_base);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.m_Qreq_sto_app);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Pmax_base_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Pmax_app_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Q_fou_base_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Q_fou_app_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Q_cons_base_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Q_cons_app_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Taux_Charge_base_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Taux_Charge_app_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Waux_base_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Waux_app_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Qrest_base_ecs);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Qrest_app_ecs);

            myStreamWriter.WriteLine(ligne_excel);

            myStreamWriter.Close();
        }

        /// <summary>
        /// Écrit les résultats CH dans le fichiers de sortie
        /// </summary>
        public void Ecriture_fichier_ch()
        {
            //------------------    Écriture du fichier excel de débug          -----------------------

            StreamWriter myStreamWriter = new StreamWriter(Cst_Nom_Fichier_Debug_Extension_Excel_ch, true);

            string ligne_excel = System.Convert.ToString(this.NumMois.Valeur);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.NumJour.Valeur);

            // Pastemps_moins1 rather than Pastemps, because this row is written at the start of
            // the following hour and describes the hour just ended.
            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Pastemps_moins1);

            // id_ch_on shows whether Run_Ch was called in that hour, since it is reset only after
            // this write.
            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.id_ch_on);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Recup_Qreq_CH);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Theta_aval_CH);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Pmax_ch);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Q_fou_ch);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Q_cons_ch);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Qrest_ch);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Taux_Charge_ch);

            ligne_excel = ligne_excel + "\t" + System.Convert.ToString(this.Waux_ch);
         
            myStreamWriter.WriteLine(ligne_excel);

            myStreamWriter.Close();
        }
        #endregion

        #region Constructeur
        /// <summary>
        /// The two consumption containers and the Ballon are created here because Init_OnNewHour
        /// clears them and Run_Ecs indexes into them; they must exist before any event arrives.
        /// </summary>
        public T5_Elvilio_TELDATIA_Prod_sto_Moteur()
        {
            this.Q_Cef_Ecs = new RT2012.Extensions.RT_Consommations_Energies();
            this.Q_Cef_Ch = new RT2012.Extensions.RT_Consommations_Energies();
            this.mBallon = new Ballon();
        }

        /// <summary>
        /// Only drops references; no file or stream is held between calls, as each writer is closed
        /// where it is opened.
        /// </summary>
        ~T5_Elvilio_TELDATIA_Prod_sto_Moteur()
        {
            this.Q_Cef_Ecs = null;
            this.Q_Cef_Ch = null;
            this.mBallon = null;
        }
        #endregion

        #region Propriétés du moteur
        /// <summary>
        /// Tank surroundings temperature, set from outside and used only for the Ballon loss
        /// calculation and the ECS debug row.
        /// </summary>
        public double Theta_amb { get; set; } // température extérieure

        public int IdEcs_Seul { get; set; }

        #endregion

        #region Propriétés IMoteur_Production_Stockage
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }

        #endregion

        #region Propriétés IMoteur_Generateur
        /// <summary>
        /// The host hands over its generic data object here; all tank parameters and Rdim are read
        /// from it, so it must be set before Initialise.
        /// </summary>
        public RT2012.Extensions.NORBEMEX_Data_Generateur Data
        {
            get
            {
                return _Data;
            }
            set
            {
                // Explicit cast: a data object of another type throws InvalidCastException here,
                // while null passes through and fails later on first use.
                _Data = (T5_Elvilio_TELDATIA_Prod_sto_Data)value;
            }
        }

        /// <summary>
        /// Read-only and taken from _Data, so it throws if read before Data is set.
        /// </summary>
        public RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return _Data.Id_Fou_Gen; }
        }

        /// <summary>
        /// Set by Run_Ecs from the base generator; Run_Ch uses whatever value is stored here as its
        /// consumption key.
        /// </summary>
        public RT2012.Extensions.RT_Types_Energies Id_En_Gen { get; set; }

        public double Pn_Gen_Ch { get; set; }

        public double Pn_Gen_Ecs { get; set; }

        public double Pmax { get; set; }

        public double Q_cons { get; set; }

        public double Q_fou { get; set; }

        public double Qprelec { get; set; }

        public double Qrest { get; set; }

        public double Taux_Charge { get; set; }

        public double R_fonctecs { get; set; }
        
        public double Phi_vc { get; set; }

        public double Waux_Pro { get; set; }

        /// <summary>
        /// Final energy consumption per energy type, cleared each hour and filled by Run_Ecs under
        /// the base generator's energy type.
        /// </summary>
        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ecs
        {
            get;
            set;
        }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ch
        {
            get;
            set;
        }
 
        #endregion
        #region Sorties de moteur
        /// <summary>
        /// Climate and calendar inputs supplied to the engine; Run_Ecs reads Text, theta_cw,
        /// Heure_legal, NumJour, NumMois and Pastemps through Valeur and copies them into the
        /// Ballon.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Text { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Base)]
        public ISortieMoteur<double> Text_base { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_legal { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> NumJour { get; set; }

        /// <summary>
        /// Simulation step counter; Init_OnNewHour derives Pastemps_moins1 from it before writing
        /// the heating row.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Pastemps { get; set; }
       
        #endregion

        #region Evenements sur IMoteur_Production_Stockage

        /// <summary>
        /// Must run once before the first hour: it writes the headers, seeds the temperature state
        /// and configures the Ballon from _Data.
        /// </summary>
        public void Initialise()
        {
            // Appel initialisation fichiers de sortie
            this.Initialise_fichiers_sortie();

            //initialisation des variables internes
            m_T1 = m_T1_hmoins1 = m_T1_hmoins2 = 50;
            // Each layer and both history steps start at 50, so the first Run_Ecs shifts
            // consistent values into the h-1 and h-2 slots.
            m_T2 = m_T2_hmoins1 = m_T2_hmoins2 = 50;
            m_T3 = m_T3_hmoins1 = m_T3_hmoins2 = 50;
            m_T4 = m_T4_hmoins1 = m_T4_hmoins2 = 50;

            //copie des variables de la classe data
            mBallon.V_tot = _Data.V_tot;
            mBallon.Valeur_Certifiee_Justifiee_Defaut = _Data.Valeur_Certifiee_Justifiee_Defaut;
            mBallon.UA_S = _Data.UA_S;
            mBallon.Theta_Max = _Data.Theta_Max;
            mBallon.type_gest_th_base = _Data.type_gest_th_base;
            mBallon.Statut_Delta_Theta_Base = _Data.Statut_Delta_Theta_Base;
            mBallon.Delta_Theta_base = _Data.Delta_Theta_base;
            mBallon.z_reg_base = _Data.z_reg_base;
            mBallon.Statut_faux = _Data.Statut_faux;
            mBallon.f_aux = _Data.f_aux;
            mBallon.type_gest_th_appoint = _Data.type_gest_th_appoint;
            mBallon.Statut_Delta_Theta_Appoint = _Data.Statut_Delta_Theta_Appoint;
            mBallon.Delta_Theta_appoint = _Data.Delta_Theta_appoint;
            mBallon.z_appoint = _Data.z_appoint;
            mBallon.z_reg_appoint = _Data.z_reg_appoint;
            // Called only after every parameter has been copied, so the Ballon initialises from
            // the configured values rather than from its defaults.
            mBallon.Initialise();

            //contrôle de sécurité
            //On vérifie que le volume du stockage d'ecs n'est pas null sinon le programme plante (la charge du ballon est impossible)
            if (_Data.V_tot == 0)
            {
                // Checked after the headers were written and the Ballon was initialised, so a zero
                // volume still leaves the header lines in the debug files. V_tot is also a divisor
                // in the atheta_aval_mod formula.
                throw new System.ArgumentException("Le volume du stockage d'ECS ne peut être nul.");
            }
        }

        /// <summary>
        /// Nothing to release at the end of the run; debug writers are already closed after each
        /// line.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Order matters: the heating row of the previous hour is written first, then every result
        /// is zeroed, then the Ballon counters are checked.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Example: Pastemps 100 gives 99, the step whose heating results are about to be
            // written.
            this.Pastemps_moins1 = this.Pastemps.Valeur - 1;

            // on écrit du fichier de sortie pour le chauffage avant l'initialisation
            this.Ecriture_fichier_ch();

            #region Initialisation des sorties globales du moteur
            // Shared outputs and per-hour results are zeroed so that a branch not taken in this
            // hour (no auxiliary, no heating call) reports 0 instead of the previous hour's value.
            id_ch_on = 0;
            Phi_vc = 0;
            Q_cons = 0;
            Q_fou = 0;
            Qprelec = 0;
            Qrest = 0;
            Taux_Charge = 0;
            Waux_Pro = 0;
            R_fonctecs = 0;
            Pmax = 0;
            Pn_Gen_Ecs = 0;
            Pn_Gen_Ch = 0;
            // Clearing empties the consumption entries so that only energy types written during
            // this hour are reported.
            this.Q_Cef_Ecs.Clear();
            #endregion

            #region Initialisation des variables globale ecs

            Recup_Qreq_ECS = 0;
            Theta_aval_ECS = 0;
            Pmax_base_ecs = 0;
            Pmax_app_ecs = 0;
            Q_fou_base_ecs = 0;
            Q_fou_app_ecs = 0;
            Q_cons_base_ecs = 0;
            Q_cons_app_ecs = 0;
            Taux_Charge_base_ecs = 0;
            Taux_Charge_app_ecs = 0;
            Waux_base_ecs = 0;
            Waux_app_ecs = 0;
            Qrest_base_ecs = 0;
            Qrest_app_ecs = 0;

            #endregion

            #region Initialisation des variables globale ch

            this.Q_Cef_Ch.Clear();
            

            Recup_Qreq_CH = 0;

            Theta_aval_CH = 0;

            Pmax_ch = 0;

            Q_fou_ch = 0;

            Q_cons_ch = 0;

            Taux_Charge_ch = 0;

            Waux_ch = 0;

            Qrest_ch = 0;

            #endregion

          #region variable des sorties de la méthode calcul_puis_ecs

            m_T1_Nbiter_ecs = 0;
            m_T2_Nbiter_ecs = 0;
            m_T3_Nbiter_ecs = 0;
            m_T4_Nbiter_ecs = 0;
            #endregion
            
          #region variable des sorties de la méthode Calcul_pertes

            m_T1_pertes = 0; 
            m_T2_pertes = 0; 
            m_T3_pertes = 0; 
            m_T4_pertes = 0; 
            m_Pertes_ballon = 0;
            m_T_moy_ech_charge = 0;
            #endregion
           
            #region variable des sorties de la méthode Calcul_demande_base
            m_Qreq_sto_base = 0;
            #endregion
           
            #region variable des sorties de Calcul_temp_apres_base
            m_T1_apres_base = 0;
            m_T2_apres_base = 0;
            m_T3_apres_base = 0;
            m_T4_apres_base = 0;
            #endregion
           

            #region variable des sorties de la méthode Calcul_demande_appoint
            m_Qreq_sto_app = 0;
            #endregion
          
             #region autres
            atheta_aval_mod = 0;

            #endregion

            
            #region Contrôles de sécurité

            // The Ballon keeps these counters across hours; the run is aborted with an exception
            // once more than 24 consecutive hours are counted.
            if (mBallon.Nbh_report_e > 24)
            {
                throw new System.ArgumentException("Système sous dimensionné."
                    +  " Le nombre d'heures pendant lequel l'énergie reportée au niveau du ballon de stockage est non nulle a dépassé 24 heures.");
            }

            // Same kind of check with a limit of 168 hours.
            if (mBallon.nbh_temp_sto_insuff > 168)
            {
                throw new System.ArgumentException("Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne.");
            }

            #endregion

        }

        /// <summary>
        /// Returns the energy delivered for ECS in the caller's units: the demand is divided by
        /// Rdim for the Ballon and generators, and every extensive result is multiplied back by
        /// Rdim.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double Q_sortie = 0.0;
            double PhiVc_ecs_base_app = 0;
            double PhiVc_ecs_app = 0;
            double Qprelec_ecs = 0;
            double Qprelec_ecs_app = 0;

            #region sauvegarde des variables d'entrée globales
            // Inputs kept for the ECS debug row written at the end of this method.
            Recup_Qreq_ECS = aQreq;

            Theta_aval_ECS = aTheta_aval;
             #endregion

            #region sauvegarde des variables du stockage
            //variable du stockage
            m_T1_hmoins2 = m_T1_hmoins1;
            // The shift has to happen before any Ballon call: h-2 takes the old h-1 and h-1 takes
            // the last final temperature, so every method below sees the state at the end of the
            // previous hour.
            m_T2_hmoins2 = m_T2_hmoins1;
            m_T3_hmoins2 = m_T3_hmoins1;
            m_T4_hmoins2 = m_T4_hmoins1;
            m_T1_hmoins1 = m_T1;
            m_T2_hmoins1 = m_T2;
            m_T3_hmoins1 = m_T3;
            m_T4_hmoins1 = m_T4;
            #endregion

           //calcul de la puissance des ecs
            //affectation des variables dans la classe du ballon
            mBallon.Text = this.Text.Valeur;
            // Calendar and climate values are pushed into the Ballon before its calculations so
            // they use the current step.
            mBallon.theta_cw = this.theta_cw.Valeur;
            mBallon.Heure_legal = this.Heure_legal.Valeur;
            mBallon.NumJour = this.NumJour.Valeur;
            mBallon.NumMois = this.NumMois.Valeur;
            mBallon.Pastemps = this.Pastemps.Valeur;

            //appel de la méthode dimensionnement
            double Puis_max_base = aQreq / this._Data.Rdim;
            // Puis_max_base is the demand scaled down by Rdim; for example aQreq = 3000 Wh with
            // Rdim = 2 gives 1500 Wh passed to the sizing step.
            mBallon.Calcul_puis_ecs(Puis_max_base, aTheta_aval, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
            //récupération des variables après calcul de la méthode dimensionnement
            m_T1_Nbiter_ecs = mBallon.T1_Nbiter_ecs;
            // These sizing outputs are only used as inputs to Calcul_pertes.
            m_T2_Nbiter_ecs = mBallon.T2_Nbiter_ecs;
            m_T3_Nbiter_ecs = mBallon.T3_Nbiter_ecs;
            m_T4_Nbiter_ecs = mBallon.T4_Nbiter_ecs;


           //calcul des pertes pour 1 pas de temps
            //appel de la méthode calcul pertes
            mBallon.Calcul_pertes(Theta_amb, m_T1_Nbiter_ecs, m_T2_Nbiter_ecs, m_T3_Nbiter_ecs, m_T4_Nbiter_ecs, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
            //récupération des variables de la méthode Calcul_pertes
            m_T1_pertes = mBallon.T1_pertes;
            // Per-layer losses feed the base demand and the temperature after base; the tank total
            // and the mean charge exchanger temperature are used for atheta_aval_mod and Phi_vc.
            m_T2_pertes = mBallon.T2_pertes;
            m_T3_pertes = mBallon.T3_pertes;
            m_T4_pertes = mBallon.T4_pertes;
            m_Pertes_ballon = mBallon.Pertes_ballon;
            m_T_moy_ech_charge = mBallon.T_moy_ech_charge;


           //calcul la quantité d'ECS disponible
            //appel de la méthode calcul_demande_base
            mBallon.Calcul_demande_base(m_T1_pertes, m_T2_pertes, m_T3_pertes, m_T4_pertes, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1, m_T1_hmoins2, m_T2_hmoins2, m_T3_hmoins2, m_T4_hmoins2);
            //récupération des variables de la méthode calcul_demande_base
            m_Qreq_sto_base = mBallon.Qreq_sto_base;

            //calcul puissance dont le générateur de base à besoin
            //contrôle de sécurité
            //on vérifie bien que le générateur 0 est le CET_TELDATIA_6B
            if (!(this.Generateur_Ballon[0].Generateur_Pour_Stockage.Data is T5_Elvilio_TELDATIA_CET.T5_Elvilio_TELDATIA_CET_Data))
            {
                // Generator 0 must carry the TELDATIA heat pump data type; any other base
                // generator stops the run with this exception.
                throw new System.ArgumentException("Le générateur de base du ballon doit être le générateur " 
                    + "pour ballon TELDATIA modélisé par une extension dynamique.");
            }
            // Example: T_moy_ech_charge = 50 °C, Qreq_sto_base = 1200 Wh and V_tot = 200 give 50 +
            // 1200 / 1200 = 51 °C.
            atheta_aval_mod = m_T_moy_ech_charge + m_Qreq_sto_base / (6 * (_Data.V_tot));
            //calcul de la puissance du générateur ecs de base
            Q_fou_base_ecs = this.Generateur_Ballon[0].Run_Ecs(m_Qreq_sto_base, atheta_aval_mod, aRat_puiDispo);
            
            //récupération des variables de sortie du générateur ecs de base  
            PhiVc_ecs_base_app = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;         
            // The value returned by Run_Ecs above is replaced by the generator's Q_fou property,
            // so the property is what drives the tank temperatures.
            Pmax_base_ecs = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
            Q_cons_base_ecs = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
            Q_fou_base_ecs = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou;
            Qprelec_ecs = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Qprelec;
            Qrest_base_ecs = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Qrest;
            Taux_Charge_base_ecs = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
            Waux_base_ecs = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;

            //calcul dela température du stockage après besoin de base
            //appel de la méthode calcul_temp_apres_base
            mBallon.Calcul_temp_apres_base(Q_fou_base_ecs, m_T1_pertes, m_T2_pertes, m_T3_pertes, m_T4_pertes);
            //récupération des variables de la méthode calcul_temp_apres_base
            m_T1_apres_base = mBallon.T1_apres_base;
            // These intermediate temperatures drive both the auxiliary demand and the final
            // temperature step, so the base generator has to run first.
            m_T2_apres_base = mBallon.T2_apres_base;
            m_T3_apres_base = mBallon.T3_apres_base;
            m_T4_apres_base = mBallon.T4_apres_base;

            //calcul du besoin d'appoint
            //appel de la méthode calcul_demande_appoint
            mBallon.Calcul_demande_appoint(m_T1_apres_base, m_T2_apres_base, m_T3_apres_base, m_T4_apres_base, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1, m_T1_hmoins2, m_T2_hmoins2, m_T3_hmoins2, m_T4_hmoins2);
            //récupération des variables de la méthode calcul_demande_appoint
            m_Qreq_sto_app = mBallon.Qreq_sto_app;

            //calcul de la puissance de l'appoint
            if (this._Data.Appoint_elec == T5_Elvilio_TELDATIA_Prod_sto_Data.E_Presence_appoint.Presence_app_elec)
            {
                //calcul de la puissance de l'appoint
                Q_fou_app_ecs = this.Generateur_Ballon[1].Run_Ecs(m_Qreq_sto_app, aTheta_aval, aRat_puiDispo);
                //récupération des variables de sortie de l'appoint
                PhiVc_ecs_app = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
                // Generator 1 is called only when the data declares an electric auxiliary; it
                // receives the original aTheta_aval, not the modified one.
                Pmax_app_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
                Q_cons_app_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_fou_app_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Qprelec_ecs_app = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
                Qrest_app_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Qrest;
                Taux_Charge_app_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
                Waux_app_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
            }

            //calcul de la température du stockage finale
            //apès appoint et avant circulateur interne
            //appel de la méthode calcul_temp_fin
            mBallon.Calcul_temp_fin(Q_fou_app_ecs, m_T1_apres_base, m_T2_apres_base, m_T3_apres_base, m_T4_apres_base);
            //récupération des variables de la méthode calcul_temp_fin
            m_T1 = mBallon.T1;
            // Final layer temperatures become the state that the next Run_Ecs shifts into history;
            // without an auxiliary, Calcul_temp_fin receives 0 Wh for it.
            m_T2 = mBallon.T2;
            m_T3 = mBallon.T3;
            m_T4 = mBallon.T4;
          
           //affectation des variables aux sorties du moteur.
            //total des besoins ecs casdc
            Q_sortie = (Q_fou_base_ecs + Q_fou_app_ecs) * _Data.Rdim;


            // Pmax is the only sum not scaled by Rdim; energies, Phi_vc and auxiliaries are
            // multiplied by Rdim, e.g. 700 + 500 Wh with Rdim = 2 gives 2400 Wh.
            Pmax = Pmax_base_ecs + Pmax_app_ecs;

            Q_cons = (Q_cons_base_ecs + Q_cons_app_ecs) * _Data.Rdim;

            Q_fou = (Q_fou_base_ecs + Q_fou_app_ecs) * _Data.Rdim;

            Qprelec = (Qprelec_ecs + Qprelec_ecs_app) * _Data.Rdim;

            // Remaining energy is taken from the auxiliary alone, so it stays 0 without an
            // auxiliary.
            Qrest = Qrest_app_ecs * _Data.Rdim;

            // Tank losses are added on top of the two generators' Phi_vc values.
            Phi_vc = (PhiVc_ecs_base_app + PhiVc_ecs_app + m_Pertes_ballon) * _Data.Rdim;

            Waux_Pro = (Waux_base_ecs + Waux_app_ecs) * _Data.Rdim;

            // Load ratio and R_fonctecs follow the base generator only.
            Taux_Charge = Taux_Charge_base_ecs;

            R_fonctecs = Taux_Charge;

            Id_En_Gen = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen;
            // Consumption is recorded under the base generator's energy type and already includes
            // the Rdim scaling of Q_cons and Waux_Pro.
            this.Q_Cef_Ecs[Id_En_Gen] =  Q_cons + Waux_Pro;

            //écriture du fichier de sortie
            this.Ecriture_fichier_ecs();
            // The debug row is written just before returning, after all values of the hour are
            // final.
            return Q_sortie;
        }

        /// <summary>
        /// appelée si CH n'est pas assuré par le ballon de stockage d'ECS par la formule nord
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Heating is passed straight to generator 0 without going through the Ballon; results
            // are not scaled by Rdim, unlike in Run_Ecs.
            double Q_sortie_ch = 0.0;

            double PhiVc_ch = 0;

            double Qprelec_ch = 0;

            #region sauvegarde des variables d'entrée globales
            Recup_Qreq_CH = aQreq;
            Theta_aval_CH = aTheta_aval;

            #endregion

            #region calcul CH
            
            // The generator's return value is overwritten a few lines below by its Q_fou property.
            Q_fou_ch = this.Generateur_Ballon[0].Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);

            PhiVc_ch = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc; 
        
            Pmax_ch = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
            Q_cons_ch = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
            Q_fou_ch = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou;
            Qprelec_ch = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Qprelec;
            Qrest_ch = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Qrest;
            Taux_Charge_ch = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
            Waux_ch = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;
            #endregion

            #region affectation aux sorties

            // Every shared output is overwritten with heating values, replacing anything Run_Ecs
            // stored there during the same hour.
            Q_sortie_ch = Q_fou_ch;

            Pmax = Pmax_ch;

            Q_cons = Q_cons_ch;

            Q_fou = Q_fou_ch;

            Qprelec = Qprelec_ch;

            Qrest = Qrest_ch;

            Taux_Charge = Taux_Charge_ch;

            Phi_vc = PhiVc_ch;

            Waux_Pro = Waux_ch;

            // Id_En_Gen is not assigned in this method, so the key is the value last stored,
            // normally by Run_Ecs from the base generator.
            this.Q_Cef_Ch[Id_En_Gen] = Q_cons + Waux_Pro;

            // Flag read by the heating row written at the start of the next hour.
            id_ch_on = 1;
            #endregion

            // Returns the energy supplied by generator 0 as read from its Q_fou property.
            return Q_sortie_ch;
        }
        #endregion




    }
}
