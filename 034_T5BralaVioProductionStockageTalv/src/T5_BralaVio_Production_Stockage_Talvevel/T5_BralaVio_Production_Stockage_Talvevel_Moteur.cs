/*
 * Plugs a stored-water production system into the hourly calculation engine. Initialise copies the
 * configured tank into a Ballon_hors_pression helper, picks the tank geometry from per-model
 * tables and sets the starting layer temperatures. Init_OnNewHour clears the hourly outputs and
 * aborts when the helper's reported-energy hour counter is too high. Run_Ecs and Run_Ch then
 * compute each step's hot-water and heating figures: they push climate and calendar inputs into
 * the helper, let it work out drawn heat, solar gains, losses and the top-up demand, hand that
 * demand to the generator assemblies in Generateur_Ballon, and feed the generator results back for
 * the end-of-step temperatures. Layer temperatures, their histories and the report values persist
 * in fields across calls, so Initialise must run first, and Run_Ch for the SSC system both reads
 * temperatures Run_Ecs left and leaves values the next Run_Ecs reports.
 */
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using System;
using System.ComponentModel.Composition;
using System.Collections.Generic;
using RT2012;

namespace T5_BralaVio_Production_Stockage_Talvevel
{
    /// <summary>
    /// Exported through MEF as an IMoteur_Production_Stockage_Extension; the DataType metadata
    /// names the same data class that the Data setter casts to, so the string and the cast target
    /// have to name the same type.
    /// </summary>
    [Export(typeof(IMoteur_Production_Stockage_Extension)), ExportMetadata("DataType", "T5_BralaVio_Production_Stockage_Talvevel.T5_BralaVio_Production_Stockage_Talvevel_Data")]
    internal class T5_BralaVio_Production_Stockage_Talvevel_Moteur : IMoteur_Production_Stockage_Extension
    {
        /// <summary>
        /// Configuration read by every method of this class. It is filled through the Data
        /// property, and none of Initialise, Init_OnNewHour, Run_Ecs or Run_Ch checks it for null
        /// before use.
        /// </summary>
        public T5_BralaVio_Production_Stockage_Talvevel_Data _Data;


        /// <summary>
        /// Helper that does the tank physics. This class writes its parameters and inputs as
        /// properties, calls its Calcul_ methods in a fixed order and reads the results back from
        /// its properties, so each call depends on what the earlier calls left in it.
        /// </summary>
        private Ballon_hors_pression mBallon_hors_pression;

        /// <summary>
        /// Set point passed to the helper in Initialise and used as the fixed temperature of the
        /// top-up side whenever there is no separate top-up tank; the 55 °C starting temperatures
        /// in Initialise are written as literals and do not follow this field.
        /// </summary>
        double theta_c_ballon = 55;
        /// <summary>
        /// Upper tank temperature, passed to the helper only in Initialise; changing it afterwards
        /// has no effect until Initialise runs again.
        /// </summary>
        double theta_b_max = 85;

        /// <summary>
        /// Creates the two consumption maps and the helper; nothing is configured yet, so Data must
        /// be set and Initialise run before any hourly method is called.
        /// </summary>
        public T5_BralaVio_Production_Stockage_Talvevel_Moteur()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            mBallon_hors_pression = new Ballon_hors_pression();
        }

        /// <summary>
        /// Only drops the three references held by this object and releases nothing else.
        /// </summary>
        ~T5_BralaVio_Production_Stockage_Talvevel_Moteur()
        {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
            mBallon_hors_pression = null;
        }
        #region IMOTEUR_Extension
        /// <summary>
        /// Ambient temperature passed as the first argument of every loss calculation of the helper
        /// in Run_Ecs and Run_Ch; this class reads it and never writes it.
        /// </summary>
        public double Theta_amb { get; set; }

        /// <summary>
        /// Handed on to the top-up generator in Init_OnNewHour when this system's own mode, taken
        /// from the configuration, is ECS.
        /// </summary>
        public int IdEcs_Seul { get; set; }

        #endregion

