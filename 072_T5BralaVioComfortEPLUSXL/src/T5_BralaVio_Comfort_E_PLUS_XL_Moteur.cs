/*
 * Simulates, hour by hour, a buffer tank fed by a solar loop (generator 0) and an appoint
 * generator (generator 1). It covers domestic hot water and, in the SSC configuration, heating
 * too. Initialise copies user data and per-model table values into a Ballon_tampon object, which
 * does the tank physics, and rejects incompatible settings. Init_OnNewHour clears the published
 * outputs. Run_Ecs chains several steps: the tank's hot-water power step, generator 0, the solar
 * and loss step, the appoint demand, generator 1 and the end-of-step temperature update. Run_Ch
 * repeats that chain with the heating request and stores hot-water figures that the next Run_Ecs
 * reports in place of its own.
 */
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;

namespace T5_BralaVio_Comfort_E_PLUS_XL
{
    /// <summary>
    /// The export attributes register this engine under IMoteur_Production_Stockage_Extension. The
    /// DataType metadata holds the full name of the data class that the Data setter casts to.
    /// </summary>
    [Export(typeof(IMoteur_Production_Stockage_Extension))]
    [ExportMetadata("DataType", "T5_BralaVio_Comfort_E_PLUS_XL.T5_BralaVio_Comfort_E_PLUS_XL_Data")]
    public class T5_BralaVio_Comfort_E_PLUS_XL_Moteur : IMoteur_Production_Stockage_Extension
    {
        #region Members

