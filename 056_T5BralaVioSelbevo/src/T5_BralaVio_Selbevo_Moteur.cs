/*
 * Simulates a hot-water storage tank one time step per call. A heat pump, whose source side is fed
 * by a solar loop, heats the tank, and a backup generator covers the rest. The code exposes this
 * through the production-storage engine interface. Initialise copies the settings from _Data into
 * the tank (Ballon), heat pump (PAC) and solar loop (Boucle_solaire) models and sets the layer
 * temperatures of both tanks to 60 °C, so Data must be set before it runs. Init_OnNewHour clears
 * the outputs, then Run_Ecs and Run_Ch compute the hot-water and heating steps, and both write the
 * same public outputs (Q_cons, Q_fou, Pmax, Waux_Pro, Phi_vc and the rest). Generateur_Ballon must
 * hold the solar loop generator at index 0 and the backup generator at index 1. Layer
 * temperatures, on/off states and the heat-exchanger outlet temperature kept in fields link each
 * Run_Ecs call to the next.
 */
#region Using Directives
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;

using T5_BralaVio_Boucle_Solaire_Selbevo;
#endregion

namespace T5_BralaVio_Selbevo
{
    /// <summary>
    /// Exported through MEF as a production-storage engine; the DataType metadata names the data
    /// class that the Data setter casts to.
    /// </summary>
    [Export(typeof(RT2012.Extensions.Production_Stockage.IMoteur_Production_Stockage_Extension))]
    [ExportMetadata("DataType", "T5_BralaVio_Selbevo.T5_BralaVio_Selbevo_Data")]	
    internal class T5_BralaVio_Selbevo_Moteur : IMoteur_Production_Stockage_Extension
    {
        #region Fields

        private const string Cst_Nom_Fichier_Debug_Extension_Excel_ecs = "Sortie_extension_production_stockage_ecs.txt";
        private const string Cst_Nom_Fichier_Debug_Extension_Excel_fin = "Sortie_extension_production_stockage_conso_finales.txt";
      
        /// <summary>
        /// Settings source for Initialise, Id_Fou_Gen and both Run methods; Run_Ecs and Run_Ch also
        /// read Rdim from it at every step to scale demands and outputs.
        /// </summary>
        public T5_BralaVio_Selbevo_Data _Data;

        /// <summary>
        /// Tank model: receives climate values, demands and heat contributions, and returns layer
        /// temperatures, losses and regulation states.
        /// </summary>
        private Ballon mBallon;
        /// <summary>
        /// Heat pump model: given an upstream and a downstream temperature it returns delivered
        /// power, absorbed power and COP, and it also gives the part-load electricity figure.
        /// </summary>
        private PAC mPAC;

        /// <summary>
        /// Solar loop model: supplies the heat pump's upstream temperature, the direct solar power,
        /// pump consumption and flows.
        /// </summary>
        private Boucle_solaire mBoucle_solaire;

        /// <summary>
        /// Copy of the tank's total volume, read back after Initialise pushes V_tot into the tank;
        /// the series backup uses 6 × mVtot as the divisor for its departure temperature.
        /// </summary>
        private double mVtot;
        /// <summary>
        /// Pushed into the tank model by Initialise; the literal 55 in Run_Ecs's series-backup
        /// branch does not read this field, so changing the field does not change that branch.
        /// </summary>
        private double theta_c_ballon = 55.0; // consigne de l'appoint

        /// <summary>
        /// Every layer array has five slots, but this code only indexes slots 1 to 4 (layer 1 at
        /// the bottom stage, layer 3 at the top stage); slot 0 is never assigned here.
        /// </summary>
        private double[] m_T_ballon_i_it_ch = new double[5];
        private double[] m_T_ballon_i_it_ECS = new double[5];
        /// <summary>
        /// Temperature history: each Run_Ecs shifts m_T_hmoins1 into m_T_hmoins2 and the previous
        /// step's end temperatures into m_T_hmoins1, so these hold the tank one and two steps back.
        /// </summary>
        private double[] m_T_hmoins1 = new double[5];
        private double[] m_T_hmoins2 = new double[5];
        private double[] m_T_ballon_i = new double[5];
        /// <summary>
        /// End-of-step layer temperatures of the main tank; they become m_T_hmoins1 at the start of
        /// the next Run_Ecs.
        /// </summary>
        private double[] m_T_ballon_fin = new double[5];
        private double[] m_Pez = new double[5];
        /// <summary>
        /// Heat added to each layer by the heat pump during the current step; cleared for slots 1
        /// to 4 at the start of every Run_Ecs so a stage that does not run adds nothing.
        /// </summary>
        private double[] m_Apport_base = new double[5];
        /// <summary>
        /// Solar tank arrays mirror the main tank ones; they are only updated in Run_Ecs when
        /// direct solar is possible, otherwise they keep their starting values.
        /// </summary>
        private double[] m_T_bal_sol_i_it = new double[5];
        private double[] m_T_sol_hmoins1 = new double[5];
        private double[] m_T_sol_hmoins2 = new double[5];
        private double[] m_T_bal_sol_i = new double[5];
        private double[] m_T_bal_sol_fin = new double[5];
        private double[] m_Pez_sol = new double[5];
        private double[] m_Apport_base_sol = new double[5];
        #endregion Fields

        #region Constructors

        /// <summary>
        /// Creates the consumption containers and the three sub-models; none of them is configured
        /// until Data is set and Initialise is called.
        /// </summary>
        public T5_BralaVio_Selbevo_Moteur()
        {
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
            this.Q_Cef_Ch = new RT_Consommations_Energies();

         	this.mBallon = new Ballon();
	        this.mPAC = new PAC();
	        this.mBoucle_solaire = new Boucle_solaire();
		   }

        /// <summary>
        /// Only drops the references held by the engine; it releases no other resource.
        /// </summary>
        ~T5_BralaVio_Selbevo_Moteur()
        {
            this.Q_Cef_Ecs = null;
            this.Q_Cef_Ch = null;
            mBallon = null;
            mPAC = null;
            mBoucle_solaire = null;
        }

        #endregion Constructors

        #region Properties