        #region Sollicitations du moteur
        /// <summary>
        /// Generator assemblies indexed by role. For Ballon_base_seule index 0 is the top-up; for
        /// Ballon_thermo_appoint_elec index 0 runs first and index 1 takes what it leaves; for
        /// every other type index 1 is the top-up. With a DB or BIV solar loop index 0 is also run
        /// as the solar loop before the top-up, so with Ballon_base_seule it is run twice in one
        /// step.
        /// </summary>
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }
        public NORBEMEX_Data_Generateur Data
        {
            get { return _Data; }
            // The explicit cast throws InvalidCastException when a data object of another type is
            // passed, while null is stored as it is.
            set { _Data = (T5_BralaVio_Production_Stockage_Talvevel_Data)value; }
        }

        /// <summary>
        /// Read from the configuration on every access rather than stored, so it fails if _Data has
        /// not been set.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return _Data.Id_Fou_Gen; } }
        /// <summary>
        /// Overwritten from the last generator run in each call and then used as the key of the
        /// fuel entry in Q_Cef_Ecs and Q_Cef_Ch.
        /// </summary>
        public RT_Types_Energies Id_En_Gen { get; set; } // Id_En_Gen pour le système

        public double Pn_Gen_Ch { get; set; } // Pn_Gen_CH en kW au Pas de temps
        public double Pn_Gen_Ecs { get; set; } // Pn_Gen_Ecs en kW au Pas de temps

        #endregion

        #region Informations à fournir vers le moteur de calcul ECS pour fournir la sortie Q_Pr en W ou la sortie Theta_fonct en °C
        /// <summary>
        /// Pmax is not reset in Init_OnNewHour. Both run methods read it while capping the top-up
        /// demand before they assign the new value, so that cap uses the figure left by the
        /// previous call, which is 0 on the very first call.
        /// </summary>
        public double Pmax { get; set; } // en kW au pas de temps
        public double Q_cons { get; set; } // en kWh au Pas de temps a+b -d
        public double Q_fou { get; set; } // en kWh au Pas de temps le pas horaire soit c-d
        public double Qprelec { get; set; } // en kWh au Pas de temps ? U/O A reporter  e-d-a'
        /// <summary>
        /// Every assignment in this class sets it to 0.
        /// </summary>
        public double Qrest { get; set; } // en kWh au Pas de temps pour ce système egal a 0
        public double Taux_Charge { get; set; } //R taux de charge au Pas de temps
        public double R_fonctecs { get; set; } // taux de charge pendant la production ECS au Pas de temps
        /// <summary>
        /// In Run_Ecs it is forced to 0 on a call where Id_chauf_on is 1; on the SSC path of Run_Ch
        /// it also carries the tank losses for all tanks.
        /// </summary>
        public double Phi_vc { get; set; } // en Wh au Pas de temps =f+g
        public double Waux_Pro { get; set; } // en Wh au Pas de temps=m(générateur)+h(boucle solaire)
        /// <summary>
        /// Both maps are cleared at the start of their run method and refilled per energy type; the
        /// electricity entry and the fuel entry may be the same key, so the order of the two writes
        /// decides what is kept.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }
        #endregion

        #region Informations requises par le moteur
        /// <summary>
        /// Climate and calendar sources bound through these attributes; Run_Ecs and Run_Ch read
        /// every Valeur at the start of each call and copy it into the helper before any
        /// calculation.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Text { get; set; } // Text en °C à l'heure du calcul

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; } // theta_eau_froide en °C à l'heure du calcul

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_legal { get; set; } // heure légale à l'heure du calcul heure[   ]

        [RT_SortieClimat(RT_Types_SortiesClimat.Hs)]
        public ISortieMoteur<double> hauteur_soleil { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.As)]
        public ISortieMoteur<double> azimut_soleil { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; } // numéro du mois à l'heure du calcul

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int>  NumJour { get; set; }  // numéro du jour dans le mois à l'heure du calcul

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Pastemps { get; set; } // pas de temps en mn = [H]

        #endregion

        #region Variables du programme
        /// <summary>
        /// Charge exchanger value taken from the per-model table in Initialise; it divides the
        /// capped top-up demand when the flow temperature of the charge exchanger is estimated, and
        /// the HYC_343_0_0 column sets it to 1.
        /// </summary>
        private double UA_hx_charge { get; set; }// Performance assemblage générateur/echangeur [W/K]
        /// <summary>
        /// Number of generators sharing one tank: Rdim for the separate top-up system, Rdim /
        /// Nb_ballons otherwise. Demands are divided by it before each generator run and generator
        /// results are multiplied by it afterwards.
        /// </summary>
        private double Nb_gen_par_bal { get; set; }
        /// <summary>
        /// Factor of 0 or 1 on the tank losses added to Phi_vc; it is 1 for any tank position other
        /// than Hors_volume_chauffe.
        /// </summary>
        private double Is_sto_vc { get; set; } // Option module isolant supplémentaire

        /// <summary>
        /// Four layer temperatures of the main tank after the latest calculation; Run_Ecs moves
        /// them into the previous-step fields before computing new ones.
        /// </summary>
        private double m_T1 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire
        private double m_T2 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire
        private double m_T3 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire
        private double m_T4 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire

        /// <summary>
        /// Previous-step layer temperatures, given to the helper as the starting state of each draw
        /// and loss calculation.
        /// </summary>
        private double m_T1_hmoins1 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire précédent
        private double m_T2_hmoins1 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire précédent
        private double m_T3_hmoins1 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire précédent
        private double m_T4_hmoins1 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire précédent

        /// <summary>
        /// Two-steps-back temperatures, used with the previous-step values by the top-up demand
        /// calculations. Initialise leaves them at their default; the first Run_Ecs fills them from
        /// the initial previous-step values before they are used.
        /// </summary>
        private double m_T1_hmoins2 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire 2 pas de temps avant
        private double m_T2_hmoins2 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire 2 pas de temps avant
        private double m_T3_hmoins2 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire 2 pas de temps avant
        private double m_T4_hmoins2 { get; set; }// in °C, température de l’ensemble à la fin du pas horaire 2 pas de temps avant

        /// <summary>
        /// Layer temperatures after the hot-water draw, computed in Run_Ecs; the SSC path of Run_Ch
        /// starts its heating draw from them, so they hold current values only once Run_Ecs has run
        /// in the same step.
        /// </summary>
        private double m_T1_i_Nbiter_ecs { get; set; }
        private double m_T2_i_Nbiter_ecs { get; set; }
        private double m_T3_i_Nbiter_ecs { get; set; }
        private double m_T4_i_Nbiter_ecs { get; set; }

        /// <summary>
        /// Layer temperatures after the heating draw, computed only on the SSC path of Run_Ch and
        /// passed to its solar loop and loss calculation.
        /// </summary>
        private double m_T1_i_Nbiter_ch { get; set; }
        private double m_T2_i_Nbiter_ch { get; set; }
        private double m_T3_i_Nbiter_ch { get; set; }
        private double m_T4_i_Nbiter_ch { get; set; }

        /// <summary>
        /// Layer temperatures of the separate top-up tank; for any other system type Run_Ecs pins
        /// all four to theta_c_ballon after each step.
        /// </summary>
        private double m_T1_app { get; set; }
        private double m_T2_app { get; set; }
        private double m_T3_app { get; set; }
        private double m_T4_app { get; set; }

        /// <summary>
        /// Top-up tank history, shifted in Run_Ecs in the same order as the main tank history.
        /// </summary>
        private double m_T1_app_hmoins1 { get; set; }
        private double m_T2_app_hmoins1 { get; set; }
        private double m_T3_app_hmoins1 { get; set; }
        private double m_T4_app_hmoins1 { get; set; }

        private double m_T1_app_hmoins2 { get; set; }
        private double m_T2_app_hmoins2 { get; set; }
        private double m_T3_app_hmoins2 { get; set; }
        private double m_T4_app_hmoins2 { get; set; }


        // Cumulés des consommations et auxiliaires
        private double Q_cons_ecs_cumul { get; set; } // en kWh
        /// <summary>
        /// Running totals kept by Run_Ecs and Run_Ch: each step adds its value divided by 1000,
        /// with an extra factor of 2.58 on auxiliaries and on consumption when the generator is
        /// electric. They are only accumulated here.
        /// </summary>
        private double Waux_Pro_ecs_cumul { get; set; } // en kWh
        private double Q_cons_ch_cumul { get; set; } // en kWh
        private double Waux_Pro_ch_cumul { get; set; } // en kWh
        /// <summary>
        /// Takes the solar loop generator's Pmax when the loop is DB; it is 0 for BIV and without a
        /// loop.
        /// </summary>
        private double Isr_star { get; set; } // Irradiation reçu [en W/m²]
        /// <summary>
        /// Solar contribution: in Run_Ecs the helper's Qsol times Nb_ballons for DB, the loop
        /// generator's returned value for BIV, and 0 without a loop.
        /// </summary>
        private double m_Qsol { get; set; } // Récupération solaire
        /// <summary>
        /// Hot-water demand of the latest Run_Ecs call; Run_Ch uses it to split the solar loop's
        /// circulation losses and auxiliaries between heating and hot water.
        /// </summary>
        private double Recup_Qreq_ECS { get; set; } // Besoin ECS hors pertes Q+U
        private double Qreq_ballon_ecs { get; set; } // Valeur dans l'appel
        /// <summary>
        /// Per-tank energy carried over, read back from the helper right after the draw
        /// calculation.
        /// </summary>
        private double m_Qw_sto_unit_report { get; set; } // Chaleur reportée
        private double Id_appoint { get; set; } // 0
        /// <summary>
        /// Top-up energy asked of the tank, first as a total for the tank and then, after division
        /// by Nb_gen_par_bal, per generator.
        /// </summary>
        private double m_Qreq_sto_app { get; set; } // Demande d'appoint
        private double Q_cons_ecs { get; set; } // en kWh
        private double Waux_Pro_ecs { get; set; } // en  kWh

        private double Recup_Qreq_Ch { get; set; }
        private double Qreq_assemb_ch { get; set; }
        private double m_Q_rest_ch { get; set; }
        private double Q_cons_ch { get; set; } // en kWh
        private double Waux_Pro_ch { get; set; } // en kWh
        private double Qrest_ch { get; set; } // en kWh

        /// <summary>
        /// Set to 1 by Initialise and by the SSC path of Run_Ch, cleared at the end of every
        /// Run_Ecs. While it is 1, Run_Ecs reports the stored report values instead of its own
        /// consumption and auxiliaries.
        /// </summary>
        private double Id_chauf_on { get; set; }
        /// <summary>
        /// Hot-water consumption and auxiliaries computed by the SSC path of Run_Ch and reported by
        /// the following Run_Ecs; Initialise sets both to zero.
        /// </summary>
        private double Q_cons_ecs_report { get; set; } // en kWh
        private double Waux_Pro_ecs_report { get; set; } // en kWh

        
        #endregion

        #region Interface du moteur
        /// <summary>
        /// Must run after Data is set and before any hourly call. It copies the configuration into
        /// the helper, chooses the tank geometry, runs the helper's own Initialise, sets starting
        /// temperatures and totals, derives Nb_gen_par_bal and Is_sto_vc, and only then validates
        /// the data, so a rejected configuration still leaves all those fields assigned.
        /// </summary>
        public void Initialise()
        {
            #region Type_systeme
            
            mBallon_hors_pression.Type_systeme = _Data.Type_systeme;
            
            #endregion

            #region Nb_ballon
            mBallon_hors_pression.Nb_ballons = _Data.Nb_ballons;
            #endregion

            #region De l'onglet calculs généraux
            // The two class constants reach the helper here and nowhere else.
            mBallon_hors_pression.theta_b_max = theta_b_max;
            mBallon_hors_pression.theta_c_ballon = theta_c_ballon;

            #region Choix du ballon
            // Sixteen parallel columns, one per tank reference: the chain of blocks below maps
            // HPSU_Compact_304 to column 0 through HYC_343_0_0 to column 15. Every array must keep
            // the same length and column order; a reference that matches no block leaves all
            // geometry fields of the helper and UA_hx_charge unassigned by this method.
            double[] V_tot_ens_Liste = { 300, 300, 500, 500, 300, 300, 500, 500, 500, 300, 500, 500, 300, 500, 500, 300 };
            double[] Vtot_hx_ecs_Liste = { 27.8, 27.8, 29, 29, 19, 19, 24.5, 24.5, 24.5, 27.9, 29, 29, 19, 24.5, 24.5, 27.9 };
            double[] z_haut_ecs_Liste = { 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4 };
            double[] z_bas_ecs_BS_Liste = { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1 };
            double[] z_bas_ecs_Liste = { 2, 2, 2, 2, 1, 1, 2, 2, 2, 1, 2, 2, 2, 2, 2, 1 };
            double[] UA_hx_ch_Liste = { 1200, 1200, 1700, 1700, 1200, 1200, 1200, 1700, 1700, 1, 280, 280, 1, 200, 200, 1 };
            double[] z_haut_ch_BS_Liste = { 4, 4, 4, 4, 3, 3, 3, 3, 3, 0, 1, 1, 0, 1, 1, 0 };
            double[] z_haut_ch_Liste = { 3, 3, 4, 4, 3, 3, 3, 3, 3, 0, 1, 1, 0, 1, 1, 0 };
            double[] z_bas_ch_BS_Liste = { 1, 1, 1, 1, 1, 1, 2, 2, 2, 0, 1, 1, 0, 1, 1, 0 };
            double[] z_bas_ch_Liste = { 2, 2, 2, 2, 1, 1, 2, 2, 2, 0, 1, 1, 0, 1, 1, 0 };
            double[] z_haut_charge_BS_Liste = { 4, 4, 4, 4, 3, 3, 3, 3, 3, 3, 3, 3, 3, 3, 3, 0 };
            double[] z_haut_charge_Liste = { 3, 3, 4, 4, 3, 3, 3, 3, 3, 3, 3, 3, 3, 3, 3, 0 };
            double[] z_bas_charge_BS_Liste = { 1, 1, 1, 1, 1, 1, 2, 2, 2, 1, 2, 2, 1, 2, 2, 0 };
            double[] z_bas_charge_Liste = { 2, 2, 2, 2, 1, 1, 2, 2, 2, 1, 2, 2, 1, 2, 2, 0 };
            double[] UA_hx_charge_Liste = { 1200, 1200, 1700, 1700, 1200, 1200, 1200, 1700, 1700, 1300, 960, 1800, 920, 1030, 1030, 1 };

            // Each block copies volume, exchanger values and upper hot-water height, then takes
            // the lower hot-water height and the heating and charge heights from the _BS_ arrays
            // when the solar loop status is anything but Boucle_solaire_BIV, and from the plain
            // arrays for BIV. For HPSU_Compact_304 that gives V_tot_ens 300, UA_hx_charge 1200,
            // and z_haut_ch 4 without BIV or 3 with BIV.
            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HPSU_Compact_304)
            {
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[0];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[0];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[0];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[0];
                UA_hx_charge = UA_hx_charge_Liste[0];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[0];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[0];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[0];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[0];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[0];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[0];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[0];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[0];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[0];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[0];
                }
            }


            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HPSU_Compact_308)
            {
                // Column 1 holds the same values as column 0 in every array, so HPSU_Compact_308
                // gets the same geometry as HPSU_Compact_304.
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[1];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[1];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[1];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[1];
                UA_hx_charge = UA_hx_charge_Liste[1];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[1];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[1];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[1];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[1];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[1];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[1];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[1];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[1];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[1];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[1];
                }
            }

            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HPSU_Compact_508)
            {
                // Column 2 gives 500 for the volume and 1700 for both exchanger values; column 3
                // repeats it, so HPSU_Compact_508 and HPSU_Compact_516 get the same geometry.
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[2];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[2];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[2];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[2];
                UA_hx_charge = UA_hx_charge_Liste[2];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[2];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[2];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[2];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[2];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[2];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[2];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[2];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[2];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[2];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[2];
                }
            }

            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HPSU_Compact_516)
            {
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[3];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[3];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[3];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[3];
                UA_hx_charge = UA_hx_charge_Liste[3];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[3];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[3];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[3];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[3];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[3];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[3];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[3];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[3];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[3];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[3];
                }
            }

            // Debut ballon GCU
            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_315)
            {
                // Columns 4 and 5 are identical, and in both the lower hot-water height is 1 in
                // the _BS_ and plain arrays, so for the two 300 models the solar loop status
                // changes nothing here.
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[4];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[4];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[4];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[4];
                UA_hx_charge = UA_hx_charge_Liste[4];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[4];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[4];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[4];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[4];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[4];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[4];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[4];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[4];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[4];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[4];
                }

            }

            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_324)
            {
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[5];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[5];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[5];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[5];
                UA_hx_charge = UA_hx_charge_Liste[5];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[5];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[5];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[5];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[5];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[5];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[5];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[5];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[5];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[5];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[5];
                }
            }

            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_515)
            {
                // Column 6 differs from columns 7 and 8 only in the two exchanger values, 1200
                // against 1700; columns 7 and 8 are identical.
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[6];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[6];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[6];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[6];
                UA_hx_charge = UA_hx_charge_Liste[6];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[6];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[6];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[6];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[6];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[6];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[6];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[6];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[6];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[6];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[6];
                }
            }

            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_524)
            {
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[7];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[7];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[7];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[7];
                UA_hx_charge = UA_hx_charge_Liste[7];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[7];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[7];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[7];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[7];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[7];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[7];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[7];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[7];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[7];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[7];
                }
            }

            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_533)
            {
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[8];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[8];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[8];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[8];
                UA_hx_charge = UA_hx_charge_Liste[8];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[8];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[8];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[8];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[8];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[8];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[8];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[8];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[8];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[8];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[8];
                }
            }
            // Fin ballon GCU

            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HYC_343_19_0)
            {
                // In column 9 every _BS_ entry equals its plain one, with the heating exchanger
                // value 1 and the heating heights 0, so the solar loop status does not change the
                // result for this model.
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[9];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[9];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[9];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[9];
                UA_hx_charge = UA_hx_charge_Liste[9];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[9];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[9];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[9];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[9];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[9];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[9];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[9];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[9];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[9];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[9];
                }
            }

            // Debut ballon HYC
            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HYC_544_19_0)
            {
                // Columns 10 and 11 differ only in UA_hx_charge, 960 against 1800, so the two HYC
                // 500 models differ only in the charge flow temperature estimate of the run
                // methods.
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[10];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[10];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[10];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[10];
                UA_hx_charge = UA_hx_charge_Liste[10];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[10];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[10];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[10];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[10];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[10];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[10];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[10];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[10];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[10];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[10];
                }
            }


            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HYC_544_32_0)
            {
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[11];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[11];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[11];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[11];
                UA_hx_charge = UA_hx_charge_Liste[11];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[11];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[11];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[11];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[11];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[11];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[11];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[11];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[11];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[11];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[11];
                }
            }
            // Fin ballon HYC

            // Debut ballon SCS
            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.SCS_328_14_0)
            {
                // In column 12 the lower hot-water height is 1 in the _BS_ array and 2 in the
                // plain one, so the loop status matters for this model.
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[12];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[12];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[12];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[12];
                UA_hx_charge = UA_hx_charge_Liste[12];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[12];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[12];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[12];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[12];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[12];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[12];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[12];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[12];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[12];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[12];
                }
            }

            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.SCS_538_16_0)
            {
                // Columns 13 and 14 are identical, so SCS_538_16_0 and SCS_538_16_16 get the same
                // geometry.
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[13];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[13];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[13];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[13];
                UA_hx_charge = UA_hx_charge_Liste[13];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[13];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[13];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[13];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[13];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[13];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[13];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[13];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[13];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[13];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[13];
                }
            }

            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.SCS_538_16_16)
            {
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[14];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[14];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[14];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[14];
                UA_hx_charge = UA_hx_charge_Liste[14];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[14];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[14];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[14];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[14];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[14];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[14];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[14];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[14];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[14];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[14];
                }
            }

            // Debut ballon HYC 300L
            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HYC_343_0_0)
            {
                // Column 15 sets UA_hx_charge and UA_hx_ch to 1 and all heating and charge heights
                // to 0 in both array sets; with UA_hx_charge 1 the charge flow estimate adds the
                // capped demand undivided.
                mBallon_hors_pression.V_tot_ens = V_tot_ens_Liste[15];
                mBallon_hors_pression.Vtot_hx_ecs = Vtot_hx_ecs_Liste[15];
                mBallon_hors_pression.z_haut_ecs = z_haut_ecs_Liste[15];
                mBallon_hors_pression.UA_hx_ch = UA_hx_ch_Liste[15];
                UA_hx_charge = UA_hx_charge_Liste[15];
                if (_Data.statut_boucle_solaire != T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_BS_Liste[15];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_BS_Liste[15];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_BS_Liste[15];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_BS_Liste[15];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_BS_Liste[15];
                }
                else
                {
                    mBallon_hors_pression.z_bas_ecs = z_bas_ecs_Liste[15];
                    mBallon_hors_pression.z_haut_ch = z_haut_ch_Liste[15];
                    mBallon_hors_pression.z_bas_ch = z_bas_ch_Liste[15];
                    mBallon_hors_pression.z_haut_charge = z_haut_charge_Liste[15];
                    mBallon_hors_pression.z_bas_charge = z_bas_charge_Liste[15];
                }
            }

            // The loss coefficient source and value are copied after the geometry, whichever model
            // matched.
            mBallon_hors_pression.statut_donnee_UA = _Data.statut_donnee_UA;
            mBallon_hors_pression.UA_s = _Data.UA_s;

            #endregion
            mBallon_hors_pression.theta_depart_ch = _Data.theta_depart_ch;
            #endregion



            #region De l'onglet Io

            #region Paramètres ECS
            // Hot-water top-up settings; T_confort_ecs is copied here before the check further
            // down rejects values of 55 or less.
            mBallon_hors_pression.Type_gestion_appoint = _Data.Type_gestion_appoint;
            mBallon_hors_pression.delta_theta_c_ap = _Data.delta_theta_c_ap;

            mBallon_hors_pression.T_confort_ecs = _Data.T_confort_ecs;
            #endregion

            #region Boucle solaire 
            // Solar collector and loop parameters are copied for every system type, whether or not
            // a loop is configured.
            mBallon_hors_pression.Pp_solaire_max = _Data.Pp_solaire_max;
            mBallon_hors_pression.Pp_solaire_min = _Data.Pp_solaire_min;
            mBallon_hors_pression.S_capteur = _Data.S_capteur;
            mBallon_hors_pression.n_0 = _Data.n_0;
            mBallon_hors_pression.a1 = _Data.a1;
            mBallon_hors_pression.a2 = _Data.a2;
            mBallon_hors_pression.Ue = _Data.Ue;
            mBallon_hors_pression.Ui = _Data.Ui;
            mBallon_hors_pression.Le_aller = _Data.Le_aller;
            mBallon_hors_pression.Le_retour = _Data.Le_retour;
            mBallon_hors_pression.Li_aller = _Data.Li_aller;
            mBallon_hors_pression.Li_retour = _Data.Li_retour;
            mBallon_hors_pression.theta_max_capteurs = _Data.theta_max_capteurs;
            mBallon_hors_pression.theta_regul_solaire = _Data.theta_regul_solaire;
            mBallon_hors_pression.theta_relance_pompe = _Data.theta_relance_pompe;
            mBallon_hors_pression.t_mise_en_service = _Data.t_mise_en_service;
            mBallon_hors_pression.theta_stop_boucle = _Data.theta_stop_boucle;
            mBallon_hors_pression.deb_sol_nom = _Data.deb_sol_nom;
            mBallon_hors_pression.K_theta = _Data.K_theta;
            #endregion

            #region Ballon d'appoint
            // Separate top-up tank parameters, likewise copied for every system type; V_tot_app
            // also sets the transfer factor in Run_Ecs.
            mBallon_hors_pression.V_tot_app = _Data.V_tot_app;
            mBallon_hors_pression.statut_donnee_UA_app = _Data.statut_donnee_UA_app;
            mBallon_hors_pression.UA_s_app = _Data.UA_s_app;
            mBallon_hors_pression.theta_b_max_app = _Data.theta_b_max_app;
            mBallon_hors_pression.z_app = _Data.z_app;
            #endregion
            #endregion

            // The helper's own initialisation runs once all of its parameters are assigned and
            // before the starting temperatures below are set.
            mBallon_hors_pression.Initialise();


            #region Initialisation supplémentaire

            // Starting layer temperatures: 55 °C in all four layers for Ballon_base_seule and
            // Ballon_thermo_appoint_elec, 10 °C for the separate-top-up solar tank, and T1 and T2
            // at 20 °C with T3 and T4 at 55 °C for any other type. The previous-step values start
            // equal to the current ones.
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_base_seule || _Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_thermo_appoint_elec)
            {
                m_T1 = 55;
                m_T2 = 55;
                m_T3 = 55;
                m_T4 = 55;

                m_T1_hmoins1 = 55;
                m_T2_hmoins1 = 55;
                m_T3_hmoins1 = 55;
                m_T4_hmoins1 = 55;

            }
            else if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_solaire_appoint_separe)
            {
                m_T1 = 10;
                m_T2 = 10;
                m_T3 = 10;
                m_T4 = 10;

                m_T1_hmoins1 = 10;
                m_T2_hmoins1 = 10;
                m_T3_hmoins1 = 10;
                m_T4_hmoins1 = 10;
            }
            else
            {
                m_T1 = 20;
                m_T2 = 20;
                m_T3 = 55;
                m_T4 = 55;

                m_T1_hmoins1 = 20;
                m_T2_hmoins1 = 20;
                m_T3_hmoins1 = 55;
                m_T4_hmoins1 = 55;
            }
            // The top-up tank starts at 55 °C whatever the system type.
            m_T1_app = 55;
            m_T2_app = 55;
            m_T3_app = 55;
            m_T4_app = 55;

            m_T1_app_hmoins1 = 55;
            m_T2_app_hmoins1 = 55;
            m_T3_app_hmoins1 = 55;
            m_T4_app_hmoins1 = 55;

            Recup_Qreq_ECS = 0;
            Recup_Qreq_Ch = 0;
            #endregion

            // Totals and report values start at zero, and Id_chauf_on starts at 1, so the first
            // Run_Ecs reports those zero report values rather than its own consumption and
            // auxiliaries.
            Q_cons_ecs_cumul = 0;
            Waux_Pro_ecs_cumul = 0;
            Q_cons_ch_cumul = 0;
            Waux_Pro_ch_cumul = 0;
            Id_chauf_on = 1;
            Waux_Pro_ecs_report = 0;
            Q_cons_ecs_report = 0;

            // Nombre de générateurs par ballon
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_solaire_appoint_separe)
            {
                // For the separate top-up system Rdim itself is the count on the tank: Rdim 4
                // gives 4.
                Nb_gen_par_bal = _Data.Rdim; // Rdim est le nombre de générateur
            }
            else
            {
                // Generators are shared evenly among tanks: Rdim 4 with 2 tanks gives 2 per tank.
                Nb_gen_par_bal = _Data.Rdim / _Data.Nb_ballons;
            }

            // Modification de isolant des pertes supplémentaire
            if (_Data.Is_sto_vc == T5_BralaVio_Production_Stockage_Talvevel_Data.E_position_ballon.Hors_volume_chauffe)
            {
                // With 0 the tank losses are left out of Phi_vc in both run methods; any other
                // position gives 1 and counts them for all tanks.
                Is_sto_vc = 0; // Module isolant supplémentaire non utilisé
            }
            else
            {
                Is_sto_vc = 1; // Module isolant supplémentaire utilisé
            }
            // Exactly 55 is rejected; the comfort temperature has to be strictly above it.
            if (_Data.T_confort_ecs <= 55)
            {
                throw new ArgumentException("La température de confort doit être supérieure à 55°C.");
            }
            if (_Data.Nb_ballons == 0)
            {
                throw new ArgumentException("Le nombre de ballon hors pression ne peut pas être nul.");
            }
            // For Ballon_thermo_appoint_elec, and below for the nine GCU and HPSU models, the tank
            // count must equal Rdim, which makes Nb_gen_par_bal 1 on those paths.
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_thermo_appoint_elec)
            {
                if (_Data.Nb_ballons != _Data.Rdim)
                {
                    throw new ArgumentException("Le nombre de ballon hors pression doit être égal au nombre de générateur.");
                }
            }
            if (_Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_315
                || _Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_324
                || _Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_515
                || _Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_524
                || _Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.GCU_Compact_533
                || _Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HPSU_Compact_304
                || _Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HPSU_Compact_308
                || _Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HPSU_Compact_508
                || _Data.Reference_ballon == T5_BralaVio_Production_Stockage_Talvevel_Data.E_reference_ballon.HPSU_Compact_516) {

                if (_Data.Nb_ballons != _Data.Rdim)
                {
                    throw new ArgumentException("Le nombre de ballon hors pression doit être égal au nombre de générateur.");
                }
            }
        }

        /// <summary>
        /// Does nothing at the end of the run.
        /// </summary>
        public void Termine(object sender, EventArgs e)
		{

		}

        /// <summary>
        /// Clears the hourly outputs, hands the hot-water mode on to the top-up generator and
        /// checks the helper's reported-energy hour counter. Pmax, Id_En_Gen and the two Q_Cef maps
        /// are left as they are here; the run methods reset or overwrite them.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Phi_vc = 0; //en Wh au Pas de temps =f+g
            Q_cons = 0; // en kWh au Pas de temps a+b -d
            Q_fou = 0; // en kWh au Pas de temps le pas horaire soit c-d
            Qprelec = 0; // en kWh au Pas de temps ? U/O A reporter  e-d-a'
            Qrest = 0; // en kWh au Pas de temps pour ce système egal a 0
            Taux_Charge = 0; //R taux de charge au Pas de temps
            Waux_Pro = 0; // en Wh au Pas de temps=m(générateur)+h(boucle solaire)
            R_fonctecs = 0;// taux de charge pendant la production ECS au Pas de temps		
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_base_seule || _Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_thermo_appoint_elec)
            {
                // A top-up generator set to heating gets IdEcs_Seul 1; otherwise, when this
                // system's mode is ECS, it receives this system's IdEcs_Seul, and with neither it
                // keeps its current value. The generator must implement IMoteur_Service_ECS for
                // the cast to yield an object.
                if (Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                {
                    (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1;
                }
                else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                {
                    (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul;
                }
            }
            // Ballon_solaire_appoint_separe
            else
            {
                // Same rule applied to index 1, the top-up generator for every system type other
                // than the two above.
                if (Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                {
                    (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1;
                }
                else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                {
                    (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul;
                }
            }

            // Verification du sous dimensionnement du système
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_solaire_appoint_separe)
            {
                // The counter is compared with 5 for the separate top-up system and with 24 for
                // the others; a value of 6 or 25 stops the calculation with an ArgumentException.
                if (mBallon_hors_pression.Nbh_report_e > 5)
                {
                    throw new ArgumentException("Système sous dimensionné. Le nombre d'heures consécutives pendant lequel l'énergie reportée est non nulle a dépassé 5 heures.");
                }
            }
            else
            {
                if (mBallon_hors_pression.Nbh_report_e > 24)
                {
                    throw new ArgumentException("Système sous dimensionné. Le nombre d'heures pendant lequel l'énergie reportée est non nulle a dépassé 24 heures.");
                }
            }

        }
        /// <summary>
        /// Computes one step of hot water for demand aQreq at outlet temperature aTheta_aval. In
        /// order: inputs to the helper, history shift, draw from the tank, solar loop and losses,
        /// top-up demand, generator runs, end temperatures, then outputs and totals. Returns the
        /// energy supplied by the top-up generator times Nb_gen_par_bal.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ecs.Clear();

            #region Transfert des sorties climat et calendrier vers le mBallon_hors_pression
            mBallon_hors_pression.Text = this.Text.Valeur; // en °C
            mBallon_hors_pression.theta_cw = this.theta_cw.Valeur; // en °C
            mBallon_hors_pression.Heure_legal = this.Heure_legal.Valeur;
            mBallon_hors_pression.hauteur_soleil = this.hauteur_soleil.Valeur;
            mBallon_hors_pression.azimut_soleil = this.azimut_soleil.Valeur;
            mBallon_hors_pression.NumMois = this.NumMois.Valeur;
            mBallon_hors_pression.NumJour = this.NumJour.Valeur;
            mBallon_hors_pression.Pastemps = this.Pastemps.Valeur;


            // Runs after every climate and calendar value is assigned, so the helper works from
            // this step's weather.
            mBallon_hors_pression.Donnees_meteo_BS();
            #endregion

            #region Hypothèses

            // Réinitialisation par sécurité de certains levier
            double Qre = 0; // in kWh, énergie fournie renvoyée
            double Pmax_solaire = 0;
            double Pertes_ballon = 0;
            double W_aux_boucle_solaire = 0;
            double phi_vc_boucle_solaire = 0;
            double T1_isol_Nbitersol = 0;
            double T2_isol_Nbitersol = 0;
            double T3_isol_Nbitersol = 0;
            double T4_isol_Nbitersol = 0;
            double T_moy_ech_charge = 0;
            double theta_depart_hx_charge = 0;
            double Pn_app = 0;
            double Pn_app_1 = 0;
            double Pn_app_2 = 0;
            double T1_Nbiter_app = 0;
            double T2_Nbiter_app = 0;
            double T3_Nbiter_app = 0;
            double T4_Nbiter_app = 0;
            double T1_pe_app = 0;
            double T2_pe_app = 0;
            double T3_pe_app = 0;
            double T4_pe_app = 0;
            double T_moy_bal_app = 0;
            double Phi_vc_gen = 0;
            double Phi_vc_gen_1 = 0;
            double Phi_vc_gen_2 = 0;
            double Phi_vc_i = 0;//in Wh, PErtes dues aux circulations
            double Pmax_gen = 0;
            double Pmax_gen_2 = 0;
            double Q_cons_gen = 0;
            double Q_cons_gen_1 = 0;
            double Q_cons_gen_2 = 0;
            double Q_fou_gen = 0;
            double Q_fou_gen_1 = 0;
            double Q_fou_gen_2 = 0;
            double Q_fou_i = 0;//in kWh, Energie utile
            double Qprelec_gen = 0;
            double Qprelec_gen_2 = 0;
            double Qrest_gen_1 = 0;
            double Qprelec_i = 0;
            double Taux_gen = 0;
            double Taux_gen_1 = 0;
            double Taux_gen_2 = 0;
            double Waux_gen = 0;
            double Waux_gen_1 = 0;
            double Waux_gen_2 = 0;
            // These fields are zeroed at each call so no solar, demand or consumption figure from
            // the previous step is reused in this one.
            Isr_star = 0;
            m_Qsol = 0;
            Recup_Qreq_ECS = 0;
            Qreq_ballon_ecs = 0;
            m_Qw_sto_unit_report = 0;
            Id_appoint = 0;
            m_Qreq_sto_app = 0;
            Q_cons_ecs = 0;
            Waux_Pro_ecs = 0;
            Recup_Qreq_Ch = 0;
            Qreq_assemb_ch = 0;
            m_Q_rest_ch = 0;
            Q_cons_ch = 0;
            Waux_Pro_ch = 0;
            Qrest_ch = 0;

            #endregion

            #region Calculs ECS

            mBallon_hors_pression.theta_depart_ecs = aTheta_aval;

            // Top-up set point: an outlet of 50 °C or less gives 55 °C, above 50 up to 55 gives
            // outlet plus 5, so 52 °C gives 57 °C; above 55 °C the helper keeps the set point from
            // an earlier call.
            if (aTheta_aval <= 50)
            {
                mBallon_hors_pression.theta_c_app = 55;
            }
            else if (aTheta_aval > 50 & aTheta_aval <= 55)
            {
                mBallon_hors_pression.theta_c_app = aTheta_aval + 5;
            }
            // Kept for the SSC path of Run_Ch, which splits the solar loop costs by it.
            Recup_Qreq_ECS = aQreq;

            // Attribution des Ti_hmoins1 et Ti_hmoins2
            m_T1_hmoins2 = m_T1_hmoins1;
            // The order matters: two-steps-back takes the previous values before previous takes
            // the current ones; swapping the two groups would make both histories equal the
            // current temperatures.
            m_T2_hmoins2 = m_T2_hmoins1;
            m_T3_hmoins2 = m_T3_hmoins1;
            m_T4_hmoins2 = m_T4_hmoins1;

            m_T1_hmoins1 = m_T1;
            m_T2_hmoins1 = m_T2;
            m_T3_hmoins1 = m_T3;
            m_T4_hmoins1 = m_T4;


            // Same two-stage shift for the top-up tank, done even when there is no separate top-up
            // tank.
            m_T1_app_hmoins2 = m_T1_app_hmoins1;
            m_T2_app_hmoins2 = m_T2_app_hmoins1;
            m_T3_app_hmoins2 = m_T3_app_hmoins1;
            m_T4_app_hmoins2 = m_T4_app_hmoins1;

            m_T1_app_hmoins1 = m_T1_app;
            m_T2_app_hmoins1 = m_T2_app;
            m_T3_app_hmoins1 = m_T3_app;
            m_T4_app_hmoins1 = m_T4_app;
            // Calcul ECS en fonction de ballon considéré
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_solaire_appoint_separe)
            {
                // The separate top-up system passes the whole demand and both tanks' previous
                // temperatures to the helper.
                Qreq_ballon_ecs = aQreq;

                // Besides the draw, the helper provides top-up tank temperatures, read right
                // after, that later feed the top-up demand calculation.
                mBallon_hors_pression.Calcul_puis_ecs_ter(Qreq_ballon_ecs, m_T1_app_hmoins1, m_T2_app_hmoins1, m_T3_app_hmoins1, m_T4_app_hmoins1, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);

                // Variables auxiliaires issus des calculs
                T1_Nbiter_app = mBallon_hors_pression.T1_Nbiter_app;
                T2_Nbiter_app = mBallon_hors_pression.T2_Nbiter_app;
                T3_Nbiter_app = mBallon_hors_pression.T3_Nbiter_app;
                T4_Nbiter_app = mBallon_hors_pression.T4_Nbiter_app;

                // Instauration des variables auxiliaires pour les lignes de code suivant
                m_T1_i_Nbiter_ecs = mBallon_hors_pression.T1_i_Nbiter_ecs;
                m_T2_i_Nbiter_ecs = mBallon_hors_pression.T2_i_Nbiter_ecs;
                m_T3_i_Nbiter_ecs = mBallon_hors_pression.T3_i_Nbiter_ecs;
                m_T4_i_Nbiter_ecs = mBallon_hors_pression.T4_i_Nbiter_ecs;

                m_Qw_sto_unit_report = mBallon_hors_pression.Qw_sto_unit_report;
            }
            else
            {
                // Other systems share the demand evenly among tanks: 6 with 2 tanks gives 3 per
                // tank. Initialise rejects a tank count of zero.
                Qreq_ballon_ecs = aQreq / _Data.Nb_ballons;

                mBallon_hors_pression.Calcul_puis_ecs(Qreq_ballon_ecs, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);

                // Instauration des variables auxiliaires pour les lignes de code suivant

                m_T1_i_Nbiter_ecs = mBallon_hors_pression.T1_i_Nbiter_ecs;
                m_T2_i_Nbiter_ecs = mBallon_hors_pression.T2_i_Nbiter_ecs;
                m_T3_i_Nbiter_ecs = mBallon_hors_pression.T3_i_Nbiter_ecs;
                m_T4_i_Nbiter_ecs = mBallon_hors_pression.T4_i_Nbiter_ecs;

                m_Qw_sto_unit_report = mBallon_hors_pression.Qw_sto_unit_report;

                // Without a separate top-up tank its temperatures are fixed at theta_c_ballon for
                // the top-up demand calculation.
                T1_Nbiter_app = theta_c_ballon;
                T2_Nbiter_app = theta_c_ballon;
                T3_Nbiter_app = theta_c_ballon;
                T4_Nbiter_app = theta_c_ballon;
            }

            // Cas boucle solaire DB
            if (_Data.statut_boucle_solaire == T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_DB)
            {
                // DB loop: generator 0 runs with the per-tank demand and its Pmax is taken as
                // Isr_star; its Phi_vc and Taux_Charge become the helper's Alpha and Beta, which
                // must be set before the solar and loss calculation below.
                Generateur_Ballon[0].Run_Ecs(Qreq_ballon_ecs, aTheta_aval, aRat_puiDispo);
                // Sortie du générateur DB
                Isr_star = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
                // Entrée du ballon solaire
                mBallon_hors_pression.Alpha = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
                mBallon_hors_pression.Beta = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;

                mBallon_hors_pression.Calcul_solaire_pertes(Theta_amb, Isr_star, m_T1_i_Nbiter_ecs, m_T2_i_Nbiter_ecs, m_T3_i_Nbiter_ecs, m_T4_i_Nbiter_ecs, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
                // Sortie ballon solaire
                Pertes_ballon = mBallon_hors_pression.Pertes_ballon;
                // The helper's Qsol is scaled by Nb_ballons to give the system total.
                m_Qsol = mBallon_hors_pression.Qsol * _Data.Nb_ballons;
                W_aux_boucle_solaire = mBallon_hors_pression.W_aux_boucle_solaire;
                phi_vc_boucle_solaire = mBallon_hors_pression.phi_vc_boucle_solaire;
                T1_isol_Nbitersol = mBallon_hors_pression.T1_isol_Nbitersol;
                T2_isol_Nbitersol = mBallon_hors_pression.T2_isol_Nbitersol;
                T3_isol_Nbitersol = mBallon_hors_pression.T3_isol_Nbitersol;
                T4_isol_Nbitersol = mBallon_hors_pression.T4_isol_Nbitersol;
                T_moy_ech_charge = mBallon_hors_pression.T_moy_ech_charge;
            }
            // Cas boucle solaire IBC
            else if (_Data.statut_boucle_solaire == T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
            {
                // BIV loop: generator 0's return value is the solar power given to the helper's
                // engine-based loss calculation, and the loop's auxiliaries and circulation losses
                // come straight from the generator.
                Pmax_solaire = Generateur_Ballon[0].Run_Ecs(Qreq_ballon_ecs, aTheta_aval, aRat_puiDispo);
                W_aux_boucle_solaire = Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;
                phi_vc_boucle_solaire = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
                mBallon_hors_pression.Calcul_solaire_pertes_moteur(Theta_amb, Pmax_solaire, m_T1_i_Nbiter_ecs, m_T2_i_Nbiter_ecs, m_T3_i_Nbiter_ecs, m_T4_i_Nbiter_ecs, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
                // Sorties du ballon solaire
                Pertes_ballon = mBallon_hors_pression.Pertes_ballon;
                T1_isol_Nbitersol = mBallon_hors_pression.T1_isol_Nbitersol;
                T2_isol_Nbitersol = mBallon_hors_pression.T2_isol_Nbitersol;
                T3_isol_Nbitersol = mBallon_hors_pression.T3_isol_Nbitersol;
                T4_isol_Nbitersol = mBallon_hors_pression.T4_isol_Nbitersol;
                T_moy_ech_charge = mBallon_hors_pression.T_moy_ech_charge;
                Isr_star = 0;
                // For BIV the solar contribution is the loop generator's returned value, not a
                // helper result.
                m_Qsol = Pmax_solaire;
            }
            #endregion

            #region Calcul des pertes suivant la présence de la boucle solaire ou non
            else
            {
                // No loop: the same calculation with zero solar power, so only the tank losses and
                // the insulated temperatures come out of it.
                Pmax_solaire = 0;
                W_aux_boucle_solaire = 0;
                phi_vc_boucle_solaire = 0;
                mBallon_hors_pression.Calcul_solaire_pertes_moteur(Theta_amb, Pmax_solaire, m_T1_i_Nbiter_ecs, m_T2_i_Nbiter_ecs, m_T3_i_Nbiter_ecs, m_T4_i_Nbiter_ecs, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
                // Sorties du ballon solaire
                Pertes_ballon = mBallon_hors_pression.Pertes_ballon;
                T1_isol_Nbitersol = mBallon_hors_pression.T1_isol_Nbitersol;
                T2_isol_Nbitersol = mBallon_hors_pression.T2_isol_Nbitersol;
                T3_isol_Nbitersol = mBallon_hors_pression.T3_isol_Nbitersol;
                T4_isol_Nbitersol = mBallon_hors_pression.T4_isol_Nbitersol;
                T_moy_ech_charge = mBallon_hors_pression.T_moy_ech_charge;
                Isr_star = 0;
                m_Qsol = 0;
            }
            #endregion

            #region Calcul de la demande d'appoint suivant la configuration du système
            // The separate system computes its top-up demand from the top-up tank temperatures and
            // their two histories; other systems use the insulated main tank temperatures with the
            // T3 and T1 histories, and pin the top-up tank values to theta_c_ballon.
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_solaire_appoint_separe)
            {
                mBallon_hors_pression.Calcul_demande_appoint_stockage(Theta_amb, T1_Nbiter_app, T2_Nbiter_app, T3_Nbiter_app, T4_Nbiter_app, m_T1_app_hmoins1, m_T2_app_hmoins1, m_T3_app_hmoins1, m_T4_app_hmoins1, m_T1_app_hmoins2, m_T2_app_hmoins2, m_T3_app_hmoins2, m_T4_app_hmoins2);
                //Variable d'entrée du ballon d'appoint
                m_Qreq_sto_app = mBallon_hors_pression.Qreq_sto_app;

                // Variables auxiliaires issus des calculs
                T1_pe_app = mBallon_hors_pression.T1_pe_app;
                T2_pe_app = mBallon_hors_pression.T2_pe_app;
                T3_pe_app = mBallon_hors_pression.T3_pe_app;
                T4_pe_app = mBallon_hors_pression.T4_pe_app;
                T_moy_bal_app = mBallon_hors_pression.T_moy_bal_app;
            }
            else
            {
                mBallon_hors_pression.Calcul_demande_appoint(T1_isol_Nbitersol, T2_isol_Nbitersol, T3_isol_Nbitersol, T4_isol_Nbitersol, m_T3_hmoins1, m_T3_hmoins2, m_T1_hmoins1, m_T1_hmoins2);
                //Variable d'entrée du ballon d'appoint
                m_Qreq_sto_app = mBallon_hors_pression.Qreq_sto_app;

                // Instauration des variables auxiliaires pour les lignes de code suivant
                T1_pe_app = theta_c_ballon;
                T2_pe_app = theta_c_ballon;
                T3_pe_app = theta_c_ballon;
                T4_pe_app = theta_c_ballon;
                T_moy_bal_app = theta_c_ballon;
            }

            Id_appoint = 0;
            // Id_appoint is 1 exactly when a positive top-up demand exists.
            if (m_Qreq_sto_app > 0)
            {
                Id_appoint = 1;
            }
            else
            {
                Id_appoint = 0;
            }
            #endregion

            #region Calcul de la demande en aval du ballon d'appoint
            // Flow temperature to the charge exchanger: with a demand, a mean tank temperature
            // plus the demand, capped at Pmax * Rdim, divided by a transfer factor; without
            // demand, the outlet temperature.
            if (m_Qreq_sto_app > 0)
            {
                if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_solaire_appoint_separe)
                {
                    // The factor is 6 times the top-up volume; a zero volume gives 0, and the mean
                    // top-up temperature is then used unchanged. Example: V_tot_app 200 gives
                    // 1200, and a demand of 3 under a cap of 6 adds 3 / 1200 = 0.0025.
                    double Pea = 6 * _Data.V_tot_app + 0;
                    if (Pea == 0)
                    {
                        theta_depart_hx_charge = T_moy_bal_app;
                    }
                    else
                    {
                        theta_depart_hx_charge = T_moy_bal_app + System.Math.Min(m_Qreq_sto_app, Pmax * _Data.Rdim) / Pea;
                    }
                }
                else
                {
                    // Example: demand 2.4 under a larger cap with UA_hx_charge 1200 gives
                    // T_moy_ech_charge + 0.002; a previous Pmax of 0 makes the cap 0 and the
                    // result equal T_moy_ech_charge.
                    theta_depart_hx_charge = T_moy_ech_charge + System.Math.Min(m_Qreq_sto_app, Pmax * _Data.Rdim) / UA_hx_charge;
                }
            }
            else
            {
                theta_depart_hx_charge = aTheta_aval;
            }

            // From here the demand is per generator: 6 with 2 generators per tank gives 3.
            m_Qreq_sto_app /= Nb_gen_par_bal;
            #endregion

            #region Calcul de l'appoint

            #region pour Ballon_base_seule et Ballon_solaire_appoint_separe
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_base_seule)
            {
                // Ballon_base_seule: generator 0 meets the whole per-generator demand and every
                // output is read from it.
                Pn_app = Generateur_Ballon[0].Run_Ecs(m_Qreq_sto_app, theta_depart_hx_charge, aRat_puiDispo);
                Phi_vc_gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
                Pmax_gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
                Q_cons_gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                Q_fou_gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou;
                Qprelec_gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Qprelec;
                Taux_gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
                Waux_gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;
                R_fonctecs = Taux_gen;
                Id_En_Gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen;
            }
            else if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_thermo_appoint_elec)
            {
                // Two generators in series: generator 0 gets the demand and generator 1 gets what
                // generator 0 leaves in Qrest. Power, losses, energies and auxiliaries are summed;
                // Pmax, Qprelec, Taux_Charge, R_fonctecs and Id_En_Gen come from generator 1.
                Pn_app_1 = Generateur_Ballon[0].Run_Ecs(m_Qreq_sto_app, theta_depart_hx_charge, aRat_puiDispo);

                // Engistrement des sorties du premier générateur
                Phi_vc_gen_1 = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
                Q_cons_gen_1 = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                Q_fou_gen_1 = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou;
                Qrest_gen_1 = Generateur_Ballon[0].Generateur_Pour_Stockage.Qrest;
                Taux_gen_1 = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
                Waux_gen_1 = Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;
                R_fonctecs = Taux_gen_1;
                Id_En_Gen = Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen;

                // Run_Ecs du second générateur
                Pn_app_2 = Generateur_Ballon[1].Run_Ecs(Qrest_gen_1, theta_depart_hx_charge, aRat_puiDispo);

                Phi_vc_gen_2 = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
                Pmax_gen_2 = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
                Q_cons_gen_2 = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_fou_gen_2 = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Qprelec_gen_2 = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
                Taux_gen_2 = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
                Waux_gen_2 = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
                R_fonctecs = Taux_gen_2;
                Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;

                // Sommation avec ceux du premier générateur
                Pn_app = Pn_app_1 + Pn_app_2;
                Phi_vc_gen = Phi_vc_gen_1 + Phi_vc_gen_2;
                Pmax_gen = Pmax_gen_2;
                Q_cons_gen = Q_cons_gen_1 + Q_cons_gen_2;
                Q_fou_gen = Q_fou_gen_1 + Q_fou_gen_2;
                Qprelec_gen = Qprelec_gen_2;
                Taux_gen = Taux_gen_2;
                Waux_gen = Waux_gen_1 + Waux_gen_2;
            }


            else
            {
                // Every other type uses generator 1, which for the separate system heats the
                // top-up tank.
                Pn_app = Generateur_Ballon[1].Run_Ecs(m_Qreq_sto_app, theta_depart_hx_charge, aRat_puiDispo);

                Phi_vc_gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
                Pmax_gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
                Q_cons_gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_fou_gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Qprelec_gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
                Taux_gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
                Waux_gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
                R_fonctecs = Taux_gen;
                Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;
            }
            #endregion

            // Back to tank scale: power per generator times generators per tank, as the
            // end-temperature calculation expects.
            Pn_app *= Nb_gen_par_bal;

            #endregion

            #region Calcul température fin demande

            // The separate system updates both tanks' temperatures; the others update the main
            // tank and reset the top-up tank to theta_c_ballon. These become the current values
            // shifted into history on the next call.
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.Ballon_solaire_appoint_separe)
            {
                mBallon_hors_pression.Calcul_temp_fin_appoint(Pn_app, T1_pe_app, T2_pe_app, T3_pe_app, T4_pe_app, T1_isol_Nbitersol, T2_isol_Nbitersol, T3_isol_Nbitersol, T4_isol_Nbitersol);
                // Sorties du ballon d'appoint
                m_T1 = mBallon_hors_pression.T1;
                m_T2 = mBallon_hors_pression.T2;
                m_T3 = mBallon_hors_pression.T3;
                m_T4 = mBallon_hors_pression.T4;

                m_T1_app = mBallon_hors_pression.T1_app;
                m_T2_app = mBallon_hors_pression.T2_app;
                m_T3_app = mBallon_hors_pression.T3_app;
                m_T4_app = mBallon_hors_pression.T4_app;
            }
            else
            {
                mBallon_hors_pression.Calcul_temp_fin(Pn_app, T1_isol_Nbitersol, T2_isol_Nbitersol, T3_isol_Nbitersol, T4_isol_Nbitersol);

                // Sorties du ballon d'appoint
                m_T1 = mBallon_hors_pression.T1;
                m_T2 = mBallon_hors_pression.T2;
                m_T3 = mBallon_hors_pression.T3;
                m_T4 = mBallon_hors_pression.T4;

                m_T1_app = m_T2_app = m_T3_app = m_T4_app = theta_c_ballon;
            }

            // The returned energy is the top-up generator's supplied energy for one tank's
            // generators; solar gain is not part of it.
            Qre = Q_fou_gen * Nb_gen_par_bal;

            #endregion

            #region Pertes des ballons solaires et d'appoint
            Q_cons_ecs = Q_cons_gen * Nb_gen_par_bal;

            Q_fou_i = Q_fou_gen * Nb_gen_par_bal;

            Qprelec_i = Qprelec_gen * Nb_gen_par_bal;


            // Generator losses scaled to the tank, plus loop circulation losses, plus tank losses
            // for all tanks when Is_sto_vc is 1. Example: 100 with 2 generators, loop 30, tank 50
            // with 2 tanks gives 200 + 30 + 100 = 330.
            Phi_vc_i = Phi_vc_gen * Nb_gen_par_bal + phi_vc_boucle_solaire + Is_sto_vc * Pertes_ballon * _Data.Nb_ballons;

            // Auxiliaries: generator auxiliaries scaled to the tank plus the solar loop
            // auxiliaries, counted once.
            Waux_Pro_ecs = Waux_gen * Nb_gen_par_bal + W_aux_boucle_solaire;
            #endregion

            #region
            // Outputs of this call; Qrest is always 0 and R_fonctecs ends equal to Taux_Charge
            // whichever branch set it earlier.
            Pmax = Pmax_gen;
            Q_cons = Q_cons_ecs;
            Q_fou = Q_fou_i;
            Qprelec = Qprelec_i;
            Qrest = 0;
            Taux_Charge = Taux_gen;
            Waux_Pro = Waux_Pro_ecs;
            R_fonctecs = Taux_gen;

            // The flag only takes 0 or 1, so exactly one of the two blocks runs; with 0 the call
            // reports its own losses and consumption.
            if (Id_chauf_on == 0)
            {
                Phi_vc = Phi_vc_i;
                // The fuel entry gets the consumption; the electricity entry then gets consumption
                // plus auxiliaries when the generator is electric, or auxiliaries alone otherwise.
                // Example: electric, consumption 2 and auxiliaries 0.1 give 2.1.
                Q_Cef_Ecs[Id_En_Gen] = Q_cons_ecs;
                if (Id_En_Gen == RT_Types_Energies.Electricite) { Q_Cef_Ecs[RT_Types_Energies.Electricite] = Q_cons_ecs + Waux_Pro_ecs; }
                else { Q_Cef_Ecs[RT_Types_Energies.Electricite] = Waux_Pro_ecs; }
                // Totals add each value divided by 1000, with 2.58 on auxiliaries and electric
                // consumption: auxiliaries of 500 add 1.29.
                Waux_Pro_ecs_cumul = Waux_Pro_ecs_cumul + Waux_Pro_ecs / 1000 * 2.58;
                if (Id_En_Gen == RT_Types_Energies.Electricite) { Q_cons_ecs_cumul = Q_cons_ecs_cumul + Q_cons_ecs / 1000 * 2.58; }
                else { Q_cons_ecs_cumul = Q_cons_ecs_cumul + Q_cons_ecs / 1000; }
            }
            // After an SSC Run_Ch the stored report values replace this call's consumption and
            // auxiliaries in the map, the totals and the fields Q_cons_ecs and Waux_Pro_ecs, and
            // Phi_vc is 0; Q_cons, Waux_Pro and the other outputs set above keep this call's own
            // figures.
            if (Id_chauf_on == 1)
            {
                Phi_vc = 0;
                Q_Cef_Ecs[Id_En_Gen] = Q_cons_ecs_report;
                if (Id_En_Gen == RT_Types_Energies.Electricite) { Q_Cef_Ecs[RT_Types_Energies.Electricite] = Q_cons_ecs_report + Waux_Pro_ecs_report; }
                else { Q_Cef_Ecs[RT_Types_Energies.Electricite] = Waux_Pro_ecs_report; }
                Q_cons_ecs = Q_cons_ecs_report;
                Waux_Pro_ecs = Waux_Pro_ecs_report;
                Waux_Pro_ecs_cumul = Waux_Pro_ecs_cumul + Waux_Pro_ecs_report / 1000 * 2.58;
                if (Id_En_Gen == RT_Types_Energies.Electricite) { Q_cons_ecs_cumul = Q_cons_ecs_cumul + Q_cons_ecs_report / 1000 * 2.58; }
                else { Q_cons_ecs_cumul = Q_cons_ecs_cumul + Q_cons_ecs_report / 1000; }
            }
            // Clearing the flag means only the first Run_Ecs after an SSC Run_Ch uses the report
            // values.
            Id_chauf_on = 0;
            #endregion
            return Qre;
        }

        /// <summary>
        /// Acts only for the SSC system; any other type returns 0 with Q_Cef_Ch cleared and no
        /// output property changed. For SSC it draws heating from the post-hot-water temperatures,
        /// runs the solar loop, tops up through generator 1's Run_Ecs, sets end temperatures, runs
        /// generator 1's Run_Ch on the leftover heating, and splits shared loop costs.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Cleared on every call, so non-SSC systems always report an empty heating map.
            Q_Cef_Ch.Clear();
            #region Transfert des sorties climat et calendrier vers le mBallon_hors_pression
            mBallon_hors_pression.Text = this.Text.Valeur; // en °C
            mBallon_hors_pression.theta_cw = this.theta_cw.Valeur; // en °C
            mBallon_hors_pression.Heure_legal = this.Heure_legal.Valeur;
            mBallon_hors_pression.hauteur_soleil = this.hauteur_soleil.Valeur;
            mBallon_hors_pression.azimut_soleil = this.azimut_soleil.Valeur;
            mBallon_hors_pression.NumMois = this.NumMois.Valeur;
            mBallon_hors_pression.NumJour = this.NumJour.Valeur;
            mBallon_hors_pression.Pastemps = this.Pastemps.Valeur;


            mBallon_hors_pression.Donnees_meteo_BS();
            #endregion

            #region Hypothèses

            // Réinitialisation par sécurité de certains levier
            double Qre_ch = 0;
            double Pmax_solaire = 0;
            double Pertes_ballon = 0;
            double W_aux_boucle_solaire = 0;
            double phi_vc_boucle_solaire = 0;
            double T1_isol_Nbitersol = 0;
            double T2_isol_Nbitersol = 0;
            double T3_isol_Nbitersol = 0;
            double T4_isol_Nbitersol = 0;
            double T_moy_ech_charge = 0;
            double theta_depart_hx_charge = 0;
            double Pn_app = 0;
            double Phi_vc_i = 0;//in Wh, PErtes dues aux circulations
            double Phi_Ch = 0;
            double Phi_vc_ecs = 0;
            double Phi_vc_ch = 0;
            double Pmax_gen = 0;
            double Q_cons_ecs_i = 0;//in kWh, Conso combustible
            double Q_cons_ch_i = 0;
            double Q_fou_ecs_i = 0;//in kWh, Energie utile
            double Q_fou_ecs = 0;
            double Q_fou_ch_i = 0;
            double Q_fou_ch = 0;
            double Qprelec_ecs_i = 0;
            double Qprelec_ecs = 0;
            double Qprelec_ch_i = 0;
            double Qprelec_ch = 0;
            double Taux_i = 0;
            double Waux_Pro_ecs_i = 0;
            double Wele_i = 0;//PE élec du générateur et du ballon
            Recup_Qreq_Ch = 0;
            Qreq_assemb_ch = 0;
            m_Q_rest_ch = 0;
            Q_cons_ch = 0;
            Waux_Pro_ch = 0;
            Qrest_ch = 0;

            #endregion

            #region Calcul du chauffage
            Recup_Qreq_Ch = aQreq;
            if (_Data.Type_systeme == T5_BralaVio_Production_Stockage_Talvevel_Data.E_type_systeme.SSC)
            {
                // Setting the flag makes the next Run_Ecs report the hot-water figures stored at
                // the end of this branch instead of its own.
                Id_chauf_on = 1;

                // Calcul chauffage
                Qreq_assemb_ch = aQreq / _Data.Nb_ballons;

                // Heating draw per tank, starting from the temperatures left by the hot-water
                // draw; what the tank cannot supply comes back as Qrest_ch.
                mBallon_hors_pression.Calcul_puis_ch(Qreq_assemb_ch, m_T1_i_Nbiter_ecs, m_T2_i_Nbiter_ecs, m_T3_i_Nbiter_ecs, m_T4_i_Nbiter_ecs);

                m_Q_rest_ch = mBallon_hors_pression.Qrest_ch;
                m_T1_i_Nbiter_ch = mBallon_hors_pression.T1_i_Nbiter_ch;
                m_T2_i_Nbiter_ch = mBallon_hors_pression.T2_i_Nbiter_ch;
                m_T3_i_Nbiter_ch = mBallon_hors_pression.T3_i_Nbiter_ch;
                m_T4_i_Nbiter_ch = mBallon_hors_pression.T4_i_Nbiter_ch;

                // DB path as in Run_Ecs, but the loop generator runs with the per-tank heating
                // demand, the loss step starts from the post-heating temperatures, and m_Qsol
                // takes the helper's Qsol without scaling.
                if (_Data.statut_boucle_solaire == T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_DB)
                {
                    Generateur_Ballon[0].Run_Ecs(Qreq_assemb_ch, aTheta_aval, aRat_puiDispo);
                    // Sortie du générateur DB
                    Isr_star = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
                    // Entrée du ballon solaire
                    mBallon_hors_pression.Alpha = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
                    mBallon_hors_pression.Beta = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;

                    mBallon_hors_pression.Calcul_solaire_pertes(Theta_amb, Isr_star, m_T1_i_Nbiter_ch, m_T2_i_Nbiter_ch, m_T3_i_Nbiter_ch, m_T4_i_Nbiter_ch, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
                    // Sortie ballon solaire
                    Pertes_ballon = mBallon_hors_pression.Pertes_ballon;
                    m_Qsol = mBallon_hors_pression.Qsol;
                    W_aux_boucle_solaire = mBallon_hors_pression.W_aux_boucle_solaire;
                    phi_vc_boucle_solaire = mBallon_hors_pression.phi_vc_boucle_solaire;
                    T1_isol_Nbitersol = mBallon_hors_pression.T1_isol_Nbitersol;
                    T2_isol_Nbitersol = mBallon_hors_pression.T2_isol_Nbitersol;
                    T3_isol_Nbitersol = mBallon_hors_pression.T3_isol_Nbitersol;
                    T4_isol_Nbitersol = mBallon_hors_pression.T4_isol_Nbitersol;
                    T_moy_ech_charge = mBallon_hors_pression.T_moy_ech_charge;
                }
                else if (_Data.statut_boucle_solaire == T5_BralaVio_Production_Stockage_Talvevel_Data.E_statut_boucle_solaire.Boucle_solaire_BIV)
                {
                    // BIV path; m_Qsol is set to 0 here. With neither loop the SSC system throws
                    // an ArgumentException, so a loop is required.
                    Pmax_solaire = Generateur_Ballon[0].Run_Ecs(Qreq_assemb_ch, aTheta_aval, aRat_puiDispo);
                    W_aux_boucle_solaire = Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;
                    phi_vc_boucle_solaire = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
                    mBallon_hors_pression.Calcul_solaire_pertes_moteur(Theta_amb, Pmax_solaire, m_T1_i_Nbiter_ch, m_T2_i_Nbiter_ch, m_T3_i_Nbiter_ch, m_T4_i_Nbiter_ch, m_T1_hmoins1, m_T2_hmoins1, m_T3_hmoins1, m_T4_hmoins1);
                    // Sorties du ballon solaire
                    Pertes_ballon = mBallon_hors_pression.Pertes_ballon;
                    T1_isol_Nbitersol = mBallon_hors_pression.T1_isol_Nbitersol;
                    T2_isol_Nbitersol = mBallon_hors_pression.T2_isol_Nbitersol;
                    T3_isol_Nbitersol = mBallon_hors_pression.T3_isol_Nbitersol;
                    T4_isol_Nbitersol = mBallon_hors_pression.T4_isol_Nbitersol;
                    T_moy_ech_charge = mBallon_hors_pression.T_moy_ech_charge;
                    Isr_star = 0;
                    m_Qsol = 0;
                }
                else { throw new ArgumentException("Absence de boucle solaire. Une boucle solaire doit être raccordée."); }

                // Calcul demande appoint
                mBallon_hors_pression.Calcul_demande_appoint(T1_isol_Nbitersol, T2_isol_Nbitersol, T3_isol_Nbitersol, T4_isol_Nbitersol, m_T3_hmoins1, m_T3_hmoins2, m_T1_hmoins1, m_T1_hmoins2);
                // Top-up demand computed as for the non-separate systems in Run_Ecs, from the
                // insulated temperatures and the T3 and T1 histories.
                m_Qreq_sto_app = mBallon_hors_pression.Qreq_sto_app;

                Id_appoint = 0;
                if (m_Qreq_sto_app > 0)
                {
                    Id_appoint = 1;
                }
                else
                {
                    Id_appoint = 0;
                }

                // Calcul temp amont d'alimentation    
                if (m_Qreq_sto_app > 0)
                {
                    // Same flow estimate as Run_Ecs, with the cap built from the Pmax left by the
                    // previous call.
                    theta_depart_hx_charge = T_moy_ech_charge + System.Math.Min(m_Qreq_sto_app, Pmax * _Data.Rdim) / UA_hx_charge;
                }
                else
                {
                    theta_depart_hx_charge = aTheta_aval; 
                }

                // calcul en fonction du générateur de production
                m_Qreq_sto_app /= Nb_gen_par_bal;

                // Run_chauffage
                Pn_app = Generateur_Ballon[1].Run_Ecs(m_Qreq_sto_app, theta_depart_hx_charge, aRat_puiDispo);
                // Entrée de l'assemblage charge pour la calcul des pertes à chaque pas de temps et la température fin demande.
                Phi_vc_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc; // Chaleur perdue
                // Top-up results of generator 1 are kept apart from its heating results read
                // further down.
                Pmax_gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax; // Puissance nominale en calcul ECS
                Q_cons_ecs_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_fou_ecs_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Qprelec_ecs_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
                Taux_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
                Waux_Pro_ecs_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
                R_fonctecs = Taux_i;
                Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;

                // Back to tank scale before the end-temperature calculation.
                Pn_app *= Nb_gen_par_bal;

                // Calcul des temp de fin ballon d'appoint
                mBallon_hors_pression.Calcul_temp_fin(Pn_app, T1_isol_Nbitersol, T2_isol_Nbitersol, T3_isol_Nbitersol, T4_isol_Nbitersol);
                // These overwrite the end temperatures Run_Ecs set in the same step without
                // another history shift; the top-up tank fields are left as they were.
                m_T1 = mBallon_hors_pression.T1;
                m_T2 = mBallon_hors_pression.T2;
                m_T3 = mBallon_hors_pression.T3;
                m_T4 = mBallon_hors_pression.T4;

                // =============================
                // Chauffage
                // ==============================

                // Run_chauffage
                m_Q_rest_ch /= Nb_gen_par_bal;
                // Leftover heating per generator goes to generator 1's heating run after its
                // hot-water run; its results are read separately from the hot-water ones.
                Generateur_Ballon[1].Run_Ch(m_Q_rest_ch, aTheta_aval, aRat_puiDispo);
                // Entrée de l'assemblage charge pour la calcul des pertes à chaque pas de temps et la température fin demande.
                Phi_Ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc; // Chaleur perdue
                Q_cons_ch_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_fou_ch_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Qprelec_ch_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
                Wele_i = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
                Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;

                // Returned heating energy is generator 1's heating output scaled to the tank.
                Qre_ch = Q_fou_ch_i * Nb_gen_par_bal;
                Q_cons_ch = Q_cons_ch_i * Nb_gen_par_bal;
                Q_fou_ch = Q_fou_ch_i * Nb_gen_par_bal;
                Qprelec_ch = Qprelec_ch_i * Nb_gen_par_bal;


                // Pertes par circulation
                if (aQreq != 0)
                {
                    // Shared loop costs are split by demand: heating 3 and hot water 1 give
                    // heating three quarters and hot water one quarter. With no heating demand hot
                    // water takes everything, and that branch keeps the division from being
                    // reached.
                    Phi_vc_ch = Phi_Ch * Nb_gen_par_bal + phi_vc_boucle_solaire * aQreq / (aQreq + Recup_Qreq_ECS);

                    Waux_Pro_ch = Wele_i * Nb_gen_par_bal + W_aux_boucle_solaire * aQreq / (aQreq + Recup_Qreq_ECS);

                }
                else
                {
                    Phi_vc_ch = Phi_Ch * Nb_gen_par_bal;

                    Waux_Pro_ch = Wele_i * Nb_gen_par_bal;
                }
                // The electricity entry first takes the auxiliaries; the fuel entry then
                // overwrites it with consumption plus auxiliaries when the generator is electric.
                // The write order is the reverse of Run_Ecs with the same result.
                Q_Cef_Ch[RT_Types_Energies.Electricite] = Waux_Pro_ch;
                if (Id_En_Gen == RT_Types_Energies.Electricite) { Q_Cef_Ch[Id_En_Gen] = Q_cons_ch + Waux_Pro_ch; }
                else{ Q_Cef_Ch[Id_En_Gen] = Q_cons_ch; }

                // Hot-water figures from generator 1's top-up run, scaled to the tank.
                Q_cons_ecs = Q_cons_ecs_i * Nb_gen_par_bal;
                Q_fou_ecs = Q_fou_ecs_i * Nb_gen_par_bal;
                Qprelec_ecs = Qprelec_ecs_i * Nb_gen_par_bal;
                if (aQreq != 0)
                {
                    // Hot water's share of the loop costs, the complement of the heating share
                    // above.
                    Phi_vc_ecs = Phi_vc_i * Nb_gen_par_bal + phi_vc_boucle_solaire * Recup_Qreq_ECS / (aQreq + Recup_Qreq_ECS);
                    Waux_Pro_ecs = Waux_Pro_ecs_i * Nb_gen_par_bal + W_aux_boucle_solaire * Recup_Qreq_ECS / (aQreq + Recup_Qreq_ECS);
                }
                else
                {
                    Phi_vc_ecs = Phi_vc_i * Nb_gen_par_bal + phi_vc_boucle_solaire;
                    Waux_Pro_ecs = Waux_Pro_ecs_i * Nb_gen_par_bal + W_aux_boucle_solaire;
                }

                // Stored for the next Run_Ecs, which reports these instead of its own hot-water
                // consumption and auxiliaries.
                Waux_Pro_ecs_report = Waux_Pro_ecs;
                Q_cons_ecs_report = Q_cons_ecs;

                #region
                // Outputs combine both services; Phi_vc adds the tank losses once for all tanks
                // when Is_sto_vc is 1.
                Pmax = Pmax_gen;
                Q_cons = Q_cons_ecs + Q_cons_ch;
                Q_fou = Q_fou_ecs + Q_fou_ch;
                Qprelec = Qprelec_ecs + Qprelec_ch;
                Qrest = 0;
                Taux_Charge = Taux_i;
                Phi_vc = Phi_vc_ecs + Phi_vc_ch + Is_sto_vc * Pertes_ballon * _Data.Nb_ballons;
                Waux_Pro = Waux_Pro_ecs + Waux_Pro_ch;
                #endregion

                // Heating totals follow the same rule as the hot-water totals: divided by 1000,
                // times 2.58 for auxiliaries and electric consumption.
                Waux_Pro_ch_cumul = Waux_Pro_ch_cumul + Waux_Pro_ch / 1000 * 2.58;
                if (Id_En_Gen == RT_Types_Energies.Electricite) { Q_cons_ch_cumul = Q_cons_ch_cumul + Q_cons_ch / 1000 * 2.58; }
                else { Q_cons_ch_cumul = Q_cons_ch_cumul + Q_cons_ch / 1000; }

            }

            #endregion
            // Heating energy supplied on the SSC path, 0 for any other system type.
            return Qre_ch;
        }

        #endregion
    }
}