        /// <summary>
        /// Data de la simulation. Contient (entre autre) les paramètres
        /// </summary>
        public T5_BralaVio_Comfort_E_PLUS_XL_Data _Data;
        /// <summary>
        /// Tank model that does every thermal calculation. It is fed parameters in Initialise and
        /// weather/calendar values before each run, and its result properties are read back after
        /// each Calcul_* call.
        /// </summary>
        private Ballon_tampon mBallon_tampon;
        #endregion
        #region Methods
        /// <summary>
        /// Creates the two consumption containers and the tank object up front, so Run_Ecs and
        /// Run_Ch can clear and fill them without null checks. Tank parameters are only filled in
        /// later by Initialise.
        /// </summary>
        public T5_BralaVio_Comfort_E_PLUS_XL_Moteur()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            mBallon_tampon = new Ballon_tampon();

        }
        ~T5_BralaVio_Comfort_E_PLUS_XL_Moteur()
        {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
            mBallon_tampon = null;

        }
        /// <summary>
        /// Surrounding temperature, set from outside. It is passed to Calcul_puis_ecs and
        /// Calcul_solaire_pertes in both runs.
        /// </summary>
        public double Theta_amb
        {
            get;
            set;
        }
        /// <summary>
        /// Forwarded to generator 1 by Init_OnNewHour, but only when this engine's own Id_Fou_Gen
        /// is Chauffage_et_ECS and generator 1 is not ECS-only.
        /// </summary>
        public int IdEcs_Seul
        {
            get;
            set;
        }
        /// <summary>
        /// Index 0 must be the solar loop whose Data is the Fenravia type; Run_Ecs checks this,
        /// Run_Ch does not repeat the check. Index 1 is the appoint generator. Init_OnNewHour
        /// indexes [1] directly, so the list needs at least two entries before the first hour.
        /// </summary>
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon
        {
            get;
            set;
        }
        #endregion
        #region IMoteur_Generateur
        /// <summary>
        /// Variable de IMoteur_Generateur
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            // Returns the same object held in _Data, typed as the base class.
            get
            {
                return _Data;
            }
            // The explicit cast throws InvalidCastException if the value is not
            // T5_BralaVio_Comfort_E_PLUS_XL_Data, so only this engine's data class can be
            // assigned.
            set
            {
                _Data = (T5_BralaVio_Comfort_E_PLUS_XL_Data)value;
            }
        }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Read straight from _Data, so Data must be set before this is used, including in
            // Init_OnNewHour.
            get
            {
                return _Data.Id_Fou_Gen;
            }
        }
        public RT_Types_Energies Id_En_Gen
        {
            // Overwritten on every run with generator 1's energy type. It then selects which slot
            // of Q_Cef_Ecs or Q_Cef_Ch receives the appoint consumption.
            get;
            set;
        }
        public double Pn_Gen_Ch
        {
            get;
            set;
        }
        public double Pn_Gen_Ecs
        {
            get;
            set;
        }
        /// <summary>
        /// Both runs copy generator 1's Pmax here unchanged. Generator 0's Pmax is read separately
        /// as Isr_star.
        /// </summary>
        public double Pmax
        {
            get;
            set;

        }
        /// <summary>
        /// Reset to 0 each hour. Run_Ecs sets it to the hot-water consumption. Run_Ch in SSC sets
        /// it to hot-water plus heating consumption.
        /// </summary>
        public double Q_cons
        {
            get;
            set;
        }
        /// <summary>
        /// Run_Ecs publishes generator 1's Q_fou scaled by Rdim. Run_Ch adds the heating call's
        /// Q_fou to it.
        /// </summary>
        public double Q_fou
        {
            get;
            set;
        }
        /// <summary>
        /// Ends up holding generator 1's Qprelec (times Rdim), not the value computed from the loop
        /// losses, because Qw_gr is overwritten before being copied here.
        /// </summary>
        public double Qprelec
        {
            get;
            set;
        }
        /// <summary>
        /// Reset each hour and always set back to 0 by both runs.
        /// </summary>
        public double Qrest
        {
            get;
            set;
        }
        /// <summary>
        /// Copied from generator 1's Taux_Charge without Rdim scaling.
        /// </summary>
        public double Taux_Charge
        {
            get;
            set;
        }
        /// <summary>
        /// Mirrors generator 1's Taux_Charge in both runs.
        /// </summary>
        public double R_fonctecs
        {
            get;
            set;
        }
        /// <summary>
        /// Reset each hour. Run_Ecs publishes either the full recoverable total or 0, depending on
        /// Id_chauf_on. Run_Ch in SSC publishes the heating plus hot-water total.
        /// </summary>
        public double Phi_vc
        {
            get;
            set;
        }
        /// <summary>
        /// Run_Ecs publishes the hot-water auxiliary sum here. Run_Ch in SSC publishes hot-water
        /// plus heating.
        /// </summary>
        public double Waux_Pro
        {
            get;
            set;
        }
        #endregion
        #region IMoteur_Service_Chauffage
        /// <summary>
        /// Variable de IMoteur_Service_Chauffage
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs
        {
            // Cleared at the start of each Run_Ecs, then filled per energy type. The Electricite
            // slot always carries the auxiliaries.
            get;
            set;
        }
        /// <summary>
        /// Variable de IMoteur_Service_Chauffage
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch
        {
            // Cleared at the start of each Run_Ch. It stays empty when the configuration is not
            // SSC.
            get;
            set;
        }
        #endregion
        #region Input/Output

        /// <summary>
        /// Climate and calendar feeds bound by attribute. Both runs copy each Valeur into the tank
        /// before calling Donnees_meteo, so the tank never reads these directly. Text is also used
        /// for the loop-loss formula in Run_Ecs.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Text { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<Int32> Heure_legal { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Hs)]
        public ISortieMoteur<double> hauteur_soleil { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.As)]
        public ISortieMoteur<double> azimut_soleil { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<Int32> NumJour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<Int32> Pastemps { get; set; }
        #endregion
        #region Sorties non chauffage et ECS
        /// <summary>
        /// Per-tank-model status of the UA_s value. In the table in Initialise only VALRIVIA1000_E
        /// is Valeur_certifiee_ballon.
        /// </summary>
        public enum E_statut_donnee_UA
        {
            Valeur_certifiee_ballon,
            Valeur_par_defaut_ballon
        }
        /// <summary>
        /// T1 to T4 values returned by the tank after its hot-water power step. Run_Ecs passes them
        /// to Calcul_solaire_pertes, and Run_Ch starts Calcul_puis_ch from them.
        /// </summary>
        double m_T1_i_Nbiter_ecs { get; set; }
        double m_T2_i_Nbiter_ecs { get; set; }
        double m_T3_i_Nbiter_ecs { get; set; }
        double m_T4_i_Nbiter_ecs { get; set; }
        /// <summary>
        /// T1 to T4 values after the heating power step, used only inside Run_Ch for its own solar
        /// step.
        /// </summary>
        double m_T1_i_Nbiter_ch { get; set; }
        double m_T2_i_Nbiter_ch { get; set; }
        double m_T3_i_Nbiter_ch { get; set; }
        double m_T4_i_Nbiter_ch { get; set; }
        /// <summary>
        /// End-of-step T1 to T4 from Calcul_temp_fin. Initialise seeds T1 and T2 with 20 and T3 and
        /// T4 with theta_c_ap.
        /// </summary>
        double m_T1 { get; set; }
        double m_T2 { get; set; }
        double m_T3 { get; set; }
        double m_T4 { get; set; }
        /// <summary>
        /// Copies of the end-of-step values, taken at the start of each Run_Ecs. Run_Ch does not
        /// shift them, so it reuses the previous state seen by the latest Run_Ecs.
        /// </summary>
        double m_T1_hmoins1 { get; set; }
        double m_T2_hmoins1 { get; set; }
        double m_T3_hmoins1 { get; set; }
        double m_T4_hmoins1 { get; set; }
        /// <summary>
        /// T3 from two Run_Ecs calls back, needed by Calcul_demande_appoint alongside m_T3_hmoins1.
        /// </summary>
        double m_T3_hmoins2 { get; set; }
        /// <summary>
        /// Fresh-water-module auxiliaries and losses from the latest Calcul_puis_ecs. Run_Ch reuses
        /// them without recalculating.
        /// </summary>
        double m_W_aux_FWM { get; set; }
        double m_Pertes_FWM { get; set; }
        /// <summary>
        /// Running totals, divided by 1000 on each addition. Electricity-based ones are also
        /// multiplied by 2.58.
        /// </summary>
        double Q_cons_ecs_cumul { get; set; }
        double Waux_Pro_ecs_cumul { get; set; }
        double Q_cons_ch_cumul { get; set; }
        double Waux_Pro_ch_cumul { get; set; }
        double Isr_star { get; set; }
        double m_Qsol { get; set; }
        /// <summary>
        /// Hot-water request of the latest Run_Ecs. Run_Ch uses it to split solar gains and
        /// auxiliaries between heating and hot water.
        /// </summary>
        double Recup_Qreq_ECS { get; set; }
        double Qw_gr { get; set; }
        /// <summary>
        /// Value from Calcul_puis_ecs, reused by Calcul_demande_appoint in both runs.
        /// </summary>
        double m_Vp { get; set; }
        double Id_appoint { get; set; }
        /// <summary>
        /// Appoint demand after division by Rdim, i.e. the request actually sent to generator 1.
        /// </summary>
        double m_Qreq_sto_app { get; set; }
        double Q_cons_ecs { get; set; }
        double Waux_Pro_ecs { get; set; }
        double Recup_Qreq_Ch { get; set; }
        double m_Q_rest_ch { get; set; }
        double Q_cons_ch { get; set; }
        double Waux_Pro_ch { get; set; }
        double Qrest_ch { get; set; }
        /// <summary>
        /// 1 means Run_Ch ran in SSC since the last Run_Ecs, so the next Run_Ecs reports the stored
        /// *_report values. Initialise starts it at 1 with zero reports, so the first Run_Ecs
        /// publishes zero consumption.
        /// </summary>
        double Id_chauf_on { get; set; }
        /// <summary>
        /// Hot-water consumption and auxiliaries computed inside Run_Ch, kept so the following
        /// Run_Ecs can publish them instead of its own.
        /// </summary>
        double Q_cons_ecs_report { get; set; }
        double Waux_Pro_ecs_report { get; set; }
        /// <summary>
        /// 0 or 1, used as a multiplier that includes or excludes tank, module and loop losses in
        /// Phi_vc.
        /// </summary>
        double Id_pos_gen { get; set; }

        #endregion
        #region Methods
        /// <summary>
        /// La Méthode Termine est appelée une fois lorsque tous les moteurs ont été exécutés.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Termine(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Must run after Data is set and before any hourly call. It copies user parameters into
        /// the tank, then picks per-model constants by index from parallel tables, then initialises
        /// the tank and state, and then validates. The checks come after mBallon_tampon.Initialise,
        /// so on a throw the tank is already configured but the engine must not be run.
        /// </summary>
        public void Initialise()
        {
            mBallon_tampon.Type_module_FWM = _Data.Type_module_FWM;
            mBallon_tampon.U_ballon_FWM = _Data.U_ballon_FWM;
            mBallon_tampon.L_ballon_FWM = _Data.L_ballon_FWM;
            mBallon_tampon.L_FWM_ballon = _Data.L_FWM_ballon;
            mBallon_tampon.theta_c_ap = _Data.theta_c_ap;
            mBallon_tampon.Tretour_ch = _Data.Tretour_ch;
            mBallon_tampon.U_ballon_SLM = _Data.U_ballon_SLM;
            mBallon_tampon.L_ballon_SLM = _Data.L_ballon_SLM;
            mBallon_tampon.L_SLM_ballon = _Data.L_SLM_ballon;
            mBallon_tampon.Type_gestion_appoint = _Data.Type_gestion_appoint;
            mBallon_tampon.delta_theta_c_ap = _Data.delta_theta_c_ap;
            mBallon_tampon.delta_Tchauf_off = _Data.delta_Tchauf_off;
            mBallon_tampon.delta_Tchauf_on = _Data.delta_Tchauf_on;
            mBallon_tampon.type_res_inter_gr_ecs = _Data.type_res_inter_gr_ecs;
            mBallon_tampon.Type_module_FWM = _Data.Type_module_FWM;
            mBallon_tampon.Nb_modFWM_boucl = _Data.Nb_modFWM_boucl;
            mBallon_tampon.Type_module_SLM = _Data.Type_module_SLM;
            mBallon_tampon.Ue = _Data.Ue;
            mBallon_tampon.Le_aller = _Data.Le_aller;
            mBallon_tampon.Ui = _Data.Ui;
            mBallon_tampon.Li_aller = _Data.Li_aller;
            mBallon_tampon.Li_retour = _Data.Li_retour;
            mBallon_tampon.Le_retour = _Data.Le_retour;
            mBallon_tampon.K_theta = _Data.K_theta;

            // Parallel tables indexed by fresh-water module type: 0 is FWM_150, 1 is FWM_225, 2 is
            // FWM_15i, and any other value falls to 3 through the final else.
            double[] lambda_isolant_FWM = new double[4] { 0.038, 0.038, 0.038, 0.038 };
            double[] e_isolant_FWM = new double[4] { 0.02, 0.02, 0.02, 0.02 };
            double[] S_FWM = new double[4] { 0.501942, 0.664148, 1.172832, 1.172832 };
            double[] deb_pointe_charge = new double[4] { 6768, 10191.6, 722, 1444 };
            double[] deb_pointe_boucl = new double[4] { 6000, 9000, 900, 1800 };
            double[] deb_seuil_boucl = new double[4] { 240, 360, 60, 60 };
            double[] Pp_charge_FWM = new double[4] { 290, 610, 42, 42 };
            double[] Pp_bouclage = new double[4] { 130, 130, 42, 42 };
            double[] UA_FWM = new double[4] { 43554.2, 65588.5, 4465, 8930.2 };
            // Each branch copies column i of every table, so adding a model means adding one value
            // to each array at the same index.
            if (_Data.Type_module_FWM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_FWM.Module_FWM_150)
            {
                mBallon_tampon.lambda_isolant_FWM = lambda_isolant_FWM[0];
                mBallon_tampon.e_isolant_FWM = e_isolant_FWM[0];
                mBallon_tampon.S_FWM = S_FWM[0];
                mBallon_tampon.deb_pointe_charge = deb_pointe_charge[0];
                mBallon_tampon.deb_pointe_boucl = deb_pointe_boucl[0];
                mBallon_tampon.deb_seuil_boucl = deb_seuil_boucl[0];
                mBallon_tampon.Pp_charge_FWM = Pp_charge_FWM[0];
                mBallon_tampon.Pp_bouclage = Pp_bouclage[0];
                mBallon_tampon.UA_FWM = UA_FWM[0];
            }
            else if (_Data.Type_module_FWM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_FWM.Module_FWM_225)
            {
                mBallon_tampon.lambda_isolant_FWM = lambda_isolant_FWM[1];
                mBallon_tampon.e_isolant_FWM = e_isolant_FWM[1];
                mBallon_tampon.S_FWM = S_FWM[1];
                mBallon_tampon.deb_pointe_charge = deb_pointe_charge[1];
                mBallon_tampon.deb_pointe_boucl = deb_pointe_boucl[1];
                mBallon_tampon.deb_seuil_boucl = deb_seuil_boucl[1];
                mBallon_tampon.Pp_charge_FWM = Pp_charge_FWM[1];
                mBallon_tampon.Pp_bouclage = Pp_bouclage[1];
                mBallon_tampon.UA_FWM = UA_FWM[1];
            }
            else if (_Data.Type_module_FWM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_FWM.Module_FWM_15i)
            {
                mBallon_tampon.lambda_isolant_FWM = lambda_isolant_FWM[2];
                mBallon_tampon.e_isolant_FWM = e_isolant_FWM[2];
                mBallon_tampon.S_FWM = S_FWM[2];
                mBallon_tampon.deb_pointe_charge = deb_pointe_charge[2];
                mBallon_tampon.deb_pointe_boucl = deb_pointe_boucl[2];
                mBallon_tampon.deb_seuil_boucl = deb_seuil_boucl[2];
                mBallon_tampon.Pp_charge_FWM = Pp_charge_FWM[2];
                mBallon_tampon.Pp_bouclage = Pp_bouclage[2];
                mBallon_tampon.UA_FWM = UA_FWM[2];
            }
            else
            {
                mBallon_tampon.lambda_isolant_FWM = lambda_isolant_FWM[3];
                mBallon_tampon.e_isolant_FWM = e_isolant_FWM[3];
                mBallon_tampon.S_FWM = S_FWM[3];
                mBallon_tampon.deb_pointe_charge = deb_pointe_charge[3];
                mBallon_tampon.deb_pointe_boucl = deb_pointe_boucl[3];
                mBallon_tampon.deb_seuil_boucl = deb_seuil_boucl[3];
                mBallon_tampon.Pp_charge_FWM = Pp_charge_FWM[3];
                mBallon_tampon.Pp_bouclage = Pp_bouclage[3];
                mBallon_tampon.UA_FWM = UA_FWM[3];
            }
            // Tables indexed by SLM module type, one column per SLM50HE, SLM120HE, SLM200HE and
            // SLM300HE. There is no else branch, so an unlisted type leaves these tank fields at
            // whatever they held.
            double[] lambda_isolant_SLM = new double[4] { 0.038, 0.042, 0.042, 0.042 };
            double[] e_isolant_SLM = new double[4] { 0.025, 0.025, 0.025, 0.025 };
            double[] S_SLM = new double[4] { 1.5514, 0.40744, 0.491938, 0.5452 };
            double[] deb_SLM_nom = new double[4] { 860.4, 2050, 4200, 6200 };
            double[] UA_SLM = new double[4] { 3404.45, 9996, 20030, 29964 };
            double[] Pp_charge_SLM = new double[4] { 70, 130, 130, 130 };
            double[] Pp_solaire = new double[4] { 70, 310, 310, 310 };
            if (_Data.Type_module_SLM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_SLM.Module_SLM50HE)
            {
                mBallon_tampon.lambda_isolant_SLM = lambda_isolant_SLM[0];
                mBallon_tampon.e_isolant_SLM = e_isolant_SLM[0];
                mBallon_tampon.S_SLM = S_SLM[0];
                mBallon_tampon.deb_SLM_nom = deb_SLM_nom[0];
                mBallon_tampon.UA_SLM = UA_SLM[0];
                mBallon_tampon.Pp_charge_SLM = Pp_charge_SLM[0];
                mBallon_tampon.Pp_solaire = Pp_solaire[0];
            }
            else if (_Data.Type_module_SLM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_SLM.Module_SLM120HE)
            {
                mBallon_tampon.lambda_isolant_SLM = lambda_isolant_SLM[1];
                mBallon_tampon.e_isolant_SLM = e_isolant_SLM[1];
                mBallon_tampon.S_SLM = S_SLM[1];
                mBallon_tampon.deb_SLM_nom = deb_SLM_nom[1];
                mBallon_tampon.UA_SLM = UA_SLM[1];
                mBallon_tampon.Pp_charge_SLM = Pp_charge_SLM[1];
                mBallon_tampon.Pp_solaire = Pp_solaire[1];
            }
            else if (_Data.Type_module_SLM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_SLM.Module_SLM200HE)
            {
                mBallon_tampon.lambda_isolant_SLM = lambda_isolant_SLM[2];
                mBallon_tampon.e_isolant_SLM = e_isolant_SLM[2];
                mBallon_tampon.S_SLM = S_SLM[2];
                mBallon_tampon.deb_SLM_nom = deb_SLM_nom[2];
                mBallon_tampon.UA_SLM = UA_SLM[2];
                mBallon_tampon.Pp_charge_SLM = Pp_charge_SLM[2];
                mBallon_tampon.Pp_solaire = Pp_solaire[2];
            }
            else if (_Data.Type_module_SLM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_SLM.Module_SLM300HE)
            {
                mBallon_tampon.lambda_isolant_SLM = lambda_isolant_SLM[3];
                mBallon_tampon.e_isolant_SLM = e_isolant_SLM[3];
                mBallon_tampon.S_SLM = S_SLM[3];
                mBallon_tampon.deb_SLM_nom = deb_SLM_nom[3];
                mBallon_tampon.UA_SLM = UA_SLM[3];
                mBallon_tampon.Pp_charge_SLM = Pp_charge_SLM[3];
                mBallon_tampon.Pp_solaire = Pp_solaire[3];
            }
            // Tables indexed by collector reference, twelve columns in the same order as the
            // if-chain below. An unmatched reference leaves the collector fields unset.
            int[] i_meandre = new int[12] { 0, 0, 0, 0, 1, 1, 0, 0, 0, 0, 1, 1 };
            double[] alb = new double[12] { 0.2, 0.2, 0.2, 0.2, 0.2, 0.2, 0.2, 0.2, 0.2, 0.2, 0.2, 0.2 };
            double[] S_capteur = new double[12] { 2.29, 2.3, 1.78, 2.22, 4.64, 9.28, 1.92, 1.92, 2.32, 1, 2.26, 2.26 };
            double[] a1 = new double[12] { 3.322, 3.365, 3.914, 0.85, 2.858, 2.858, 3.745, 5.459, 3.293, 3.53, 3.821, 3.514 };
            double[] a2 = new double[12] { 0.018, 0.02, 0.012, 0.01, 0.015, 0.015, 0.015, 0.027, 0.011, 0.0145, 0.0108, 0.0147 };
            double[] n_0 = new double[12] { 0.763, 0.759, 0.779, 0.605, 0.809, 0.809, 0.755, 0.729, 0.776, 0.741, 0.820, 0.794 };
            double[] deb_sol_nom_capteur = new double[12] { 20, 20, 20, 30, 20, 20, 30, 30, 20, 20, 20, 20 };
            if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.SK500N_eco_AL)
            {
                mBallon_tampon.i_meandre = i_meandre[0];
                mBallon_tampon.alb = alb[0];
                // Per-collector value scaled by Nb_capteurs. For example SK500N_eco_AL with 4
                // collectors gives 2.29 × 4 = 9.16.
                mBallon_tampon.S_capteur = S_capteur[0] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[0];
                mBallon_tampon.a1 = a1[0];
                mBallon_tampon.n_0 = n_0[0];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[0];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.SK500L_eco_AL)
            {
                mBallon_tampon.i_meandre = i_meandre[1];
                mBallon_tampon.alb = alb[1];
                mBallon_tampon.S_capteur = S_capteur[1] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[1];
                mBallon_tampon.a1 = a1[1];
                mBallon_tampon.n_0 = n_0[1];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[1];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.SK400N_AL)
            {
                mBallon_tampon.i_meandre = i_meandre[2];
                mBallon_tampon.alb = alb[2];
                mBallon_tampon.S_capteur = S_capteur[2] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[2];
                mBallon_tampon.a1 = a1[2];
                mBallon_tampon.n_0 = n_0[2];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[2];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.VK25)
            {
                mBallon_tampon.i_meandre = i_meandre[3];
                mBallon_tampon.alb = alb[3];
                mBallon_tampon.S_capteur = S_capteur[3] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[3];
                mBallon_tampon.a1 = a1[3];
                mBallon_tampon.n_0 = n_0[3];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[3];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.GK5_HP)
            {
                mBallon_tampon.i_meandre = i_meandre[4];
                mBallon_tampon.alb = alb[4];
                mBallon_tampon.S_capteur = S_capteur[4] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[4];
                mBallon_tampon.a1 = a1[4];
                mBallon_tampon.n_0 = n_0[4];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[4];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.GK10_HP)
            {
                mBallon_tampon.i_meandre = i_meandre[5];
                mBallon_tampon.alb = alb[5];
                mBallon_tampon.S_capteur = S_capteur[5] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[5];
                mBallon_tampon.a1 = a1[5];
                mBallon_tampon.n_0 = n_0[5];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[5];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.SCE202_M)
            {
                mBallon_tampon.i_meandre = i_meandre[6];
                mBallon_tampon.alb = alb[6];
                mBallon_tampon.S_capteur = S_capteur[6] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[6];
                mBallon_tampon.a1 = a1[6];
                mBallon_tampon.n_0 = n_0[6];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[6];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.SCE202_S)
            {
                mBallon_tampon.i_meandre = i_meandre[7];
                mBallon_tampon.alb = alb[7];
                mBallon_tampon.S_capteur = S_capteur[7] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[7];
                mBallon_tampon.a1 = a1[7];
                mBallon_tampon.n_0 = n_0[7];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[7];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.IDMK_AL)
            {
                mBallon_tampon.i_meandre = i_meandre[8];
                mBallon_tampon.alb = alb[8];
                mBallon_tampon.S_capteur = S_capteur[8] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[8];
                mBallon_tampon.a1 = a1[8];
                mBallon_tampon.n_0 = n_0[8];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[8];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.IDFK)
            {
                mBallon_tampon.i_meandre = i_meandre[9];
                mBallon_tampon.alb = alb[9];
                mBallon_tampon.S_capteur = S_capteur[9] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[9];
                mBallon_tampon.a1 = a1[9];
                mBallon_tampon.n_0 = n_0[9];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[9];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.SKR500)
            {
                mBallon_tampon.i_meandre = i_meandre[10];
                mBallon_tampon.alb = alb[10];
                mBallon_tampon.S_capteur = S_capteur[10] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[10];
                mBallon_tampon.a1 = a1[10];
                mBallon_tampon.n_0 = n_0[10];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[10];
            }
            else if (_Data.Reference_capteurs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_capteurs.SKR500L)
            {
                mBallon_tampon.i_meandre = i_meandre[11];
                mBallon_tampon.alb = alb[11];
                mBallon_tampon.S_capteur = S_capteur[11] * _Data.Nb_capteurs;
                mBallon_tampon.a2 = a2[11];
                mBallon_tampon.a1 = a1[11];
                mBallon_tampon.n_0 = n_0[11];
                mBallon_tampon.deb_sol_nom_capteur = deb_sol_nom_capteur[11];
            }
            // Tables indexed by tank reference, eight columns. Only V_tot is scaled by Nb_ballons:
            // PS1000_E with 2 tanks gives 920 × 2 = 1840, while f_aux and UA_s stay per-tank
            // values.
            double[] V_tot = new double[8] { 789, 920, 1425, 2006, 2670, 4967, 789, 920 };
            double[] f_aux = new double[8] { 0.5, 0.5, 0.5, 0.5, 0.5, 0.5, 0.5, 0.5 };
            E_statut_donnee_UA[] donnee_UA = new E_statut_donnee_UA[8] { E_statut_donnee_UA.Valeur_par_defaut_ballon, E_statut_donnee_UA.Valeur_par_defaut_ballon, E_statut_donnee_UA.Valeur_par_defaut_ballon, E_statut_donnee_UA.Valeur_par_defaut_ballon, E_statut_donnee_UA.Valeur_par_defaut_ballon, E_statut_donnee_UA.Valeur_par_defaut_ballon, E_statut_donnee_UA.Valeur_par_defaut_ballon, E_statut_donnee_UA.Valeur_certifiee_ballon };
            double[] UA_s = new double[] { 3.12, 3.46, 3.57, 4.03, 4.2, 4.93, 3.12, 3.46 };
            if (_Data.Reference_ballon == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_ballon.PS800_E)
            {
                // Each tank branch scales V_tot by the tank count and copies f_aux, the UA status
                // and UA_s unchanged.
                mBallon_tampon.V_tot = V_tot[0] * _Data.Nb_ballons;
                mBallon_tampon.f_aux = f_aux[0];
                mBallon_tampon.statut_donnee_UA = donnee_UA[0];
                mBallon_tampon.UA_s = UA_s[0];
            }
            else if (_Data.Reference_ballon == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_ballon.PS1000_E)
            {
                mBallon_tampon.V_tot = V_tot[1] * _Data.Nb_ballons;
                mBallon_tampon.f_aux = f_aux[1];
                mBallon_tampon.statut_donnee_UA = donnee_UA[1];
                mBallon_tampon.UA_s = UA_s[1];
            }
            else if (_Data.Reference_ballon == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_ballon.PS1500_E)
            {
                mBallon_tampon.V_tot = V_tot[2] * _Data.Nb_ballons;
                mBallon_tampon.f_aux = f_aux[2];
                mBallon_tampon.statut_donnee_UA = donnee_UA[2];
                mBallon_tampon.UA_s = UA_s[2];
            }
            else if (_Data.Reference_ballon == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_ballon.PS2000_E)
            {
                mBallon_tampon.V_tot = V_tot[3] * _Data.Nb_ballons;
                mBallon_tampon.f_aux = f_aux[3];
                mBallon_tampon.statut_donnee_UA = donnee_UA[3];
                mBallon_tampon.UA_s = UA_s[3];
            }
            else if (_Data.Reference_ballon == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_ballon.PS3000_E)
            {
                mBallon_tampon.V_tot = V_tot[4] * _Data.Nb_ballons;
                mBallon_tampon.f_aux = f_aux[4];
                mBallon_tampon.statut_donnee_UA = donnee_UA[4];
                mBallon_tampon.UA_s = UA_s[4];
            }
            else if (_Data.Reference_ballon == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_ballon.PS5000_E)
            {
                mBallon_tampon.V_tot = V_tot[5] * _Data.Nb_ballons;
                mBallon_tampon.f_aux = f_aux[5];
                mBallon_tampon.statut_donnee_UA = donnee_UA[5];
                mBallon_tampon.UA_s = UA_s[5];
            }
            else if (_Data.Reference_ballon == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_ballon.VALRIVIA800_E)
            {
                mBallon_tampon.V_tot = V_tot[6] * _Data.Nb_ballons;
                mBallon_tampon.f_aux = f_aux[6];
                mBallon_tampon.statut_donnee_UA = donnee_UA[6];
                mBallon_tampon.UA_s = UA_s[6];
            }
            else if (_Data.Reference_ballon == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_reference_ballon.VALRIVIA1000_E)
            {
                mBallon_tampon.V_tot = V_tot[7] * _Data.Nb_ballons;
                mBallon_tampon.f_aux = f_aux[7];
                mBallon_tampon.statut_donnee_UA = donnee_UA[7];
                mBallon_tampon.UA_s = UA_s[7];
            }
            // Called only after every parameter above is copied, since the tank derives its
            // internal state from them.
            mBallon_tampon.Initialise();
            // Seeds the state that the first Run_Ecs shifts into the *_hmoins1 values. T3_hmoins1
            // is also seeded because the first shift copies it into m_T3_hmoins2.
            m_T1 = m_T2 = 20;
            m_T3 = m_T4 = m_T3_hmoins1 = _Data.theta_c_ap;
            Recup_Qreq_ECS = 0;
            Q_cons_ecs_cumul = 0;
            Waux_Pro_ecs_cumul = 0;
            Q_cons_ch_cumul = 0;
            Waux_Pro_ch_cumul = 0;
            Id_chauf_on = 1;
            Q_cons_ecs_report = 0;
            Waux_Pro_ecs_report = 0;
            // Any position other than En_volume_chauffe gives 1, which adds tank, SLM and FWM
            // losses to the published Phi_vc.
            if (_Data.Id_pos_gen == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_position_generation.En_volume_chauffe)
            {
                Id_pos_gen = 0;
            }
            else
            {
                Id_pos_gen = 1;
            }
            // FWM_150 and FWM_225 are refused with a non-looped intergroup hot-water network.
            if (_Data.Type_module_FWM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_FWM.Module_FWM_150 || _Data.Type_module_FWM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_FWM.Module_FWM_225)
            {
                if (_Data.type_res_inter_gr_ecs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_type_res_inter_gr_ecs.Reseau_intergroupe_ecs_non_boucle)
                {
                    throw new ArgumentException("Le type de module FWM et le type de réseau intergroupe ne sont pas compatibles.");
                }
            }
            // FWM_15i is accepted only when the chosen system is Comfort_E_PLUS.
            if (_Data.Type_module_FWM == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_module_FWM.Module_FWM_15i)
            {
                if (_Data.Type_systeme_choisi != T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_systeme_choisi.Comfort_E_PLUS)
                {
                    throw new ArgumentException("Le type de module FWM et le type de système choisi ne sont pas compatibles.");
                }
            }

            // SSC, the configuration in which Run_Ch serves heating, is refused for Comfort_E_XL.
            if (_Data.Configuration_choisie == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_configuration_choisie.SSC)
            {
                if (_Data.Type_systeme_choisi == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Type_systeme_choisi.Comfort_E_XL)
                {
                    throw new ArgumentException("Le système Comfort E XL ne couvre que les besoins d'eau chaude sanitaire.");
                }
            }
            // An appoint set point below 55 is rejected. Exactly 55 is accepted.
            if (_Data.theta_c_ap < 55)
            {
                throw new ArgumentException("La température de consigne de l'appoint doit être supérieure ou égale à 55°C.");
            }
        }
        /// <summary>
        /// Fonction appelé au début d'une nouvelle heure
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Clears every published generator output so a run that skips them, such as Run_Ch
            // outside SSC, does not carry last hour's values forward.
            Phi_vc = 0;
            Q_cons = 0;
            Q_fou = 0;
            Qprelec = 0;
            Qrest = 0;
            Taux_Charge = 0;
            Waux_Pro = 0;
            R_fonctecs = 0;
            // If generator 1 is ECS-only, its IdEcs_Seul is forced to 1. Otherwise it inherits
            // this engine's IdEcs_Seul, but only when this engine runs Chauffage_et_ECS.
            if (Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
            {
                (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1;
            }
            else if (this.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            {
                (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul;
            }
            // The tank counts consecutive hours with non-zero deferred energy. Beyond 24 the
            // simulation stops with a sizing error, checked at the start of each hour.
            if (mBallon_tampon.Nbh_report_e > 24)
            {
                throw new ArgumentException("Système sous dimensionné. Le nombre d'heures pendant lequel l'énergie reportée est non nulle a dépassé 24 heures.");
            }

        }

        /// <summary>
        /// Returns generator 1's Q_fou times Rdim. The published outputs and Q_Cef_Ecs describe
        /// either this call or, when Id_chauf_on is 1, the hot-water figures stored by Run_Ch.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Weather and calendar values are pushed before Donnees_meteo, which must precede the
            // Calcul_* calls that depend on them.
            Q_Cef_Ecs.Clear();
            mBallon_tampon.Text = Text.Valeur;
            mBallon_tampon.theta_cw = theta_cw.Valeur;
            mBallon_tampon.Heure_legal = Heure_legal.Valeur;
            mBallon_tampon.hauteur_soleil = hauteur_soleil.Valeur;
            mBallon_tampon.azimut_soleil = azimut_soleil.Valeur;
            mBallon_tampon.NumMois = NumMois.Valeur;
            mBallon_tampon.NumJour = NumJour.Valeur;
            mBallon_tampon.Pastemps = Pastemps.Valeur;
            mBallon_tampon.Donnees_meteo();

            double Q_fou_sto = 0; double Q_fou_boucl = 0; double Qw_boucl = 0; double W_aux_boucl = 0; double Routeur_appoint = 0; double Q_app = 0; double T_en_entree_app = 0; double Phi_vc_app = 0; double Taux_Charge_app = 0; double Pertes_ballon = 0; double Pertes_SLM = 0; double phi_vc_boucle_solaire = 0; double Tmoy_bal_appoint_zone1 = 0; double Tmoy_bal_appoint_zone3 = 0; double phi_vc_bal_tot = 0;
            Isr_star = 0; m_Qsol = 0; Recup_Qreq_ECS = 0; Qw_gr = 0; Id_appoint = 0; m_Vp = 0; m_Qreq_sto_app = 0; Q_cons_ecs = 0; Waux_Pro_ecs = 0; Recup_Qreq_Ch = 0; m_Q_rest_ch = 0; Q_cons_ch = 0; Waux_Pro_ch = 0; Qrest_ch = 0;
            // Stored before anything else so Run_Ch can later split shared solar terms using this
            // request.
            Recup_Qreq_ECS = aQreq;
            // m_T3_hmoins2 must take the old m_T3_hmoins1 before the next line overwrites it.
            // Reversing these lines would make both equal.
            m_T3_hmoins2 = m_T3_hmoins1;
            m_T1_hmoins1 = m_T1; m_T2_hmoins1 = m_T2; m_T3_hmoins1 = m_T3; m_T4_hmoins1 = m_T4;
            // With a looped intergroup network, loop losses have two parts, one with a fixed 20
            // reference and one whose reference moves with Text. For example, U_prim_e 0.3, L_vc
            // 10, L_hvc 5, aTheta_aval 60, b_therm 1 and Text 0 give 0.3×10×40 + 0.3×5×60 = 210.
            if (_Data.type_res_inter_gr_ecs == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_type_res_inter_gr_ecs.Reseau_intergroupe_ecs_boucle)
            {
                double Qw_boucl_resinterleg = _Data.U_prim_e * _Data.L_vc_prim_bcl_e * (aTheta_aval - 20); double Qw_boucl_restherm = _Data.U_prim_e * _Data.L_hvc_prim_bcl_e * (aTheta_aval - (20 + _Data.b_therm * (Text.Valeur - 20)));
                Qw_boucl = Qw_boucl_restherm + Qw_boucl_resinterleg;
            }
            else
            {
                Qw_boucl = 0;
            }
            // Request net of loop losses, floored at 0. With the 210 above and aQreq 150, Qw_gr is
            // 0 rather than -60.
            Qw_gr = Math.Max(aQreq - Qw_boucl, 0);

            // The power step starts from the previous hour's end temperatures. Its outputs are
            // read immediately because the next tank call overwrites the shared result properties.
            mBallon_tampon.Calcul_puis_ecs(Qw_gr, aQreq, aTheta_aval, Theta_amb, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
            m_Pertes_FWM = mBallon_tampon.Pertes_FWM;
            m_W_aux_FWM = mBallon_tampon.W_aux_FWM;
            m_Vp = mBallon_tampon.Vp;
            m_T1_i_Nbiter_ecs = mBallon_tampon.T1_i_Nbiter_ecs;
            m_T2_i_Nbiter_ecs = mBallon_tampon.T2_i_Nbiter_ecs;
            m_T3_i_Nbiter_ecs = mBallon_tampon.T3_i_Nbiter_ecs;
            m_T4_i_Nbiter_ecs = mBallon_tampon.T4_i_Nbiter_ecs;
            // Only the Fenravia solar loop data type is accepted as generator 0. Its Pmax, Phi_vc
            // and Taux_Charge are read below as irradiance and as the Alpha and Beta inputs.
            if (!(Generateur_Ballon[0].Generateur_Pour_Stockage.Data is T5_BralaVio_BoucleSolaire_Fenravia.T5_BralaVio_BoucleSolaire_Fenravia_Data))
            {
                throw new ArgumentException("La boucle solaire utilisée doit être la boucle solaire Fenravia modélisée par une extension dynamique.");
            }
            // Generator 0 receives the full request. Its Pmax, Phi_vc and Taux_Charge then feed
            // the solar step as Isr_star, Alpha and Beta.
            Generateur_Ballon[0].Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
            Isr_star = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
            mBallon_tampon.Alpha = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
            mBallon_tampon.Beta = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
            // The solar and loss step starts from the post-power-step values and also needs the
            // previous-hour ones.
            mBallon_tampon.Calcul_solaire_pertes(Theta_amb, Isr_star, m_T1_i_Nbiter_ecs, m_T2_i_Nbiter_ecs, m_T3_i_Nbiter_ecs, m_T4_i_Nbiter_ecs, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
            Pertes_ballon = mBallon_tampon.Pertes_ballon;
            m_Qsol = mBallon_tampon.Qsol;
            W_aux_boucl = mBallon_tampon.W_aux_boucle_solaire;
            phi_vc_boucle_solaire = mBallon_tampon.phi_vc_boucle_solaire;
            Pertes_SLM = mBallon_tampon.Pertes_SLM;
            double m_T1_isol_Nbitersol = mBallon_tampon.T1_isol_Nbitersol;
            double m_T2_isol_Nbitersol = mBallon_tampon.T2_isol_Nbitersol;
            double m_T3_isol_Nbitersol = mBallon_tampon.T3_isol_Nbitersol;
            double m_T4_isol_Nbitersol = mBallon_tampon.T4_isol_Nbitersol;
            Tmoy_bal_appoint_zone1 = mBallon_tampon.Tmoy_bal_appoint_zone1;
            Tmoy_bal_appoint_zone3 = mBallon_tampon.Tmoy_bal_appoint_zone3;
            // Appoint demand uses Vp from the power step and the post-solar T3 and T4.
            mBallon_tampon.Calcul_demande_appoint(m_Vp, m_T3_isol_Nbitersol, m_T4_isol_Nbitersol, m_T3_hmoins1, m_T3_hmoins2);
            // Dividing by Rdim and multiplying generator 1's results by Rdim lets one generator
            // stand for several. For example, a demand of 10000 with Rdim 2 asks 5000; a return of
            // 4800 gives Q_app 9600.
            m_Qreq_sto_app = mBallon_tampon.Qreq_sto_app / _Data.Rdim;
            Id_appoint = 0;
            // Id_appoint is 1 exactly when the divided demand is positive, and 0 for zero or
            // negative demand.
            if (m_Qreq_sto_app > 0)
            {
                Id_appoint = 1;
            }
            else
            {
                Id_appoint = 0;
            }
            // When the appoint is needed, the return temperature sent to generator 1 is the tank's
            // zone 1 or zone 3 average, chosen by Zone_retour_gen. Otherwise it is aTheta_aval.
            if (m_Qreq_sto_app > 0)
            {
                if (_Data.Zone_retour_gen == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Zone_retour_gen.Zone1)
                {
                    Routeur_appoint = Tmoy_bal_appoint_zone1;
                }
                else
                {
                    Routeur_appoint = Tmoy_bal_appoint_zone3;
                }
            }
            else
            {
                Routeur_appoint = aTheta_aval;
            }
            Q_app = Generateur_Ballon[1].Run_Ecs(m_Qreq_sto_app, Routeur_appoint, aRat_puiDispo) * _Data.Rdim;
            Phi_vc_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc * _Data.Rdim;
            // Generator 1's Pmax is kept only to be republished as this engine's Pmax.
            T_en_entree_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
            double Q_cons_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons * _Data.Rdim;
            double Q_fou_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou * _Data.Rdim;
            double Qprelec_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec * _Data.Rdim;
            Taux_Charge_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
            double Waux_Pro_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro * _Data.Rdim;
            R_fonctecs = Taux_Charge_app;
            Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;

            // End-of-step temperatures use the delivered appoint energy, after Rdim scaling, on
            // top of the post-solar values. They become the next hour's starting point.
            mBallon_tampon.Calcul_temp_fin(Q_app, m_T1_isol_Nbitersol, m_T2_isol_Nbitersol, m_T3_isol_Nbitersol, m_T4_isol_Nbitersol);
            m_T1 = mBallon_tampon.T1; m_T2 = mBallon_tampon.T2; m_T3 = mBallon_tampon.T3; m_T4 = mBallon_tampon.T4;
            // Q_fou_sto is the value returned to the caller.
            Q_fou_sto = Q_fou_app;
            Q_cons_ecs = Q_cons_app;
            Q_fou_boucl = Q_fou_app;
            // Qw_gr is reused here for generator 1's Qprelec, replacing the net request computed
            // from loop losses.
            Qw_gr = Qprelec_app;
            // Tank, solar-module and fresh-water-module losses are added to the recoverable losses
            // only when Id_pos_gen is 1, which Initialise sets for a position other than
            // En_volume_chauffe.
            phi_vc_bal_tot = Phi_vc_app + phi_vc_boucle_solaire + Id_pos_gen * (m_Pertes_FWM + Pertes_SLM + Pertes_ballon);
            // Hot-water auxiliaries add the appoint, the solar loop and the fresh-water module.
            Waux_Pro_ecs = Waux_Pro_app + W_aux_boucl + m_W_aux_FWM;
            Pmax = T_en_entree_app;
            Q_cons = Q_cons_ecs;
            Q_fou = Q_fou_boucl;
            Qprelec = Qw_gr;
            Qrest = 0;
            Taux_Charge = Taux_Charge_app;
            Waux_Pro = Waux_Pro_ecs;

            // With no Run_Ch since the last Run_Ecs, this call's own figures are published. The
            // energy slot is written first, then the Electricite slot is overwritten with
            // consumption plus auxiliaries for an electric appoint, or auxiliaries alone
            // otherwise.
            if (Id_chauf_on == 0)
            {
                Phi_vc = phi_vc_bal_tot;
                Q_Cef_Ecs[Id_En_Gen] = Q_cons;
                if (Id_En_Gen == RT_Types_Energies.Electricite)
                {
                    Q_Cef_Ecs[RT_Types_Energies.Electricite] = Q_cons + Waux_Pro_ecs;
                }
                else
                {
                    Q_Cef_Ecs[RT_Types_Energies.Electricite] = Waux_Pro_ecs;
                }
                Waux_Pro_ecs_cumul = Waux_Pro_ecs_cumul + Waux_Pro_ecs / 1000 * 2.58;
                if (Id_En_Gen == RT_Types_Energies.Electricite)
                {
                    Q_cons_ecs_cumul = Q_cons_ecs_cumul + Q_cons / 1000 * 2.58;
                }
                else
                {
                    Q_cons_ecs_cumul = Q_cons_ecs_cumul + Q_cons / 1000;
                }
            }
            // After Run_Ch, the hot-water figures it stored are published instead, and Phi_vc is
            // set to 0 because Run_Ch already published the recoverable total.
            if (Id_chauf_on == 1)
            {
                Phi_vc = 0;
                Q_Cef_Ecs[Id_En_Gen] = Q_cons_ecs_report;
                if (Id_En_Gen == RT_Types_Energies.Electricite)
                {
                    Q_Cef_Ecs[RT_Types_Energies.Electricite] = Q_cons_ecs_report + Waux_Pro_ecs_report;
                }
                else
                {
                    Q_Cef_Ecs[RT_Types_Energies.Electricite] = Waux_Pro_ecs_report;
                }
                Q_cons_ecs = Q_cons_ecs_report;
                Waux_Pro_ecs = Waux_Pro_ecs_report;
                Waux_Pro_ecs_cumul = Waux_Pro_ecs_cumul + Waux_Pro_ecs_report / 1000 * 2.58;
                if (Id_En_Gen == RT_Types_Energies.Electricite)
                {
                    Q_cons_ecs_cumul = Q_cons_ecs_cumul + Q_cons_ecs_report / 1000 * 2.58;
                }
                else
                {
                    Q_cons_ecs_cumul = Q_cons_ecs_cumul + Q_cons_ecs_report / 1000;
                }
            }

            // Cleared so a later Run_Ecs without an intervening Run_Ch reports its own figures.
            Id_chauf_on = 0;
            return Q_fou_sto;
        }
        /// <summary>
        /// Does anything only in the SSC configuration. Otherwise it returns 0 with Q_Cef_Ch empty
        /// and leaves every other output as it was. In SSC it recomputes the whole hot-water chain
        /// together with the heating request.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();
            mBallon_tampon.Text = Text.Valeur;
            mBallon_tampon.theta_cw = theta_cw.Valeur;
            mBallon_tampon.Heure_legal = Heure_legal.Valeur;
            mBallon_tampon.hauteur_soleil = hauteur_soleil.Valeur;
            mBallon_tampon.azimut_soleil = azimut_soleil.Valeur;
            mBallon_tampon.NumMois = NumMois.Valeur;
            mBallon_tampon.NumJour = NumJour.Valeur;
            mBallon_tampon.Pastemps = Pastemps.Valeur;
            mBallon_tampon.Donnees_meteo();
            double Q_fou_sto = 0; double Q_fou_boucl = 0; double W_aux_boucl = 0; double Routeur_appoint = 0; double Q_app = 0; double T_en_entree_app = 0; double Phi_vc_app_Ch = 0; double Taux_Charge_app = 0; double Pertes_ballon = 0; double Pertes_SLM = 0; double phi_vc_boucle_solaire = 0; double Tmoy_bal_appoint_zone1 = 0; double Tmoy_bal_appoint_zone3 = 0; double phi_vc_bal_tot = 0;
            Recup_Qreq_Ch = 0; m_Q_rest_ch = 0; Q_cons_ch = 0; Waux_Pro_ch = 0; Qrest_ch = 0;
            Recup_Qreq_Ch = aQreq;
            // Setting Id_chauf_on makes the next Run_Ecs publish the hot-water values stored
            // below.
            if (_Data.Configuration_choisie == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_configuration_choisie.SSC)
            {
                Id_chauf_on = 1;

                // The heating power step starts from the T1 to T4 values left by the hot-water
                // power step of the latest Run_Ecs, not from the end-of-step values.
                mBallon_tampon.Calcul_puis_ch(aQreq, m_T1_i_Nbiter_ecs, m_T2_i_Nbiter_ecs, m_T3_i_Nbiter_ecs, m_T4_i_Nbiter_ecs);
                m_Q_rest_ch = mBallon_tampon.Q_rest_ch / _Data.Rdim;
                m_T1_i_Nbiter_ch = mBallon_tampon.T1_i_Nbiter_ch;
                m_T2_i_Nbiter_ch = mBallon_tampon.T2_i_Nbiter_ch;
                m_T3_i_Nbiter_ch = mBallon_tampon.T3_i_Nbiter_ch;
                m_T4_i_Nbiter_ch = mBallon_tampon.T4_i_Nbiter_ch;
                // Generator 0 is rerun with the heating request, and the solar step starts from
                // the heating step's values but uses the same previous-hour state as Run_Ecs.
                Generateur_Ballon[0].Run_Ecs(aQreq, aTheta_aval, aRat_puiDispo);
                Isr_star = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
                mBallon_tampon.Alpha = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
                mBallon_tampon.Beta = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
                mBallon_tampon.Calcul_solaire_pertes(Theta_amb, Isr_star, m_T1_i_Nbiter_ch, m_T2_i_Nbiter_ch, m_T3_i_Nbiter_ch, m_T4_i_Nbiter_ch, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
                Pertes_ballon = mBallon_tampon.Pertes_ballon;
                m_Qsol = mBallon_tampon.Qsol;
                W_aux_boucl = mBallon_tampon.W_aux_boucle_solaire;
                phi_vc_boucle_solaire = mBallon_tampon.phi_vc_boucle_solaire;
                Pertes_SLM = mBallon_tampon.Pertes_SLM;
                double m_T1_isol_Nbitersol = mBallon_tampon.T1_isol_Nbitersol;
                double m_T2_isol_Nbitersol = mBallon_tampon.T2_isol_Nbitersol;
                double m_T3_isol_Nbitersol = mBallon_tampon.T3_isol_Nbitersol;
                double m_T4_isol_Nbitersol = mBallon_tampon.T4_isol_Nbitersol;
                Tmoy_bal_appoint_zone1 = mBallon_tampon.Tmoy_bal_appoint_zone1;
                Tmoy_bal_appoint_zone3 = mBallon_tampon.Tmoy_bal_appoint_zone3;
                // Vp and the *_hmoins values come from the latest Run_Ecs, so calling Run_Ch first
                // would use stale or initial values.
                mBallon_tampon.Calcul_demande_appoint(m_Vp, m_T3_isol_Nbitersol, m_T4_isol_Nbitersol, m_T3_hmoins1, m_T3_hmoins2);
                m_Qreq_sto_app = mBallon_tampon.Qreq_sto_app / _Data.Rdim;
                Id_appoint = 0;
                if (m_Qreq_sto_app > 0)
                {
                    Id_appoint = 1;
                }
                else
                {
                    Id_appoint = 0;
                }
                if (m_Qreq_sto_app > 0)
                {
                    if (_Data.Zone_retour_gen == T5_BralaVio_Comfort_E_PLUS_XL_Data.E_Zone_retour_gen.Zone1)
                    {
                        Routeur_appoint = Tmoy_bal_appoint_zone1;
                    }
                    else
                    {
                        Routeur_appoint = Tmoy_bal_appoint_zone3;
                    }
                }
                else
                {
                    Routeur_appoint = aTheta_aval;
                }
                // Hot-water appoint pass, with the same Rdim scaling and zone routing as Run_Ecs.
                // It again overwrites m_T1 to m_T4 with the end-of-step result.
                Q_app = Generateur_Ballon[1].Run_Ecs(m_Qreq_sto_app, Routeur_appoint, aRat_puiDispo) * _Data.Rdim;
                double Phi_vc_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc * _Data.Rdim;
                T_en_entree_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
                double Q_cons_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons * _Data.Rdim;
                double Q_fou_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou * _Data.Rdim;
                double Qprelec_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec * _Data.Rdim;
                double Waux_Pro_app_bis = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro * _Data.Rdim;
                Taux_Charge_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
                R_fonctecs = Taux_Charge_app;
                Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;
                mBallon_tampon.Calcul_temp_fin(Q_app, m_T1_isol_Nbitersol, m_T2_isol_Nbitersol, m_T3_isol_Nbitersol, m_T4_isol_Nbitersol);
                m_T1 = mBallon_tampon.T1; m_T2 = mBallon_tampon.T2; m_T3 = mBallon_tampon.T3; m_T4 = mBallon_tampon.T4;
                // Second call to generator 1 for the heating remainder. The return value is
                // ignored, and its outputs are read from the generator's properties, so they must
                // be read before it runs again.
                Generateur_Ballon[1].Run_Ch(m_Q_rest_ch, aTheta_aval, aRat_puiDispo);
                Phi_vc_app_Ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc * _Data.Rdim;
                double Q_cons_app_Ch_bis = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons * _Data.Rdim;
                double Q_fou_app_Ch_bis = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou * _Data.Rdim;
                double Qprelec_app_Ch_bis = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec * _Data.Rdim;
                double Waux_Pro_app_Ch_fin = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro * _Data.Rdim;
                Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;
                // The heating call's Q_fou is what Run_Ch returns.
                Q_fou_sto = Q_fou_app_Ch_bis;
                Q_cons_ch = Q_cons_app_Ch_bis;
                // Solar gains and loop auxiliaries are shared by request. For example, aQreq 3000
                // and Recup_Qreq_ECS 1000 give heating 0.75 and hot water 0.25. With aQreq 0,
                // heating gets only its appoint terms and hot water gets the full solar terms.
                if (aQreq != 0)
                {
                    phi_vc_bal_tot = Phi_vc_app_Ch + phi_vc_boucle_solaire * aQreq / (aQreq + Recup_Qreq_ECS);
                    Waux_Pro_ch = Waux_Pro_app_Ch_fin + W_aux_boucl * aQreq / (aQreq + Recup_Qreq_ECS);
                }
                else
                {
                    phi_vc_bal_tot = Phi_vc_app_Ch;
                    Waux_Pro_ch = Waux_Pro_app_Ch_fin;
                }
                // The Electricite slot is set to the auxiliaries first. An electric appoint then
                // overwrites it with consumption plus auxiliaries; otherwise the appoint's own
                // energy slot gets its consumption.
                Q_Cef_Ch[RT_Types_Energies.Electricite] = Waux_Pro_ch;
                if (Id_En_Gen == RT_Types_Energies.Electricite)
                {
                    Q_Cef_Ch[Id_En_Gen] = Q_cons_app_Ch_bis + Waux_Pro_ch;
                }
                else
                {
                    Q_Cef_Ch[Id_En_Gen] = Q_cons_app_Ch_bis;
                }
                Q_cons_ecs = Q_cons_app;
                Q_fou_boucl = Q_fou_app;
                Qw_gr = Qprelec_app;
                // Hot-water share: the appoint terms plus the complement of the same fraction, so
                // the two shares of phi_vc_boucle_solaire and W_aux_boucl add up to the whole.
                if (aQreq != 0)
                {
                    phi_vc_bal_tot = phi_vc_bal_tot + Phi_vc_app + phi_vc_boucle_solaire * Recup_Qreq_ECS / (aQreq + Recup_Qreq_ECS);
                    Waux_Pro_ecs = Waux_Pro_app_bis + m_W_aux_FWM + W_aux_boucl * Recup_Qreq_ECS / (aQreq + Recup_Qreq_ECS);
                }
                else
                {
                    phi_vc_bal_tot = phi_vc_bal_tot + Phi_vc_app + phi_vc_boucle_solaire;
                    Waux_Pro_ecs = Waux_Pro_app_bis + W_aux_boucl + m_W_aux_FWM;
                }
                // Stored for the next Run_Ecs, which publishes them because Id_chauf_on is now 1.
                Waux_Pro_ecs_report = Waux_Pro_ecs;
                Q_cons_ecs_report = Q_cons_ecs;
                Pmax = T_en_entree_app;
                // Published totals combine the hot-water pass and the heating pass of generator 1.
                Q_cons = Q_cons_ecs + Q_cons_ch;
                Q_fou = Q_fou_boucl + Q_fou_app_Ch_bis;
                Qprelec = Qw_gr + Qprelec_app_Ch_bis;
                Qrest = 0;
                Taux_Charge = Taux_Charge_app;
                // Tank, SLM and FWM losses are added once, on the combined total, and only when
                // Id_pos_gen is 1.
                Phi_vc = phi_vc_bal_tot + Id_pos_gen * (m_Pertes_FWM + Pertes_SLM + Pertes_ballon);
                Waux_Pro = Waux_Pro_ecs + Waux_Pro_ch;
                // Heating totals follow the same rule as hot water: divided by 1000, and
                // multiplied by 2.58 when the appoint is electric.
                Waux_Pro_ch_cumul = Waux_Pro_ch_cumul + Waux_Pro_ch / 1000 * 2.58;
                if (Id_En_Gen == RT_Types_Energies.Electricite)
                {
                    Q_cons_ch_cumul = Q_cons_ch_cumul + Q_cons_ch / 1000 * 2.58;
                }
                else
                {
                    Q_cons_ch_cumul = Q_cons_ch_cumul + Q_cons_ch / 1000;
                }
            }
            return Q_fou_sto;
        }
        #endregion
    }
}