        public double Theta_amb { get; set; }
        public int IdEcs_Seul { get; set; }
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; } // liste des générateurs
        /// <summary>
        /// The setter casts to T5_BralaVio_Selbevo_Data, so any other data type throws
        /// InvalidCastException, while null is stored as null.
        /// </summary>
        public RT2012.Extensions.NORBEMEX_Data_Generateur Data
        {
            get
            {
                return _Data;
            }

            set
            {
                _Data = (T5_BralaVio_Selbevo_Data)value;
            }
        }
        // Propriétés publiques (fonctions du CEP)
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Reads _Data directly, so it throws NullReferenceException if Data has not been set.
            get
            {
                return _Data.Id_Fou_Gen;
            }
        }
        /// <summary>
        /// Set from the backup generator in Run_Ecs, and in Run_Ch when there is a heating need;
        /// when Run_Ch has no need, the last value stays and selects the energy entry that Run_Ch
        /// writes.
        /// </summary>
        public RT_Types_Energies Id_En_Gen { get; set; }
        public double Pn_Gen_Ch { get; set; }
        public double Pn_Gen_Ecs { get; set; }
        /// <summary>
        /// Written at the end of each Run; Run_Ecs reads it in the series-backup formula before
        /// assigning it, so that formula uses the value from the previous Run call.
        /// </summary>
        public double Pmax { get; set; }
        public double Q_cons { get; set; }
        public double Q_fou { get; set; }
        public double Qprelec { get; set; }
        public double Qrest { get; set; }
        public double Taux_Charge { get; set; }
        /// <summary>
        /// Takes the backup generator's load ratio at the end of Run_Ecs.
        /// </summary>
        public double R_fonctecs { get; set; }
        public double Phi_vc { get; set; }
        public double Waux_Pro { get; set; }
        /// <summary>
        /// Consumption per energy type; Run_Ecs clears the hot-water container and Run_Ch clears
        /// the heating one before filling them.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }
        /// <summary>
        /// Each ISortieMoteur property is tagged with the climate or calendar output it carries;
        /// Run_Ecs reads them through Valeur and passes the values to the tank and solar loop
        /// models.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]                // Température extérieure de l'air (°C)
        public RT2012.Extensions.ISortieMoteur<Double> Text { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ciel)]             //  Température du ciel (°C)	
        public RT2012.Extensions.ISortieMoteur<Double> Te_ciel { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]          // Température de l'eau froide d'entrée (1.45)
        public RT2012.Extensions.ISortieMoteur<Double> theta_cw { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Vent)]             // vitesse_vent Vitesse du vent (m/s)	
        public RT2012.Extensions.ISortieMoteur<Double> vitesse_vent { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public RT2012.Extensions.ISortieMoteur<Int32> Heure_legal { get; set; }       // heure_legal    Heures légales (1.45)	
        [RT_SortieClimat(RT_Types_SortiesClimat.Hs)]          // soleil_hauteur Hauteur du soleil
        public RT2012.Extensions.ISortieMoteur<Double> hauteur_soleil { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.As)]          // azimut_soleil Azimut du soleil
        public RT2012.Extensions.ISortieMoteur<Double> azimut_soleil { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]          // NumMois Numéro du mois (de 1 à 12) (1.38)	
        public RT2012.Extensions.ISortieMoteur<RT_Mois> NumMois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]          // NumJour Numéro du jour dans l'année (de 1 à 365) (1.40)	
        public RT2012.Extensions.ISortieMoteur<Int32> NumJour { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]          // Pastemps Le pas de temps pour le calendrier(min) (1.45)	
        public RT2012.Extensions.ISortieMoteur<Int32> Pastemps { get; set; }
        [XmlIgnore]
        public T5_BralaVio_Selbevo_Data.EType_PAC Type_PAC { get; set; }
        [XmlIgnore]
        public double S_capteur { get; set; }          // surface du capteur solaire
        [XmlIgnore]
        public double n_0 { get; set; }                // rendement optique de la boucle solaire
        [XmlIgnore]
        public double bu { get; set; }  // b impact de l'angle d'incidence
        [XmlIgnore]
        public double b1 { get; set; } // dans l'Annexe N du Th-BCE
        [XmlIgnore]
        public double b2 { get; set; }
        [XmlIgnore]
        public double Ue { get; set; } // perte non rayonnée

        [XmlIgnore]
        public double Ui { get; set; } // perte non rayonnée


        /// <summary>
        /// Refreshed at every Run_Ecs from the solar loop generator's data and passed on to
        /// mBoucle_solaire.
        /// </summary>
        private double Alpha { get; set; }
        private double Beta { get; set; }
        #endregion Properties

        #region Etat interne
     
        /// <summary>
        /// Running totals reset by Initialise; each Run adds the step's value divided by 1000, with
        /// electricity terms multiplied by 2.58 and other energies added as they are.
        /// </summary>
        private double Q_cons_ecs_cumul = 0.0;
          private double Waux_Pro_ecs_cumul = 0.0;
        private double Q_cons_ch_cumul = 0.0;
        private double Waux_Pro_ch_cumul = 0.0;

        private double Isr_star { get; set; }
        private double m_Qsol { get; set; }
        private double Recup_Qreq_ECS { get; set; }
        private double Qreq_ballon_ecs { get; set; }
        private double m_Qw_sto_unit_report { get; set; }
        private double Id_appoint { get; set; }
        private double m_Qreq_sto_app { get; set; }
        private double Q_cons_ecs { get; set; }
        private double Q_cons_PAC { get; set; }
        private double Q_cons_pompes { get; set; }
        private double Waux_Pro_ecs { get; set; }
        private double m_Qer { get; set; }
        private double m_Tpuisee { get; set; }
        private double Q_cons_gen_ecs { get; set; }
        private double m_Q_puise { get; set; }
        private double m_Qsto_dispo_ch { get; set; }
        private double m_Qpuise_ch { get; set; }
        private double m_Qpuise_ch_int { get; set; }
        private double Recup_Qreq_Ch { get; set; }
        private double Qreq_assemb_ch { get; set; }
        private double m_Q_rest_ch { get; set; }
        private double Q_cons_ch { get; set; }
        private double Waux_Pro_ch { get; set; }
        private double Qrest_ch { get; set; }
        private double Id_chauf_on { get; set; }
        private double Q_cons_ecs_report { get; set; }
        private double Waux_Pro_ecs_report { get; set; }
        private double m_T_bal_sol_moy { get; set; }
        private double m_T_b_moy_HX_base_i { get; set; }
        private double m_Vp { get; set; }
        private double m_Pertes_ballon { get; set; }
        private double m_Pertes_ballon_sol { get; set; }
        /// <summary>
        /// On/off states of the bottom (1) and top (3) heat pump stages for the current step;
        /// Run_Ecs forces them to 0 when the stage delivered nothing, then saves them into the
        /// _h_moins1 fields.
        /// </summary>
        private int m_marche_base1 { get; set; }
        private int m_marche_base3 { get; set; }
        private double m_P_abs_pc1 { get; set; }
        private double m_P_abs_pc3 { get; set; }
        private double m_Puissance_base_requise1 { get; set; }
        private double m_Puissance_base_requise3 { get; set; }
        private double m_T_aval_PAC { get; set; }
        private double m_T_amont_PAC { get; set; }
        private double m_T_sortie_HX_PAC { get; set; }
        /// <summary>
        /// Heat-exchanger outlet temperature saved at the end of Run_Ecs and restored as the
        /// starting outlet temperature at the next call.
        /// </summary>
        private double m_T_sortie_HX_PAC_hmoins1 { get; set; }
        private double m_T_in_HX_ch { get; set; }
        private double m_T_out_HX_ch { get; set; }
        private double m_efficacite_HX_ch { get; set; }
        private double m_Q_nom_ch { get; set; }
        private double m_debit_ECS_nom { get; set; }
        private double m_C_h { get; set; }
        private double m_C_c { get; set; }
        private double m_C_min { get; set; }
        private double m_C_max { get; set; }
        private double m_UA_ch { get; set; }
        private double m_Puissance_transferable_ch { get; set; }
        private double m_Puissance_transferee_ch { get; set; }
        private double Besoin_ch_moins1 { get; set; }
        private double m_P_fournie_PAC_ch { get; set; }
        private double m_T_in_HX_ch_moins1 { get; set; }
        private double m_taux_charge_ch { get; set; }
        private double m_COP_ch { get; set; }
        private double m_P_conso_PAC_ch { get; set; }
        private double m_aux_ch { get; set; }
        private double m_aux_captage_ch { get; set; }
        private double m_Q_fou_app_ch { get; set; }
        private double Phi_vc_gen_ch { get; set; }
        private double Pmax_gen_ch { get; set; }
        private double Q_cons_gen_ch { get; set; }
        private double Q_fou_gen_ch { get; set; }
        private double Qprelec_gen_ch { get; set; }
        private double Qrest_gen_ch { get; set; }
        private double Taux_Charge_ch { get; set; }
        private double Waux_Gen_ch { get; set; }
        private double m_Teau_froide { get; set; }
        private double m_T_ext { get; set; }
        private double m_T_avt_boucle_solaire { get; set; }
        private int m_marche_appoint { get; set; }
        /// <summary>
        /// Previous-step on/off states passed to the tank's regulation methods, so each decision
        /// depends on the state of the step before.
        /// </summary>
        private int m_marche_base3_h_moins1 { get; set; }
        private int m_marche_base1_h_moins1 { get; set; }
        private int m_marche_appoint_h_moins1 { get; set; }
        private double m_recup_boucle_solaire_pac1 { get; set; }
        private double m_recup_boucle_solaire_pac3 { get; set; }
        private double m_Puissance_fournie_solaire { get; set; }
        private double m_P_base1 { get; set; }
        private double m_P_base3 { get; set; }
        private double m_puissance_fournie1 { get; set; }
        private double m_puissance_fournie3 { get; set; }
        private double m_P_abs_LR1 { get; set; }
        private double m_P_abs_LR3 { get; set; }
        private double m_P_fou_LR1 { get; set; }
        private double m_P_fou_LR3 { get; set; }
        private double m_P_abs_LR { get; set; }
        private double m_P_fou_LR { get; set; }
        private double m_taux_charge_haut { get; set; }
        private double m_taux_charge_bas { get; set; }
        private double m_COP1 { get; set; }
        private double m_conso1 { get; set; }
        private double m_COP3 { get; set; }
        private double m_conso3 { get; set; }
        private double m_aux3 { get; set; }
        private double m_aux1 { get; set; }
        private double m_aux_ECS { get; set; }
        private double m_aux_solaire_direct { get; set; }
        private double teta_aval_ECS { get; set; }
        private double teta_aval_ch { get; set; }
        private double Besoin_ch { get; set; }
        private double Besoin_ECS { get; set; }
        private double m_T_out_capt_charge_haute { get; set; }
        private double m_T_out_capt_charge_basse { get; set; }
        private int m_marche_solaire_direct { get; set; }
        private T5_BralaVio_Selbevo_Data.ESolaire_direct mSolaireDirect { get; set; }
        private T5_BralaVio_Selbevo_Data.E_type_appoint mtype_appoint { get; set; }
        #endregion Etat interne
        #region Methods

        /// <summary>
        /// Must run after Data is set and before any Run call; it copies the settings into the
        /// three sub-models, initialises each one after its inputs are copied, and resets the layer
        /// temperatures and running totals.
        /// </summary>
        public void Initialise()
        {
       
            this.mBallon.Rdim = _Data.Rdim;
            this.mBallon.V_tot = _Data.V_tot;
            this.mBallon.V_tot_sol = _Data.V_tot_sol;
            this.mBallon.statut_donnee_UA = _Data.statut_donnee_UA;
            this.mBallon.statut_donnee_UA_solaire = _Data.statut_donnee_UA_solaire;
            this.mBallon.UA_s = _Data.UA_s;
            this.mBallon.UA_solaire = _Data.UA_solaire;

            this.mBallon.theta_b_max = _Data.theta_b_max;
            this.mBallon.theta_c_ballon = theta_c_ballon; // la consigne de l'appoint est entrée dans le C# au lieu d'être dans les ressources
            this.mBallon.delta_theta_c_ap = _Data.delta_theta_c_ap;
            this.mBallon.f_aux = _Data.f_aux;
            // appoint_en_serie is 1 only for a combustion backup in series and 0 for every other
            // backup type.
            if (_Data.type_appoint == T5_BralaVio_Selbevo_Data.E_type_appoint.appoint_combustion_serie)
            { this.mBallon.appoint_en_serie = 1; }
            else
            { this.mBallon.appoint_en_serie = 0; }
            this.mtype_appoint = _Data.type_appoint;
            // Starting value only; Run_Ecs replaces it with the layer 3 or layer 1 temperature
            // whenever the matching heat pump stage runs.
            this.m_T_aval_PAC = 55.0; // m_T_aval_PAC sert si on a besoin de chauffer de l'eau avec la PAC (pour les locaux d'activités par exemple)

            this.mBallon.Type_PAC = _Data.Type_PAC;
            this.mBallon.Solaire_direct = _Data.Solaire_direct;
           
            // Upstream temperature of the heat pump stays 0 until Run_Ecs derives it from the
            // solar loop outlet.
            this.m_T_amont_PAC = 0.0;


            this.mBallon.S_capteur = _Data.S_capteur;       // surface du capteur solaire
            this.mBallon.n_0 = _Data.n_0;  // rendement optique de la boucle solaire
            this.mBallon.bu = _Data.bu;  // b impact de l'angle d'incidence
            this.mBallon.b1 = _Data.b1; // dans l'Annexe N du Th-BCE
            this.mBallon.b2 = _Data.b2;
            this.mBallon.Ue = _Data.Ue; // perte non rayonnée
            this.mBallon.Ui = _Data.Ui; 

            // Volume and direct-solar option are read back from the tank after the copies above,
            // so they match what the tank model holds.
            this.mVtot = this.mBallon.V_tot;
            this.mSolaireDirect = this.mBallon.Solaire_direct;

            // Called once all the tank inputs above are set, so the tank initialises from the
            // current data.
            this.mBallon.Initialise();


            // Both tanks start at 60 °C in layers 1 to 4. The first Run_Ecs therefore sees 60 °C
            // as both the previous and the end-of-step temperatures.
            double temperature_init = 60.0;
            for (int i = 1; i <= 4; ++i)
            {
                m_T_ballon_i_it_ECS[i] = temperature_init;
                m_T_ballon_i_it_ch[i] = temperature_init;
                m_T_hmoins1[i] = temperature_init;
                m_T_hmoins2[i] = temperature_init;
                m_T_ballon_i[i] = temperature_init;
                m_T_ballon_fin[i] = temperature_init;
            
                m_T_bal_sol_i_it[i] = temperature_init;
                m_T_sol_hmoins1[i] = temperature_init;
                m_T_sol_hmoins2[i] = temperature_init;
                m_T_bal_sol_i[i] = temperature_init;
                m_T_bal_sol_fin[i] = temperature_init;
                
           
            }
            Recup_Qreq_ECS = 0.0;
            this.Q_cons_ecs_cumul = 0.0;
            this.Waux_Pro_ecs_cumul = 0.0;
            
            this.Q_cons_ch_cumul = 0.0;
            this.Waux_Pro_ch_cumul = 0.0;
           
            // Id_chauf_on starts at 1 and is set to 0 by every Run_Ecs.
            this.Id_chauf_on = 1.0;
            this.Q_cons_ecs_report = 0.0;
            this.Waux_Pro_ecs_report = 0.0;
            
            this.Q_cons_PAC = 0.0;
            this.Q_cons_pompes = 0.0;

            // The heat pump type must be set before initialisation_matrice_PAC, which runs with
            // it.
            this.mPAC.Type_PAC = _Data.Type_PAC;
	        this.mPAC.initialisation_matrice_PAC();
	
	  	    this.mBoucle_solaire.S_capteur = _Data.S_capteur;          // surface du capteur solaire
	        this.mBoucle_solaire.n_0 = _Data.n_0;                // rendement optique de la boucle solaire
	        this.mBoucle_solaire.bu = _Data.bu;                // b impact de l'angle d'incidence
	        this.mBoucle_solaire.b1 = _Data.b1;                      // dans l'Annexe N du Th-BCE
	        this.mBoucle_solaire.b2 = _Data.b2;
	        this.mBoucle_solaire.Ue = _Data.Ue;              // perte non rayonnée
	        this.mBoucle_solaire.Ui =  _Data.Ui;              // perte non rayonnée

	        // The solar loop gets the same direct-solar option and heat pump type as the tank
	        // before its own Initialise.
	        this.mBoucle_solaire.Solaire_direct = _Data.Solaire_direct;
	        this.mBoucle_solaire.Type_PAC = _Data.Type_PAC;
            this.mBoucle_solaire.Initialise();
	    }

        /// <summary>
        /// Called at the end of the simulation; it does nothing here.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
       
        }

        /// <summary>
        /// Clears the public outputs and the stage power results before the hour's Run calls, and
        /// passes the hot-water-only flag to the backup generator; Generateur_Ballon must already
        /// hold at least two entries.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            this.Phi_vc = 0.0;
            this.Q_cons = 0.0;
            this.Q_fou = 0.0;
            this.Qprelec = 0.0;
            this.Qrest = 0.0;
            this.Taux_Charge = 0.0;
            this.Waux_Pro = 0.0;
            this.R_fonctecs = 0.0;

            this.m_Puissance_base_requise1 = 0.0;
            this.m_Puissance_base_requise3 = 0.0;

            this.m_P_base1 = 0.0;
            this.m_P_base3 = 0.0;

            this.m_P_abs_pc1 = 0.0;
            this.m_P_abs_pc3 = 0.0;

            this.m_P_fou_LR1 = 0.0;
            this.m_P_fou_LR3 = 0.0;

            this.m_P_abs_LR1 = 0.0;
            this.m_P_abs_LR3 = 0.0;

            // If the backup generator serves hot water, its IdEcs_Seul is forced to 1. Otherwise
            // the engine's own IdEcs_Seul is copied when this engine serves hot water. In both
            // branches the backup must implement IMoteur_Service_ECS, or the as-cast yields null
            // and the assignment throws.
            if ((this.Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS))
            { (this.Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1; }
            else
            {
                if (this.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS) // on recopie l'information venant du bâtiment pour l'appoint
                { (this.Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = this.IdEcs_Seul; }
            }
        }

        /// <summary>
        /// Computes one hot-water step and returns Q_fou. The path is: tank demand and losses;
        /// solar loop power; top heat pump stage on layer 3; then either direct solar or the bottom
        /// stage on layer 1 with the time left; new layer temperatures; backup requirement and run;
        /// outputs scaled by Rdim. aRat_puiDispo is passed unchanged to both generators and to the
        /// heat pump part-load call.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
         
             // The tank gets the departure temperature before any of its calculations in this
             // step.
             this.mBallon.theta_depart_ecs = aTheta_aval;

            this.Q_Cef_Ecs.Clear();
            this.Besoin_ECS = aQreq;
            // Checked on every call, before Alpha and Beta are read: generator 0 must carry the
            // SELBEVO solar loop data, otherwise ArgumentException is thrown and nothing in this
            // step is computed.
            if(!(this.Generateur_Ballon[0].Generateur_Pour_Stockage.Data is T5_BralaVio_Boucle_Solaire_Selbevo_Data )  )
            {
                throw new ArgumentException("La boucle solaire utilisée doit être la boucle solaire SELBEVO modélisée par une extension dynamique.");
            }
            // Alpha and Beta come from the solar loop generator's data at each step and are
            // forwarded to mBoucle_solaire.
            Alpha = (this.Generateur_Ballon[0].Generateur_Pour_Stockage.Data as T5_BralaVio_Boucle_Solaire_Selbevo_Data).Alpha;
            Beta = (this.Generateur_Ballon[0].Generateur_Pour_Stockage.Data as T5_BralaVio_Boucle_Solaire_Selbevo_Data).Beta;
            this.mBoucle_solaire.Alpha = this.Alpha;
            this.mBoucle_solaire.Beta = this.Beta;
            // on place les sorties climatiques de départ dans des variables locales, en évitant les appels consécutifs aux sorties climatiques (coûteux en performance)
            this.m_T_ext = this.Text.Valeur;
            this.m_Teau_froide = this.theta_cw.Valeur;

            // The tank and the solar loop each receive their own copy of the climate and calendar
            // values for this step.
            this.mBallon.Text = this.Text.Valeur;
            this.mBallon.theta_cw = this.theta_cw.Valeur;
            this.mBallon.Heure_legal = this.Heure_legal.Valeur;
            this.mBallon.hauteur_soleil = this.hauteur_soleil.Valeur;
            this.mBallon.azimut_soleil = this.azimut_soleil.Valeur;
            this.mBallon.NumMois = this.NumMois.Valeur;
            this.mBallon.NumJour = this.NumJour.Valeur;
            this.mBallon.Pastemps = this.Pastemps.Valeur;

            this.mBoucle_solaire.Text = this.Text.Valeur;
            this.mBoucle_solaire.Te_ciel = this.Te_ciel.Valeur;
            this.mBoucle_solaire.vitesse_vent = this.vitesse_vent.Valeur;
            this.mBoucle_solaire.hauteur_soleil = this.hauteur_soleil.Valeur;
            this.mBoucle_solaire.azimut_soleil = this.azimut_soleil.Valeur;
            this.mBoucle_solaire.NumMois = this.NumMois.Valeur;
            this.mBoucle_solaire.NumJour = this.NumJour.Valeur;
            this.mBoucle_solaire.Pastemps = this.Pastemps.Valeur;

            
            // Three flow contributions (top stage, direct solar, bottom stage) are summed near the
            // end into the total flow output.
            double Phi_vc_boucle_solaire = 0.0; // (W)
            double Phi_vc_boucle_solaire1 = 0.0; // (W)
            double Phi_vc_boucle_solaire2 = 0.0; // (W)
            double teta_aval_ECS_appoint = 0.0; // (°C) température de départ de l'ECS demandée à l'appoint
            double Phi_vc_Gen_ecs = 0.0; // (W)
            double Pmax_Gen_ecs = 0.0; // (W)
            this.Q_cons_gen_ecs = 0.0;
            double Q_fou_Gen_ecs = 0.0; // (W)
            double Qprelec_Gen_ecs = 0.0; // (W)
            
            double Taux_Charge_Gen_ecs = 0.0;
            double Waux_Pro_Gen_ecs = 0.0; // (W)

            this.teta_aval_ECS = aTheta_aval;

				    // Step results are reset so nothing from the previous call leaks into this
				    // one; only the fields named in the shift loop and the saved states carry
				    // over.
				    this.Isr_star = 0.0;
			      this.m_Qsol = 0.0;

			      this.Recup_Qreq_ECS = 0.0;
			      this.Qreq_ballon_ecs = 0.0;
			      this.Id_appoint = 0.0;
				    this.m_Qreq_sto_app = 0.0;
				    this.Q_cons_ecs = 0.0;
			
			      this.Waux_Pro_ecs = 0.0;

			      this.Recup_Qreq_Ch = 0.0;
			      this.Qreq_assemb_ch = 0.0;
			      this.m_Q_rest_ch = 0.0;
				    this.Q_cons_ch = 0.0;
			
			      this.Waux_Pro_ch = 0.0;
			      this.Qrest_ch = 0.0;
	
	          // Set after the reset above, so Recup_Qreq_ECS holds the full demand for the whole
	          // step.
	          this.Recup_Qreq_ECS = aQreq; // on envoie la puissance entière au ballon

		        //////////////// on initialise les sorties pompes

            this.m_puissance_fournie1 = 0.0;
            // Delivered power and recovered solar power of both stages start at 0, so a stage that
            // does not run contributes 0 to the sums and subtractions below.
            this.m_puissance_fournie3 = 0.0;
	
	          this.m_recup_boucle_solaire_pac1 = 0.0;
	          this.m_recup_boucle_solaire_pac3 = 0.0;
	
	          this.m_Puissance_fournie_solaire = 0.0;
	
            // on initialise quelques variables
            
		        for (int j = 1; j <=4; ++j)
		        {		
			         // Shift of the history: with end temperatures of 52 °C and a previous 50 °C,
			         // after this m_T_hmoins1 holds 52 and m_T_hmoins2 holds 50.
			         this.m_T_hmoins2[j] = this.m_T_hmoins1[j];
			         this.m_T_hmoins1[j] = this.m_T_ballon_fin[j];
			
			         this.m_T_sol_hmoins2[j] = this.m_T_sol_hmoins1[j];
			         this.m_T_sol_hmoins1[j] = this.m_T_bal_sol_fin[j];

               this.m_Apport_base[j] = 0.0;
		        }
				
		        // Reset so that, when direct solar is not possible, the sum of pump consumptions
		        // gets no direct-solar term.
		        this.m_aux_solaire_direct = 0.0; 
		        // Starting heat-exchanger outlet temperature is the one saved at the end of the
		        // previous Run_Ecs.
		        this.m_T_sortie_HX_PAC = this.m_T_sortie_HX_PAC_hmoins1; // température de sortie du HX au pas de temps précédent
		
	          // COP values start at 0 so that the later tests on COP > 0 tell whether each stage
	          // actually ran in this step.
	          this.m_COP1 = 0.0;
	          this.m_COP3 = 0.0;

	          this.m_aux1 = 0.0;
	          this.m_aux3 = 0.0;
	          this.m_aux_ECS = 0.0;

          //////////////// Calcul des besoins en énergie via les consignes

        this.Qreq_ballon_ecs = aQreq / this._Data.Rdim; // on ramène les besoins au niveau du ballon (pertes de distribution en moins)

        // The tank demand just above is aQreq / Rdim: 2000 W with Rdim 0.8 gives 2500 W. The
        // outputs at the end are multiplied back by Rdim. Calcul_puis_ecs works from the previous
        // step's temperatures and the carry-over from the previous call, and the new carry-over is
        // stored below for the next one.
        this.mBallon.Calcul_puis_ecs(this.Qreq_ballon_ecs, this.m_T_hmoins1, this.m_T_sol_hmoins1, this.m_Qw_sto_unit_report);
        m_T_ballon_i_it_ECS = this.mBallon.T_ballon_i_it;

        // The solar tank's iteration temperatures are only taken when direct solar is possible.
        if (this.mSolaireDirect == T5_BralaVio_Selbevo_Data.ESolaire_direct.solaire_direct_possible)
        {m_T_bal_sol_i_it = this.mBallon.T_bal_sol_i_it;}
        
        this.m_Qw_sto_unit_report = this.mBallon.Qw_sto_unit_report;
	      this.m_Vp = this.mBallon.Vp;        

        // Losses are computed from the previous step's layer temperatures and the ambient
        // temperature Theta_amb.
        this.mBallon.Calcul_pertes(this.Theta_amb, this.m_T_hmoins1);
        m_Pez = this.mBallon.Pez;
        this.m_Pertes_ballon = this.mBallon.Pertes_ballon;

        if (this.mSolaireDirect == T5_BralaVio_Selbevo_Data.ESolaire_direct.solaire_direct_possible)
        {
            this.mBallon.Calcul_pertes_bal_sol(this.Theta_amb, this.m_T_sol_hmoins1);
            m_Pez_sol = this.mBallon.Pez_sol;
            this.m_Pertes_ballon_sol = this.mBallon.Pertes_ballon_sol;
        }
       
        // Upper limit on the heat pump's upstream temperature; every upstream value below is
        // clipped to it.
        double m_T_amont_PAC_max = 25.0; // on fixe aussi la température maxi amont au niveau du captage

        // ----------------------- Régulation des pompes pour couvrir les besoins en ECS des ballons
           
             this.Generateur_Ballon[0].Run_Ecs(this.Qreq_ballon_ecs, aTheta_aval, aRat_puiDispo);
             // The solar loop generator must run first, because its Pmax after the run is the
             // solar power used for the whole step.
             this.Isr_star = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax; // (W) on récupère la puissance solaire calculée avec la méthode Th-BCE ISR*

             ///////////////// pompes solaires en fonction des besoins

	           this.mBallon.regul_base3(this.m_marche_base3_h_moins1, this.m_Vp, this.m_Pertes_ballon, this.m_T_ballon_i_it_ECS);
	           this.m_marche_base3 = this.mBallon.marche_base3;
	
	            this.mBallon.calc_puiss_requise_base3(this.m_marche_base3, this.m_Pertes_ballon, this.m_T_ballon_i_it_ECS);
	            this.m_Puissance_base_requise3 = this.mBallon.Puissance_base_requise;
	
	            // Top stage: the heat pump aims at the layer 3 temperature. Its upstream side is
	            // the solar loop outlet, computed from the heat exchanger's outlet temperature.
	            if (this.m_marche_base3 == 1)
	            {
		
		            this.m_T_aval_PAC = this.m_T_ballon_i_it_ECS[3]; // température régulée aval PAC	
		
		            this.m_T_avt_boucle_solaire = this.m_T_sortie_HX_PAC;

		            this.mBoucle_solaire.Calcul_boucle_solaire2(this.Isr_star, this.m_T_avt_boucle_solaire, 1);

		            this.m_T_out_capt_charge_haute = this.mBoucle_solaire.teta_m_i;

			        
		            // Clipping example: a collector outlet at 31 °C gives an upstream temperature
		            // of 25 °C.
		            this.m_T_amont_PAC = Math.Min(this.m_T_out_capt_charge_haute, m_T_amont_PAC_max);

		            this.mPAC.calcul_conso_PAC(this.m_T_amont_PAC, this.m_T_aval_PAC);
	
		            // besoins en eau chaude : les sorties de la PAC
        		
		            this.m_P_base3 = this.mPAC.P_fou_pc;
		            this.m_COP3 = this.mPAC.COP_pc;
		            this.m_P_abs_pc3 = this.mPAC.P_abs_pc;
		            this.m_Qer = this.mBoucle_solaire.Q_er;
	
	            }
	
	            // The stage never delivers more than the tank requires: 4000 W available for 1000
	            // W required gives 1000 W.
	            this.m_puissance_fournie3 = Math.Min(this.m_P_base3, this.m_Puissance_base_requise3);
	
	            // COP3 is still 0 when the stage was off, so no contribution or heat-exchanger
	            // update is made and consumption is 0.
	            if (this.m_COP3 > 0) 
	            {	
		            this.m_conso3 = this.m_puissance_fournie3 / this.m_COP3;
		            this.mBallon.Apport_puissance(3, this.m_puissance_fournie3); 

		            this.m_Apport_base[3] = this.mBallon.Apport[3];
		            //  Plus besoin de pompe car la pac est en serie... on calcule les sorties du HX pour avoir T-amont_PAC" ////////////////////////

		            this.mBoucle_solaire.Calcul_T_sortie_HX_PAC(this.m_puissance_fournie3, this.m_COP3, this.m_T_amont_PAC);
		            this.m_T_sortie_HX_PAC = this.mBoucle_solaire.T_sortie_HX_PAC;
		
		
		            this.m_recup_boucle_solaire_pac3 = this.mBoucle_solaire.P_recupere_boucle;
	
	            }
                    else
                {this.m_conso3 = 0.0;}
	
	            // Load ratio of the top stage: 0 when it is off, the required/available share when
	            // the pump is oversized, and 1 when it runs without covering the need.
	            this.m_taux_charge_haut = 0.0;
	
	
	            if (this.m_P_base3 > this.m_Puissance_base_requise3)
	            {
		
		            // Oversized case: P_base3 4000 W for 1000 W required gives 0.25. With 10 °C
		            // entering the loop and 18 °C at full load, the collector outlet becomes 10 +
		            // 0.25 × 8 = 12 °C.
		            this.m_taux_charge_haut = this.m_Puissance_base_requise3 / this.m_P_base3; 
		            // m_Puissance_base_requise est la puissance à fournir en 3. Il y en a qui transite dans la partie basse. Les proportions restent les mêmes pour le calcul -------------
		
		            this.m_T_out_capt_charge_haute = this.m_T_avt_boucle_solaire + this.m_taux_charge_haut * (this.m_T_out_capt_charge_haute - this.m_T_avt_boucle_solaire);		

		            this.m_T_amont_PAC = Math.Min(this.m_T_out_capt_charge_haute, m_T_amont_PAC_max);

		            // The heat pump is run again with the lowered upstream temperature. Delivered
		            // power, COP, consumption, the layer 3 contribution and the heat-exchanger
		            // outlet are recomputed from that run.
		            this.mPAC.calcul_conso_PAC(this.m_T_amont_PAC, this.m_T_aval_PAC);
        			
		            // besoins en eau chaude : les sorties de la PAC
        		
		            this.m_P_base3 = this.mPAC.P_fou_pc;
		            this.m_COP3 = this.mPAC.COP_pc;
		            this.m_P_abs_pc3 = this.mPAC.P_abs_pc;
		            this.m_Qer = this.mBoucle_solaire.Q_er;
		
		            this.m_puissance_fournie3 = Math.Min(this.m_P_base3, this.m_Puissance_base_requise3); 
		            this.m_conso3 = this.m_puissance_fournie3 / this.m_COP3;
		            this.mBallon.Apport_puissance(3, this.m_puissance_fournie3); 
		            this.m_Apport_base[3] = this.mBallon.Apport[3]; 
		            
		            this.mBoucle_solaire.Calcul_T_sortie_HX_PAC(this.m_puissance_fournie3, this.m_COP3, this.m_T_amont_PAC);
		            this.m_T_sortie_HX_PAC = this.mBoucle_solaire.T_sortie_HX_PAC;
		
		
		            this.m_recup_boucle_solaire_pac3 = this.mBoucle_solaire.P_recupere_boucle;	
		
	            }
	            else
	            {
		            // When the stage is on but cannot exceed the requirement, it runs for the
		            // whole step; when it is off the ratio stays 0.
		            if (this.m_marche_base3 == 1)
		            { this.m_taux_charge_haut = 1.0;}
	            }

	       
	
	            // Pump consumption and flow of the top stage are scaled by its load ratio: 0.25 ×
	            // 40 W gives 10 W.
	            this.m_aux3 = this.m_taux_charge_haut * this.mBoucle_solaire.W_aux_boucle_solaire; 
	            Phi_vc_boucle_solaire = this.m_taux_charge_haut * this.mBoucle_solaire.phi_vc_BS;
           
	            /////////////////  phi_vc au lieu de debit
	
	           if (this.m_taux_charge_haut < 1.0)
	            {	
		            // en cas d'apport solaire direct et que le 1 fonctionne sans 3, on peut envoyer directement de la puissance dans le ballon solaire sans faire travailler la PAC

		            if (this.mSolaireDirect == T5_BralaVio_Selbevo_Data.ESolaire_direct.solaire_direct_possible)
		            {
	        		
	                // Only reached when the top stage leaves part of the step free. Direct solar
	                // starts from the mean temperature of the solar tank's exchanger zone.
	                this.m_T_bal_sol_moy = this.mBallon.T_bal_sol_moy_HX; // températures de début de calcul pour la partie solaire directe
			
			            this.mBoucle_solaire.Calcul_boucle_solaire1(this.Isr_star, this.m_T_bal_sol_moy);
			            // When direct solar runs, the bottom heat pump stage is zeroed here, and
			            // below it runs only if direct solar yields less than 0.001 W.
			            this.m_Puissance_fournie_solaire = this.mBoucle_solaire.Qsol_int1; // (W)
			            this.m_aux_solaire_direct = this.mBoucle_solaire.W_aux_boucle_solaire1;
			            Phi_vc_boucle_solaire1 = this.mBoucle_solaire.phi_vc_BS1;
                
                        this.m_taux_charge_bas = 0.0;
			            this.m_puissance_fournie1 = 0.0;
			            this.m_aux1 = 0.0;
			            this.m_conso1 = 0.0;
	
		            }

		
		            // The bottom stage runs only when direct solar gives under 0.001 W: either
		            // direct solar is not possible, so the power stays 0, or it has almost nothing
		            // to give.
		            if (this.m_Puissance_fournie_solaire < 0.001) // on regarde s'il y a des besoins hors appels
		            {		
			
			            // Bottom stage regulation, using its own previous on/off state and the
			            // same drawn volume, losses and layer temperatures as the top stage.
			            this.mBallon.regul_base1(this.m_marche_base1_h_moins1, this.m_Vp, this.m_Pertes_ballon, this.m_T_ballon_i_it_ECS);
			            this.m_marche_base1 = this.mBallon.marche_base1;
			
			            this.mBallon.calc_puiss_requise_base1(this.m_marche_base1, this.m_Pertes_ballon, this.m_T_ballon_i_it_ECS);
			            this.m_Puissance_base_requise1 = this.mBallon.Puissance_base_requise;
			
			            if (this.m_marche_base1 == 1)
			            {
				   
				            // Bottom stage: the heat pump aims at the layer 1 temperature, with
				            // the same 25 °C upstream clipping.
				            this.m_T_aval_PAC = this.m_T_ballon_i_it_ECS[1];		// température basse régulée aval PAC
				
				            this.m_T_avt_boucle_solaire = this.m_T_sortie_HX_PAC;

				            this.mBoucle_solaire.Calcul_boucle_solaire2(this.Isr_star, this.m_T_avt_boucle_solaire, 1);
				            this.m_T_out_capt_charge_basse = this.mBoucle_solaire.teta_m_i;

				            this.m_T_amont_PAC = Math.Min(this.m_T_out_capt_charge_basse, m_T_amont_PAC_max);

				            this.mPAC.calcul_conso_PAC(this.m_T_amont_PAC, this.m_T_aval_PAC); // on fait tourner la PAC seule
        				
				            // besoins en eau chaude : les sorties de la PAC

				            this.m_P_abs_pc1 = this.mPAC.P_abs_pc;
				            this.m_P_base1 = this.mPAC.P_fou_pc * (1.0 - this.m_taux_charge_haut); // la puissance disponible tient compte de la partie utilisée par la charge haute. Et la PAC tient compte de la charge.
				            this.m_COP1 = this.mPAC.COP_pc;
        					
				            this.m_puissance_fournie1 = Math.Min(this.m_P_base1, this.m_Puissance_base_requise1); // ==par contre, ici, il faut regarder la puissance requise en 1 pour éviter de la gérer à l'envers
        					
				            // With a top ratio of 0.25 and 4000 W from the pump, P_base1 is 3000
				            // W. With 1500 W required, the bottom ratio is min(0.75, 0.5) = 0.5,
				            // so the two ratios never add up to more than 1.
				            this.m_taux_charge_bas = Math.Min((1.0 - this.m_taux_charge_haut), this.m_Puissance_base_requise1 / this.m_P_base1);
				            this.m_aux1 = this.m_taux_charge_bas * this.mBoucle_solaire.W_aux_boucle_solaire;  
				            Phi_vc_boucle_solaire2 = this.m_taux_charge_bas * this.mBoucle_solaire.phi_vc_BS;

				            // As for the top stage, the collector outlet is moved toward its inlet
				            // value by the bottom ratio before the heat pump is run again.
				            this.m_T_out_capt_charge_basse = this.m_T_avt_boucle_solaire + this.m_taux_charge_bas * (this.m_T_out_capt_charge_basse - this.m_T_avt_boucle_solaire);
				
				            this.m_T_amont_PAC = Math.Min(this.m_T_out_capt_charge_basse, m_T_amont_PAC_max);

				            this.mPAC.calcul_conso_PAC(this.m_T_amont_PAC, this.m_T_aval_PAC); // on fait tourner la PAC seule
        				
				            // besoins en eau chaude : les sorties de la PAC

				            this.m_P_abs_pc1 = this.mPAC.P_abs_pc;
				            this.m_P_base1 = this.mPAC.P_fou_pc * (1.0 - this.m_taux_charge_haut); // la puissance disponible tient compte de la partie utilisée par la charge haute. Et la PAC tient compte de la charge.
				            this.m_COP1 = this.mPAC.COP_pc;
        					
				            this.m_puissance_fournie1 = Math.Min(this.m_P_base1, this.m_Puissance_base_requise1); // ==par contre, ici, il faut regarder la puissance requise en 1 pour éviter de la gérer à l'envers
        					
				            // With a positive COP the delivered power is added to layer 1, and the
				            // heat-exchanger outlet and recovered solar power are updated for the
				            // direct-solar subtraction below.
				            if (this.m_COP1 > 0)
				            {
					            this.m_conso1 = this.m_puissance_fournie1 / this.m_COP1;
					            this.mBallon.Apport_puissance(1, this.m_puissance_fournie1);
					            this.m_Apport_base[1] = this.mBallon.Apport[1];
        					
					            //  on calcule les sorties du HX pour avoir T-amont_PAC (plus besoin de pompe car c'est en serie)

					            this.mBoucle_solaire.Calcul_T_sortie_HX_PAC(this.m_puissance_fournie1, this.m_COP1, this.m_T_amont_PAC);
        		
					            this.m_T_sortie_HX_PAC = this.mBoucle_solaire.T_sortie_HX_PAC;
					            this.m_recup_boucle_solaire_pac1 = this.mBoucle_solaire.P_recupere_boucle;
				            }
			            }
			            else
			            {
				            // Bottom stage off: no delivered power, pump consumption or heat pump
				            // consumption for layer 1.
				            this.m_taux_charge_bas =0.0;
					         	this.m_puissance_fournie1 = 0.0;
					         	this.m_aux1 = 0.0;
					         	this.m_conso1 = 0.0;
			            }
		            }
	            }
	            else
	            {
	                // When the top stage uses the whole step, the bottom stage has no time left
	                // and contributes nothing.
	                this.m_taux_charge_bas =0.0;
			         	this.m_puissance_fournie1 = 0.0;
			         	this.m_aux1 = 0.0;
			         	this.m_conso1 = 0.0;
	            }
        		
                // The hot-water pump runs whenever either stage does, scaled by the summed ratios:
                // 0.5 + 0.25 gives 0.75 × Pp_ECS_nom.
                if ((this.m_aux1 > 0.0) || (this.m_aux3 > 0.0))
                {this.m_aux_ECS = this.mBoucle_solaire.Pp_ECS_nom * (this.m_taux_charge_bas + this.m_taux_charge_haut);} // le ballon est en tout ou rien, donc il suffit que la partie 1 ou la partie 3 fonctionne pour avoir un surcoût dans la boucle solaire

                // On/off states are cleared when no power was delivered, so the saved history
                // reflects what actually ran.
                if (this.m_puissance_fournie1 == 0.0)
	            {this.m_marche_base1 = 0;}
	
	            if (this.m_puissance_fournie3 == 0.0)
	            { this.m_marche_base3 = 0;}
	

	            ///// température d'aval du capteur avt boucle solaire
        	
	            if (this.m_COP1 > 0.0) // donc qu'il y a de la pompe en bas
	            {this.m_T_avt_boucle_solaire = this.m_T_out_capt_charge_basse;}
	            else // seulement 1 en travail, c'est la température 1 qui est utilisée en tête, donc 2 ne bouge pas
	            {this.m_T_avt_boucle_solaire = this.m_T_out_capt_charge_haute;}

              // Calcul de la température de sortie du HX PAC //

	            this.m_T_sortie_HX_PAC_hmoins1 = this.m_T_sortie_HX_PAC;
		
	            // Direct solar into the solar tank. The power the heat pump stages already
	            // recovered from the loop is taken off first, and the result is kept at or above
	            // 0.
	            if (this.mSolaireDirect == T5_BralaVio_Selbevo_Data.ESolaire_direct.solaire_direct_possible)
	            {
		            if (this.m_Puissance_fournie_solaire > 0.0)
		            {
			
			            // Example: 3000 W of direct solar with 1000 W recovered by the top stage
			            // puts 2000 W into layer 1, and pump consumption and flow are scaled by
			            // 2000/3000.
			            this.mBallon.Apport_puissance_sol(1, Math.Max(this.m_Puissance_fournie_solaire - this.m_recup_boucle_solaire_pac3 - this.m_recup_boucle_solaire_pac1, 0.0));
			
                    this.m_aux_solaire_direct = this.m_aux_solaire_direct * Math.Max(this.m_Puissance_fournie_solaire - this.m_recup_boucle_solaire_pac3 - this.m_recup_boucle_solaire_pac1, 0.0) / this.m_Puissance_fournie_solaire;
                    Phi_vc_boucle_solaire1 = Phi_vc_boucle_solaire1 * Math.Max(this.m_Puissance_fournie_solaire - this.m_recup_boucle_solaire_pac3 - this.m_recup_boucle_solaire_pac1, 0.0) / this.m_Puissance_fournie_solaire;
			
			            this.m_Apport_base_sol[1] = Math.Max(this.mBallon.Apport_sol[1],0.0); // vecteur des apports solaires en 1
			
			            // The remaining direct solar power after the heat pump stages' recovery.
			            this.m_Puissance_fournie_solaire = this.m_Puissance_fournie_solaire - this.m_recup_boucle_solaire_pac3 - this.m_recup_boucle_solaire_pac1;	// on retire ce qui a déjà été mis dans les ballons
			
		            }
                        else
                        {
			                // No direct solar this step: no contribution, pump consumption or flow
			                // for it.
			                this.m_marche_solaire_direct = 0;
			                this.m_Apport_base_sol[1] = 0.0;
			                this.m_aux_solaire_direct = 0.0;
			                Phi_vc_boucle_solaire1 = 0.0;
		            }
        		
		            // New solar tank temperatures from its iteration temperatures, losses and the
		            // layer 1 contribution.
		            this.mBallon.Calcul_T_bal_sol_i(this.m_T_bal_sol_i_it, this.m_Pez_sol, this.m_Apport_base_sol);
		            this.m_T_bal_sol_i = this.mBallon.T_bal_sol_i; 
	            }

                // Array assignment shares the same array. Without direct solar, m_T_bal_sol_i is
                // not reassigned after Initialise, so these stay at 60 °C.
                this.m_T_bal_sol_fin = this.m_T_bal_sol_i; // vecteur des températures en fin de pas de temps pour la partie haute du ballon solaire
        		
                this.mBallon.Calcul_T_ballon_i(this.m_T_ballon_i_it_ECS, this.m_Pez, this.m_Apport_base); // détermine les températures de sortie du ballon en fonction des valeurs obtenues précédemment (notamment avec les besoins en eau chaude et les apports solaires)

		        this.m_T_ballon_i = this.mBallon.T_ballon_i; // vecteur des températures du ballon

////////////// régulation du ballon d'appoint ////////////////////
                   
		        this.mBallon.regul_appoint_ballon(this.m_marche_appoint_h_moins1, this.m_Vp, this.m_T_ballon_i);
		        this.m_marche_appoint = this.mBallon.marche_appoint;
        		
                this.mBallon.calc_puiss_requise_appoint(this.m_marche_appoint, this.m_T_ballon_i);
		        this.m_Qreq_sto_app = this.mBallon.Puissance_appoint_requise;
		
		        // Historique des marches pour les tests sur les puissances requises
		        this.m_marche_base3_h_moins1 = this.m_marche_base3;
                this.m_marche_base1_h_moins1 = this.m_marche_base1;
                this.m_marche_appoint_h_moins1 = this.m_marche_appoint;

		        // -------------------------------------------------------------------------------

                // -------------------------------------------- relevé des sorties de l'appoint

		        this.Id_appoint = this.m_marche_appoint;
        		
                // Id_appoint is 1 whenever the tank asks the backup for any power, 0 otherwise.
                if (this.m_Qreq_sto_app > 0.0)
                {this.Id_appoint = 1.0;}
                else
                {this.Id_appoint = 0.0;}

               // ici on calcule la valeur envoyée en Qreq au ballon pour l'appoint en fonction du type d'appoint que l'on souhaite utiliser
		if (this.m_Qreq_sto_app > 0.0)
		{
            // Backup departure temperature: 30 °C for a parallel combustion backup and whenever
            // there is no requirement. For other backup types with a requirement it keeps its
            // initial 0.
            if (this.mtype_appoint == T5_BralaVio_Selbevo_Data.E_type_appoint.appoint_combustion_parallele)
            { teta_aval_ECS_appoint = 30.0; }
            else
            {
                if (this.mtype_appoint == T5_BralaVio_Selbevo_Data.E_type_appoint.appoint_combustion_serie) // le ballon est chauffé par appoint en tête (appoint en série)
                {
                    double keq = 6.0 * this.mVtot + 0.0; // pertes du ballon
                    // Series example: layer 3 at 50 °C, 1200 W required, Pmax × Rdim of 2000 W and
                    // a 200 L volume give keq 1200 and 50 + 1200/1200 = 51 °C.
                    teta_aval_ECS_appoint = this.m_T_ballon_i[3] + Math.Min(m_Qreq_sto_app, Pmax * this._Data.Rdim) / keq;
                }
            }
		}
		else
		{ teta_aval_ECS_appoint = 30.0; }

		        // Drawn-water temperature is computed from the previous step's layer temperatures
		        // and the drawn volume.
		        this.mBallon.calcul_temperature_puisee(this.m_Vp, this.m_T_hmoins1);
		        this.m_Tpuisee = this.mBallon.T_puisee; // température de l'eau puisée
		        // Example: Vp 100, drawn water at 50 °C and cold water at 10 °C give 1.163 × 100 ×
		        // 40 = 4652 W.
		        this.m_Q_puise = 1.163 * this.m_Vp * (this.m_Tpuisee - this.m_Teau_froide); // (W) chaleur puisée

                // Series backup heats the drawn water itself, so its requirement is recomputed
                // from the drawn temperature: at 50 °C with Vp 100 it is 1.163 × 100 × 5 = 581.5
                // W, and 0 at 55 °C or above.
                if (this.mtype_appoint == T5_BralaVio_Selbevo_Data.E_type_appoint.appoint_combustion_serie) // le ballon est chauffé par appoint en tête (appoint en série)
                {
                    if (this.m_Tpuisee < 55.0)
                    { this.m_Qreq_sto_app = 1.163 * this.m_Vp * (55.0 - this.m_Tpuisee); }
                    else
                    { this.m_Qreq_sto_app = 0.0; }
                    double keq_puisee = 6.0 * this.mVtot + 0.0; // pertes du ballon
                    teta_aval_ECS_appoint = this.m_Tpuisee + Math.Min(this.m_Qreq_sto_app, Pmax * this._Data.Rdim) / keq_puisee;
                }

		          // The backup generator runs with the requirement and departure temperature set
		          // above; its results feed the outputs below.
		          this.Generateur_Ballon[1].Run_Ecs(m_Qreq_sto_app, teta_aval_ECS_appoint, aRat_puiDispo);
		          Phi_vc_Gen_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
		          Pmax_Gen_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
		          this.Q_cons_gen_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
		          Q_fou_Gen_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
		          Qprelec_Gen_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
		          Taux_Charge_Gen_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
		          Waux_Pro_Gen_ecs = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;

		          this.R_fonctecs = Taux_Charge_Gen_ecs;

		          this.Id_En_Gen = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;

                // Series backup does not change the tank, so the end temperatures are those after
                // the heat pump. Otherwise the backup's delivered heat updates the tank
                // temperatures through Calcul_temp_fin.
                if (this.mtype_appoint == T5_BralaVio_Selbevo_Data.E_type_appoint.appoint_combustion_serie) // le ballon est chauffé par appoint en tête (appoint en série)
                { this.m_T_ballon_fin = this.m_T_ballon_i; }

                else
                {
                    // mise à jour des températures du ballon en fin de pas de temps si l'appoint est seul dans le ballon

                    this.mBallon.Calcul_temp_fin(Q_fou_Gen_ecs, this.m_T_ballon_i);
                    this.m_T_ballon_fin = this.mBallon.T_ballon_i;
                }

            ////////// Calcul des consommations finales
		
		            this.Q_cons_PAC = this.m_conso1 + this.m_conso3;

                    // valeurs retournées dans pompe

		            this.mPAC.PAC_charge_partielle_solar_pump(this.m_taux_charge_bas + this.m_taux_charge_haut, this.m_puissance_fournie1 + this.m_puissance_fournie3, this.Q_cons_PAC,aRat_puiDispo);
		            // Part-load call uses the summed ratios and delivered powers of both stages;
		            // its absorbed power is used as the heat pump electricity in the outputs
		            // below.
		            this.m_P_abs_LR = this.mPAC.Pabs_LR;

		            // Pump consumption sums both stages, the hot-water pump and direct solar.
		            this.Q_cons_pompes = this.m_aux1 + this.m_aux3 + this.m_aux_ECS + this.m_aux_solaire_direct; // conso pompes solaires

		        // Total loop flow: top stage, direct solar and bottom stage.
		        Phi_vc_boucle_solaire = Phi_vc_boucle_solaire + Phi_vc_boucle_solaire1 + Phi_vc_boucle_solaire2; // production des 3 capteurs
		
		        // calcul des sorties pour la DLL principale

                this.Pmax = Pmax_Gen_ecs;
                this.Taux_Charge = Taux_Charge_Gen_ecs;

		        // Example: backup consumption 300 W, heat pump 400 W and Rdim 0.8 give Q_cons_ecs
		        // = 560 W.
		        this.Q_cons_ecs = (this.Q_cons_gen_ecs + this.m_P_abs_LR) * this._Data.Rdim;  // conso de la PAC

		        this.Waux_Pro_ecs = (Waux_Pro_Gen_ecs + Q_cons_pompes) * this._Data.Rdim;

                this.Q_cons = Q_cons_ecs;
		        // Example: backup 500 W, bottom stage 1500 W, top stage 1000 W and Rdim 0.8 give
		        // Q_fou = 2400 W, which Run_Ecs returns.
		        this.Q_fou = (Q_fou_Gen_ecs + this.m_puissance_fournie1 + this.m_puissance_fournie3) * this._Data.Rdim;  // besoin ECS en aval du réseau (T couverture)
		        this.Qprelec = Qprelec_Gen_ecs * this._Data.Rdim;
		        this.Qrest = 0.0;

		        this.Phi_vc = (Phi_vc_Gen_ecs + Phi_vc_boucle_solaire) * this._Data.Rdim;

		        this.Waux_Pro = this.Waux_Pro_ecs;
		
		        // Backup consumption goes into its own energy entry first; the electricity entry
		        // is written next.
		        this.Q_Cef_Ecs[this.Id_En_Gen] = this.Q_cons_gen_ecs * this._Data.Rdim;
		        
		        // With an electric backup, the electricity entry is replaced by the total of
		        // backup, heat pump and auxiliary consumption.
		        if (this.Id_En_Gen == RT_Types_Energies.Electricite)
		        {
			        this.Q_Cef_Ecs[RT_Types_Energies.Electricite] = Q_cons_ecs + Waux_Pro_ecs;
			        // Electric backup: the whole consumption is added to the running total times
			        // 2.58.
			        this.Q_cons_ecs_cumul = this.Q_cons_ecs_cumul + 2.58 * (Q_cons_ecs / 1000.0);
		        }
		        else
		        {
			        // Non-electric backup: electricity covers the heat pump and auxiliaries, and
			        // only the heat pump part is multiplied by 2.58 in the total.
			        this.Q_Cef_Ecs[RT_Types_Energies.Electricite] = (this.m_P_abs_LR * this._Data.Rdim) + Waux_Pro_ecs; // conso PAC + conso auxiliaires ECS
			        this.Q_cons_ecs_cumul = this.Q_cons_ecs_cumul + ((2.58 * this.m_P_abs_LR * this._Data.Rdim) + (this.Q_cons_gen_ecs * this._Data.Rdim)) / 1000.0;
		        }
		        this.Waux_Pro_ecs_cumul = this.Waux_Pro_ecs_cumul + (Waux_Pro_ecs / 1000.0) * 2.58;           
          
	            // Marks that a hot-water step has run.
	            this.Id_chauf_on = 0.0;
            
            return this.Q_fou;
        }

        /// <summary>
        /// Covers the heating need through the backup generator alone and returns Q_fou.
        /// m_P_conso_PAC_ch and m_P_fournie_PAC_ch are reset to 0 and left there, so Q_cons and
        /// Q_fou equal the backup's values times Rdim.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            this.Q_Cef_Ch.Clear();

            double Qrest_Gen_ch = 0.0;
            double Phi_vc_Gen_ch = 0.0;        
            double Pmax_Gen_ch = 0.0;
            double Q_cons_Gen_ch = 0.0;
		    double Q_fou_Gen_ch = 0.0;
		    double Qprelec_Gen_ch = 0.0;
		    double Waux_Pro_Gen_ch = 0.0;
             double Taux_charge_Gen_ch = 0.0;

            this.m_Puissance_transferable_ch = 0.0;
            this.m_Puissance_transferee_ch = 0.0;
            this.m_P_fournie_PAC_ch = 0.0;
            this.m_taux_charge_ch = 0.0;
            this.m_COP_ch = 0.0;
            this.m_P_conso_PAC_ch = 0.0;
            this.m_aux_ch = 0.0;
            this.m_aux_captage_ch = 0.0;
            this.m_Q_fou_app_ch = 0.0;

            this.teta_aval_ch = aTheta_aval;
		

            // Keeps the previous step's heating need before the new one replaces it.
            this.Besoin_ch_moins1 = this.Besoin_ch;

            
            this.Besoin_ch = aQreq;
            double qfou = 0.0;

            // With a zero or negative need the backup is not called and every result below is 0.
            // Id_En_Gen keeps its value from the last Run.
            if (this.Besoin_ch > 0.0)
            {

                qfou = this.Besoin_ch;
              this.m_taux_charge_ch = 1.0;

		        // The full need goes to the backup; its return value is kept in m_Q_fou_app_ch,
		        // and its outputs are read from its Generateur_Pour_Stockage.
		        this.m_Q_fou_app_ch = this.Generateur_Ballon[1].Run_Ch(qfou, aTheta_aval, aRat_puiDispo);

                Phi_vc_Gen_ch = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
                Pmax_Gen_ch = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
                Q_cons_Gen_ch = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_fou_Gen_ch = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Qprelec_Gen_ch = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
                Qrest_Gen_ch = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Qrest;
                Taux_charge_Gen_ch = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
                Waux_Pro_Gen_ch = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;

                
                this.Id_En_Gen = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;



            }
            // Every backup output is scaled by Rdim: 3000 W supplied with Rdim 0.8 gives 2400 W.
            this.Qreq_assemb_ch = Q_fou_Gen_ch * this._Data.Rdim;
		    this.Q_cons_ch = Q_cons_Gen_ch * this._Data.Rdim;
            this.Q_fou_gen_ch = Q_fou_Gen_ch * this._Data.Rdim; 
            this.Qprelec_gen_ch = Qprelec_Gen_ch * this._Data.Rdim;
            this.Qrest_gen_ch = Qrest_Gen_ch * this._Data.Rdim;            
		    this.Phi_vc_gen_ch = Phi_vc_Gen_ch * this._Data.Rdim;
            this.Waux_Pro_ch = Waux_Pro_Gen_ch * this._Data.Rdim;

		    // Auxiliaries go to electricity, then the backup's consumption to its energy entry.
		    this.Q_Cef_Ch[RT_Types_Energies.Electricite] = this.Waux_Pro_ch;
		    this.Q_Cef_Ch[this.Id_En_Gen] = this.Q_cons_ch;
		    this.Pmax = Pmax_Gen_ch;
		    this.Q_cons = this.Q_cons_ch + this.m_P_conso_PAC_ch;
		    this.Q_fou = this.Q_fou_gen_ch + this.m_P_fournie_PAC_ch;
		    this.Qprelec = this.Qprelec_gen_ch;
		    this.Qrest = this.Qrest_gen_ch; // dépend des conditions de calcul des rendements génération
		    this.Taux_Charge = Taux_charge_Gen_ch; 
		    this.Phi_vc = this.Phi_vc_gen_ch;
		    this.Waux_Pro = this.Waux_Pro_ch;

		    // Electric backup: both auxiliaries and consumption are multiplied by 2.58 in the
		    // running totals. Otherwise only the auxiliaries are.
		    if (this.Id_En_Gen == RT_Types_Energies.Electricite)
		    { // la récupération est calculée sur le Waux
			    this.Waux_Pro_ch_cumul = this.Waux_Pro_ch_cumul + (this.Waux_Pro_ch / 1000.0) * 2.58;
			    this.Q_cons_ch_cumul = this.Q_cons_ch_cumul + this.Q_cons_ch / 1000.0 * 2.58;
		    }
            else{
                this.Waux_Pro_ch_cumul = this.Waux_Pro_ch_cumul + (this.Waux_Pro_ch / 1000.0) * 2.58;  // on reporte la consommation des auxiliaires (chaudière +PAC) à l'étape sur Q_auxi_pro
			    this.Q_cons_ch_cumul = this.Q_cons_ch_cumul + this.Q_cons_ch / 1000.0;
            }




            // Returns the heat supplied, which is the backup's output times Rdim, or 0 without a
            // need.
            return this.Q_fou;
        }

        #endregion Methods






    }
}
