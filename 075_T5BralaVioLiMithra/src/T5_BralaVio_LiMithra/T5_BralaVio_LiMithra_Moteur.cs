using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using T5_BralaVio_TorviTia;



namespace T5_BralaVio_LiMithra
{
    [System.ComponentModel.Composition.Export(typeof(IMoteur_Production_Stockage_Extension))]
    [System.ComponentModel.Composition.ExportMetadata("DataType", "T5_BralaVio_LiMithra.T5_BralaVio_LiMithra_Data")]
    internal class T5_BralaVio_LiMithra_Moteur : IMoteur_Production_Stockage_Extension
    {
        /* Fichiers de sorties de moteur de l'extension */
        private const string Cst_Nom_Fichier_Debug_Extension_Excel_ecs = "Sortie_extension_production_stockage_ecs.txt";
        private const string Cst_Nom_Fichier_Debug_Extension_Excel_fin = "Sortie_extension_production_stockage_conso_finales.txt";

        #region Champs

        public T5_BralaVio_LiMithra_Data _Data;

        private double m_T_out_capt_charge_ch;
        private double m_T_out_capt_charge_ch_bonus;
        private double mVtot;
        private double mVtot_ch;
        private double theta_c_ballon = 55d;

        // températures des 4 couches du ballon ECS (indices 1 à 4)
        private double[] m_T_ballon_i_it_ch = new double[5];
        private double[] m_T_ballon_i_it_ECS = new double[5];
        private double[] m_T_hmoins1 = new double[5];
        private double[] m_T_hmoins2 = new double[5];
        private double[] m_T_ballon_i = new double[5];
        private double[] m_T_ballon_fin = new double[5];
        private double[] m_Pez = new double[5];
        private double[] m_Apport_base = new double[5];

        // températures des 4 couches du ballon chauffage (indices 1 à 4)
        private double[] m_T_bal_ch_i_it = new double[5];
        private double[] m_T_ch_hmoins1 = new double[5];
        private double[] m_T_ch_hmoins2 = new double[5];
        private double[] m_T_bal_ch_i = new double[5];
        private double[] m_T_bal_ch_fin = new double[5];
        private double[] m_Pez_ch = new double[5];
        private double[] m_Apport_base_ch = new double[5];

        #endregion

        public T5_BralaVio_LiMithra_Moteur()
        {
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
            this.Q_Cef_Ch = new RT_Consommations_Energies();


            this.mBallon = new Ballon();
            this.mPAC = new PAC();
            this.mBoucle_solaire = new Boucle_solaire();


        }

        /// <summary>
        /// The finalizer only drops references; it releases no other resources.
        /// </summary>
        ~T5_BralaVio_LiMithra_Moteur()
        {
            this.Q_Cef_Ecs = null;
            this.Q_Cef_Ch = null;

            this.mBallon = null;
            this.mPAC = null;
            this.mBoucle_solaire = null;

        }


        #region Variables CSTB Phi=0, Vol2

        /// <summary>
        /// Donnee
        /// </summary>
        public double Theta_amb { get; set; }


        #endregion

        #region Interface IMoteur_Generateur

        /// <summary>
        /// Identifiants de consommation à privilégier pour le système de génération.
        /// Cette identification n'est aujourd'hui possible que pour les groupements d'éléments
        /// de Production / Stockage. La variable n'a pas de valeurs très précises mais seule la différence
        /// 1 / 2 importe. Elle est abusivement modifiée dans certains editeurs p-e car les fonctions RT explorées
        /// n'engendre pas des conso 2.
        /// Voir aussi RT2012.Extensions.RT_Types_Energies. 
        /// </summary>
        public int IdEcs_Seul { get; set; }


        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }


        public NORBEMEX_Data_Generateur Data
        {
            get { return this._Data; }
            // The setter uses a direct cast, so data of any other type throws InvalidCastException
            // rather than leaving _Data null. Every later method reads _Data without a null check,
            // so Data must be set before Initialise is called.
            set { this._Data = (T5_BralaVio_LiMithra_Data)value; }
        }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return this._Data.Id_Fou_Gen; }
        }
        public RT_Types_Energies Id_En_Gen { get; set; }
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
        #endregion

        #region Variables CSTB obligatoires pour l'ECS

        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }
      

        #endregion

        #region Variables climatiques

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Text { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ciel)]
        public ISortieMoteur<double> Te_ciel { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Vent)]
        public ISortieMoteur<double> vitesse_vent { get; set; }

        #endregion

        #region Cst_Variables CSTB Calendrier

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_legal { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Hs)]
        public ISortieMoteur<double> hauteur_soleil { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.As)]
        public ISortieMoteur<double> azimut_soleil { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public ISortieMoteur<int> NumJour { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Pastemps { get; set; }
       

        #endregion

        #region Données privées

        [XmlIgnore]
        public double P_c { get; set; }
        [XmlIgnore]
        public double S_capteur { get; set; }
        [XmlIgnore]
        public double n_0 { get; set; }
        [XmlIgnore]
        public double bu { get; set; }
        [XmlIgnore]
        public double b1 { get; set; }
        [XmlIgnore]
        public double b2 { get; set; }
        [XmlIgnore]
        public double Ue { get; set; }
        [XmlIgnore]
        public double Ui { get; set; }
        [XmlIgnore]
        public double deb_sol_nom { get; set; }
        [XmlIgnore]
        public double Pp_solaire_nom { get; set; }
        [XmlIgnore]
        public double COP_pivot { get; set; }
        [XmlIgnore]
        public double Pabs_pivot { get; set; }




        #endregion

        #region Caractéristiques de la boucle solaire

        double Alpha { get; set; }
        double Beta { get; set; }
        #endregion

        #region Variables globales

        double Q_cons_ecs_cumul { get; set; }
        double Waux_Pro_ecs_cumul { get; set; }
        double Q_cons_ch_cumul { get; set; }
        double Waux_Pro_ch_cumul { get; set; }

        #endregion

        #region Variables liées à la boucle solaire

        double Isr_star { get; set; }

        double m_Qsol { get; set; }

        #endregion

        #region Sorties de modèle

        double Recup_Qreq_ECS { get; set; }

        double Qreq_ballon_ecs { get; set; }

        double m_Qw_sto_unit_report { get; set; }

        double m_Qw_sto_unit_report_ch { get; set; }

        double Id_appoint { get; set; }

        double m_Qreq_sto_app { get; set; }

        double Id_appoint_ch { get; set; }

        double m_Qreq_sto_app_ch { get; set; }

        double Q_cons_ecs { get; set; }

        double Q_cons_PAC { get; set; }

        double Q_cons_pompes { get; set; }

        double Waux_Pro_ecs { get; set; }

        double m_Qer { get; set; }

        double m_Tpuisee { get; set; }

        double m_Tpuisee_ch { get; set; }

        double Q_cons_gen_ecs { get; set; }

        double m_Q_puise { get; set; }

        double m_Q_puise_ch { get; set; }

        double m_Qsto_dispo_ch { get; set; }

        double m_Qpuise_ch { get; set; }

        double m_Qpuise_ch_int { get; set; }

        double Recup_Qreq_Ch { get; set; }

        double Qreq_assemb_ch { get; set; }

        double m_Q_rest_ch {get; set; }


        double Q_cons_ch { get; set; }

        double Waux_Pro_ch { get; set; }

        double Qrest_ch { get; set; }

        double Id_chauf_on { get; set; }
        double Q_cons_ecs_report { get; set; }
        double Waux_Pro_ecs_report { get; set; }
        #endregion
        #region Variables de modèle



        double m_T_bal_ch_moy { get; set; }


        double m_T_b_moy_HX_base_i { get; set; }


        double m_Vp { get; set; }


        double m_Vp_ch { get; set; }

        double m_Pertes_ballon { get; set; }

        double m_Pertes_ballon_ch { get; set; }

        // Regulation ballon
        int m_marche_base1 { get; set; }

        int m_marche_base_ch { get; set; }

        double m_P_abs_pc1 { get; set; }

        double m_P_abs_pc_ch { get; set; }

        // PAC
        double m_Puissance_base_requise1 { get; set; }

        double m_Puissance_base_requise1_bonus { get; set; }

        double m_Puissance_base_requise_ch { get; set; }

        double m_Puissance_base_requise_ch_bonus { get; set; }

        double m_T_aval_PAC { get; set; }

        double m_T_amont_PAC { get; set; }

        double m_T_sortie_HX_PAC { get; set; }

        double m_T_sortie_HX_PAC_hmoins1 { get; set; }

        // Modelisation echangeur chauffage
        double Run_ch_hmoins1 { get; set; }

        double m_T_in_HX_ch { get; set; }

        double m_T_out_HX_ch { get; set; }

        double m_efficacite_HX_ch { get; set; }

        double m_Q_nom_ch { get; set; }
        double m_debit_ECS_nom { get; set; }


        double m_C_h { get; set; }

        double m_C_c { get; set; }

        double m_C_min { get; set; }

        double m_C_max { get; set; }

        double m_UA_ch { get; set; }

        double m_Puissance_transferable_ch { get; set; }

        double m_Puissance_transferee_ch { get; set; }



        // Régulation ballon chauffage
        double Besoin_ch_moins1 { get; set; }





        double m_P_fournie_PAC_ch { get; set; }

        double m_P_fournie_PAC_ch_bonus { get; set; }

        double m_P_fournie_PAC_ECS_bonus { get; set; }

        double m_T_in_HX_ch_moins1 { get; set; }

        double m_taux_charge_ch { get; set; }

        double m_taux_charge_ch_bonus { get; set; }

        double m_taux_charge_PAC { get; set; }

        double m_taux_charge_ECS_bonus { get; set; }

        double m_taux_charge_ECS_Final { get; set; }

        double Q_cons_PAC_ECS_Final { get; set; }

        double m_P_fournie_PAC_ECS_Final { get; set; }

        double mCOP_pivot { get; set; }

        double m_COP_ch { get; set; }

        double m_COP_ch_bonus { get; set; }

        double m_P_conso_PAC_ch { get; set; }

        double m_P_conso_PAC_ch_Final { get; set; }

        double m_P_fournie_PAC_ch_Final { get; set; }

        double m_P_conso_PAC { get; set; }

        double m_P_conso_PAC_ECS_bonus { get; set; }

        double m_P_conso_PAC_ch_bonus { get; set; }

        double m_P_conso_PAC_final { get; set; }

        // pour les systèmes intégrés, il faut sortir l'énergie électrique
        // consommée par le système chauffage mais qui est a attribuer 
        // aux consommations d'ECS.
        double m_aux_ch{ get; set; }

        double m_aux_ch_bonus { get; set; }

        double m_aux_captage_ch { get; set; }

        double m_Q_fou_app_ch { get; set; }


        double Phi_vc_gen_ch { get; set; }

        double Pmax_gen_ch { get; set; }

        double Q_conso_ecs_bonus_hmoins1 { get; set; }

        double Q_cons_PAC_Final_ECS { get; set; }

        double Q_cons_gen_ch { get; set; }

        double Q_fou_gen_ch { get; set; }

        double Qprelec_gen_ch { get; set; }

        double Qrest_gen_ch { get; set; }

        double Taux_Charge_ch { get; set; }

        double Waux_Gen_ch { get; set; }



        double m_Teau_froide { get; set; }

        double m_T_ext { get; set; }

        double m_T_avt_boucle_solaire { get; set; }

        int m_marche_appoint { get; set; }

        int m_marche_base_ch_h_moins1 { get; set; }

        int m_marche_base1_h_moins1 { get; set; }

        int m_marche_appoint_h_moins1 { get; set; }

        int m_marche_appoint_ch { get; set; }

        int m_marche_appoint_ch_h_moins1 { get; set; }

        double m_Q_req_app_ch { get; set; }

        double m_recup_boucle_solaire_pac1 { get; set; }

        double m_recup_boucle_solaire_pac_ch { get; set; }

        double m_Puissance_fournie_solaire { get; set; }

        double m_P_base1 { get; set; }

        double m_P_base_ch { get; set; }

        double m_P_base_bonus { get; set; }

        double m_P_base_bonus_ch { get; set; }

        double m_puissance_fournie1 { get; set; }

        double m_puissance_fournie_ch { get; set; }

        double m_P_abs_LR1 { get; set; }

        double m_P_abs_LR_ch { get; set; }

        double m_P_fou_LR1 { get; set; }

        double m_P_fou_LR_ch { get; set; }

        double m_P_abs_LR { get; set; }

        double m_P_fou_LR { get; set; }

        double m_taux_charge_ECS { get; set; }

        double m_taux_charge_chauffage { get; set; }


        double m_COP1 { get; set; }

        double m_COP1_bonus { get; set; }

        double m_conso1 { get; set; }

        double m_conso_ch { get; set; }


        double m_aux1 { get; set; }

        double m_aux_ECS { get; set; }



        double m_T_avt_appt { get; set; }


        double teta_aval_ECS { get; set; }

        double teta_aval_ch { get; set; }

        double Besoin_ch { get; set; }

        double Besoin_ECS { get; set; }

        double m_T_out_capt_charge_ECS { get; set; }

        double m_T_out_capt_charge_ECS_bonus { get; set; }

        double m_PV_prod { get; set; }


        double mT_consigne_ballon_ch { get; set; }

       
        T5_BralaVio_LiMithra_Data.E_type_appoint mtype_appoint { get; set; }
        T5_BralaVio_LiMithra_Data.E_ECS_et_chauffage m_avec_chauffage { get; set; }

        #endregion
        #region Fonctions de lancement d'un pas de 

        public void Initialise()
        {

            #region Données du ballon

            this.mBallon.Rdim = _Data.Rdim;       //donnée valable uniquement pour LiMithra à deux ballons dont tous deux sont générateurs.
            this.mBallon.V_tot = _Data.V_tot;
            this.mBallon.V_tot_ch = _Data.V_tot_ch;
            this.mBallon.T_consigne_ballon_ch = _Data.T_consigne_ballon_ch;
            this.mBallon.statut_donnee_UA = _Data.statut_donnee_UA;
            this.mBallon.statut_donnee_UA_ch = _Data.statut_donnee_UA_ch;
            this.mBallon.UA_s = _Data.UA_s;
            this.mBallon.UA_chauffage = _Data.UA_chauffage;
            this.mBallon.theta_b_max = _Data.theta_b_max;
            this.mBallon.theta_b_ch_max = _Data.theta_b_ch_max;
            this.mBallon.Type_gestion_appoint = _Data.Type_gestion_appoint;
            this.mBallon.theta_c_ballon = theta_c_ballon;
            this.mBallon.delta_theta_c_ap = _Data.delta_theta_c_ap;
            this.mBallon.f_aux = _Data.f_aux;
            // appoint_en_serie is 1 only for the series combustion backup; any other backup type
            // gives 0.
            if (_Data.type_appoint == T5_BralaVio_LiMithra_Data.E_type_appoint.appoint_combustion_serie)
            {
                this.mBallon.appoint_en_serie = 1;
            }
            else
            {
                this.mBallon.appoint_en_serie = 0;
            }
            this.mtype_appoint = _Data.type_appoint;
            // The heat pump outlet starts at 55 °C, and the loop temperatures start at 0 until the
            // first hour updates them.
            this.m_T_aval_PAC = 55;
            this.mBallon.ECS_et_chauffage = _Data.ECS_et_chauffage;
            this.m_avec_chauffage = mBallon.ECS_et_chauffage;


            m_T_amont_PAC = 0;
            m_T_sortie_HX_PAC_hmoins1 = 0;

            #endregion

            #region Données de la boucle solaire
            this.mBallon.S_capteur = _Data.S_capteur;
            this.mBallon.n_0 = _Data.n_0;
            this.mBallon.bu = _Data.bu;
            this.mBallon.b1 = _Data.b1;
            this.mBallon.b2 = _Data.b2;
            this.mBallon.Ue = _Data.Ue;
            this.mBallon.Ui = _Data.Ui;
            this.mBallon.deb_sol_nom = _Data.deb_sol_nom;
            this.mBallon.Pp_solaire_nom = _Data.Pp_solaire_nom;
            #endregion

            #region Ballon et Boucle Solaire

            // boucle chauffage et ECS
            this.mVtot = this.mBallon.V_tot;
            this.mVtot_ch = this.mBallon.V_tot_ch;
            this.mT_consigne_ballon_ch = this.mBallon.T_consigne_ballon_ch;
            this.mBallon.Initialise();

            // The ECS tank layers start at 60 °C. The heating tank layers start at its setpoint.
            // All the history arrays are filled with the same values, so the first hour sees no
            // gradient over time.
            double T_i = 60; // température ballon 60°C tout le temps en chauffage sauf au premier pas de temps.
            double T_i_ch = this.mT_consigne_ballon_ch;

            // Layers use indices 1 to 4; index 0 of these 5-element arrays is never written here.
            for (int i = 1; i <= 4 ; i++)
            {
                this.m_T_ballon_i_it_ECS[i] = T_i;
                this.m_T_ballon_i_it_ch[i] = T_i_ch;
                this.m_T_hmoins1[i] = T_i;
                this.m_T_hmoins2[i] = T_i;
                this.m_T_ballon_i[i] = T_i;
                this.m_T_ballon_fin[i] = T_i;

                this.m_T_bal_ch_i_it[i] = T_i_ch; // chauffage
                this.m_T_ch_hmoins1[i] = T_i_ch; // chauffage
                this.m_T_ch_hmoins2[i] = T_i_ch; // chauffage
                this.m_T_bal_ch_i[i] = T_i_ch; // chauffage
                this.m_T_bal_ch_fin[i] = T_i_ch; // chauffage
            }

            this.Recup_Qreq_ECS = 0;

            this.Q_cons_ecs_cumul = 0;
            this.Waux_Pro_ecs_cumul = 0;
            this.Q_cons_ch_cumul = 0;
            this.Waux_Pro_ch_cumul = 0;
            this.Id_chauf_on = 1;
            this.Q_cons_ecs_report = 0;
            this.Waux_Pro_ecs_report = 0;
            this.Q_cons_PAC = 0;
            this.Q_cons_pompes = 0;


            // Only Certifie and Justifie are accepted; any other status stops initialisation. A
            // justified performance lowers the pivot COP by 10 %: for example, 4.0 becomes 3.6.
            switch (_Data.Statut_Performances)
            {
                case T5_BralaVio_LiMithra_Data.E_Statut_Performances.Certifie:
                    this.mCOP_pivot = this._Data.COP_pivot;

                    break;
                case T5_BralaVio_LiMithra_Data.E_Statut_Performances.Justifie:
                    this.mCOP_pivot = this._Data.COP_pivot * 0.9;
                    break;
                default:
                    throw new System.Exception(string.Format("Statut_Performances non valide dans {0}. Voulu : 0 (Certifie) ou 1 (Justifie).",
                        this._Data.Name));
            }

            this.mPAC.mCOP_pivot = this.mCOP_pivot;
            this.mPAC.mPabs_pivot = _Data.Pabs_pivot;
            this.mPAC.initialisation_matrice_PAC();

            this.mBoucle_solaire.P_c = _Data.P_c;
            this.mBoucle_solaire.S_capteur = _Data.S_capteur;
            this.mBoucle_solaire.n_0 = _Data.n_0;
            this.mBoucle_solaire.bu = _Data.bu;
            this.mBoucle_solaire.b1 = _Data.b1;
            this.mBoucle_solaire.b2 = _Data.b2;
            this.mBoucle_solaire.Ue = _Data.Ue;
            this.mBoucle_solaire.Ui = _Data.Ui;
            this.mBoucle_solaire.deb_sol_nom = _Data.deb_sol_nom;
            this.mBoucle_solaire.Pp_solaire_nom = _Data.Pp_solaire_nom;
            // The solar loop maximum uses the COP from _Data, not the one reduced for Justifie.
            // For example, COP 3.5 and Pabs 2 kW always give 7 kW.
            this.mBoucle_solaire.P_max_pivot = _Data.COP_pivot *_Data.Pabs_pivot; 
            this.mBoucle_solaire.Initialise();

            #endregion
        }
        private Ballon mBallon;
        private PAC mPAC;
        private Boucle_solaire mBoucle_solaire;
        public void Termine(object sender, EventArgs e) { }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
            //mBoucle_solaire ne fonctionne qu'une fois par pas de temps de 1h. par principe, on initialise les sorties de la boucle ici.
            // inciter egalement à le faire pour les sorties ballon

            //Initialisation mise à zero de l'initialisation des variables de sortie à chaque pas de temps. Attention à intégrer la récupération de Fcons_ECS
            // on initalise là les variables qui seront envoyées vers le GUI.

            this.m_P_fournie_PAC_ECS_Final = 0;
            this.m_taux_charge_ECS_Final = 0;
            this.Q_cons_PAC_ECS_Final = 0;
            this.m_taux_charge_PAC = 0;
            this.m_P_conso_PAC_final = 0;
            this.Q_cons_PAC = 0;
            this.m_P_conso_PAC = 0;
            this.m_P_conso_PAC_ECS_bonus = 0;
            this.m_P_conso_PAC_ch_bonus = 0;
            this.m_P_conso_PAC_ch_Final = 0;
            this.m_P_fournie_PAC_ch_Final = 0;
            this.m_P_fournie_PAC_ECS_bonus = 0;
            this.m_P_fournie_PAC_ch_bonus = 0;
            this.m_T_out_capt_charge_ch = 0;
            this.m_P_conso_PAC_ch = 0;
            this.m_P_fournie_PAC_ch = 0;
            this.m_taux_charge_ch = 0;
            this.m_taux_charge_ch_bonus = 0;
            this.m_taux_charge_ECS_bonus = 0;
            this.Waux_Pro_ch = 0;
            this.Q_cons_gen_ch = 0;
            this.Besoin_ch = 0;
            this.m_puissance_fournie1 = 0;
            this.m_puissance_fournie_ch = 0;

            // History shift: h−2 must take h−1 before h−1 takes the end-of-hour value. Reversing
            // the two lines would copy the same temperatures into both.
            for (int i = 1; i <= 4; i++)
            {
                this.m_T_ch_hmoins2[i] = this.m_T_ch_hmoins1[i];
                this.m_T_ch_hmoins1[i] = this.m_T_bal_ch_fin[i];
                this.m_Apport_base_ch[i] = 0;
            }
            // récupération d'énergie dans les sorties pour le GUI
            // initialisation de Fcons_solaire
            this.Phi_vc = 0;
            this.Q_cons = 0;
            this.Q_fou = 0;
            this.Qprelec = 0;
            this.Qrest = 0;
            this.Taux_Charge = 0;
            this.Waux_Pro = 0;
            this.R_fonctecs = 0;

            // variables sans sorties possibles
            this.m_Puissance_base_requise1 = 0;
            this.m_Puissance_base_requise_ch = 0;
            this.m_P_base1 = 0;
            this.m_P_base_ch = 0;
            this.m_P_abs_pc1 = 0;
            this.m_P_abs_pc_ch = 0;
            this.m_P_fou_LR1 = 0;
            this.m_P_fou_LR_ch = 0;
            this.m_P_abs_LR1 = 0; 
            this.m_P_abs_LR_ch = 0;
            this.m_P_base_bonus = 0;
            this.m_P_base_bonus_ch = 0;
            

            // determination de l'état ecs_seul en fonction du generateur
            if (Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.PAC)
            {
                (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1;                
            }
            else if (this.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
            {
                (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul;
            }

        }
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            this.mBallon.theta_depart_ecs = aTheta_aval;

            // déclenchement d'un calcul réel
            this.Q_Cef_Ecs.Clear();










            this.Besoin_ECS = aQreq;

                                
            // récupération de Alpha et Beta depuis le Generateur_ballon[0]

            if (!(Generateur_Ballon[0].Generateur_Pour_Stockage.Data is T5_BralaVio_Boucle_Solaire_LiMithra.T5_BralaVio_Boucle_Solaire_LiMithra_Data))
            {
                throw new ArgumentException("La boucle solaire utilisée doit être la boucle solaire LiMithra modélisée par une extension dynamique.");
            }
            this.Alpha = (Generateur_Ballon[0].Generateur_Pour_Stockage.Data as T5_BralaVio_Boucle_Solaire_LiMithra.T5_BralaVio_Boucle_Solaire_LiMithra_Data).Alpha;
            this.Beta = (Generateur_Ballon[0].Generateur_Pour_Stockage.Data as T5_BralaVio_Boucle_Solaire_LiMithra.T5_BralaVio_Boucle_Solaire_LiMithra_Data).Beta;

            this.mBoucle_solaire.Alpha = this.Alpha;
            this.mBoucle_solaire.Beta = this.Beta;


            // initialisation des données boucle solaire dans l'extension

            #region Donnees climatiques

            this.m_T_ext = this.Text.Valeur;
            this.m_Teau_froide = this.theta_cw.Valeur;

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
             
            #endregion

            double T_ballon_amont_app_int = 0d;
            double Pmax_int = 0d;
            double Q_fou1 = 0d;
            double Qprelec1 = 0d;
            double Phi_vc1 = 0d;

            this.teta_aval_ECS = aTheta_aval;
            this.Isr_star = 0;
            this.m_Qsol = 0;
            this.Recup_Qreq_ECS = 0;
            this.Qreq_ballon_ecs = 0;
            this.Id_appoint = 0;
            this.m_Qreq_sto_app = 0;
            this.Q_cons_ecs = 0;
            this.Waux_Pro_ecs = 0;
            this.Recup_Qreq_Ch = 0;
            this.Qreq_assemb_ch = 0;
            this.m_Q_rest_ch = 0;
            this.Q_cons_ch = 0;
            this.Waux_Pro_ch = 0;
            this.Qrest_ch = 0;
            this.m_P_base1 = 0;
            this.m_PV_prod = 0;

            this.Recup_Qreq_ECS = aQreq;
            this.m_puissance_fournie1 = 0;
            this.m_recup_boucle_solaire_pac1 = 0;
            this.m_Puissance_fournie_solaire = 0;
            this.m_aux1 = 0;
            this.m_aux_ECS = 0;          
            

            // Same shift for the ECS tank; the base heat input is cleared each hour so that it
            // never carries over.
            for ( int i = 1; i <= 4;i++)
            {
                this.m_T_hmoins2[i] = this.m_T_hmoins1[i];
                this.m_T_hmoins1[i] = this.m_T_ballon_fin[i];
                this.m_Apport_base[i] = 0;
            }
            this.m_T_sortie_HX_PAC = this.m_T_sortie_HX_PAC_hmoins1;
            this.m_COP1 = 0;
            // première régulation pour déterminer la puissance requise.

            this.Qreq_ballon_ecs = aQreq / this._Data.Rdim;

            this.mBallon.Calcul_puis_ecs(
                Qreq_ballon_ecs,
                m_T_hmoins1,
                m_Qw_sto_unit_report);

            // Only the reference returned by mBallon is kept here, not a copy. Values computed
            // later by mBallon may therefore show up in this array if mBallon writes into it in
            // place.
            this.m_T_ballon_i_it_ECS = mBallon.T_ballon_i_it;

            this.m_Qw_sto_unit_report = mBallon.Qw_sto_unit_report;

            this.m_Vp = mBallon.Vp;

            this.mBallon.Calcul_pertes(
                Theta_amb,
                m_T_hmoins1);

            this.m_Pez = mBallon.Pez;

            this.m_Pertes_ballon = mBallon.Pertes_ballon;

            // boucle solaire

            double Teta_consigne_PAC_solaire = 25d; // consigne température boucle solaire


            // à faire à chaque debut de pas de temps à priori
            this.Generateur_Ballon[0].Run_Ecs(
                Qreq_ballon_ecs,
                aTheta_aval,
                aRat_puiDispo);

            // The solar loop generator (index 0) reports the irradiance on the collector plane
            // through its Pmax. So Run_Ecs must be called on it before Pmax is read.
            this.Isr_star = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;

            // calcul de la valeur du rayonnement dans le plan des capteurs

            const Double Rho = 0.9;      // Reflexion des capteurs
            const Double Tau_N = 0.97;   // Transmission du vitrage en incidence normale
            Double S_capteurs = this.mBoucle_solaire.S_capteur;// m²
            Double Pc = this.mBoucle_solaire.P_c;      //
            const Double Cp3 = 0.004;	//
            const Double Ce = 48d;       // W/(m².K)
            const Double Rd = 0.07;      //
            const Double Ci = 1d;        // W/(m².K)
            const Double Fs = 0.15;      //


            // PV cell temperature rises with irradiance. For example, Isr_star 800 and Text 10
            // give (48 − 20) / 800 × 800 × (1 − 0.15 / 0.9) ≈ 23.3 K of rise, so Teta_pv ≈ 33.3
            // °C.
            double Teta_pv = this.m_T_ext + (Ci * Ce - 20d) / 800d * this.Isr_star * (1d - Fs / Rho);
            // The Max(0.0001) keeps the logarithm defined at night when Isr_star is 0. The outer
            // Max(0) keeps the low-light factor from going negative. With the figures above: 0.8 ×
            // (1 + 0.07 × ln 0.8) ≈ 0.7875. Then × (1 − 0.004 × 8.33) ≈ 0.761, all times Pc.
            double eff_PV = Pc * this.Isr_star / 1000d * Math.Max(0, 1 + (Rd * Math.Log(Math.Max(0.0001, this.Isr_star) / 1000.0))) * (1d - Cp3 * (Teta_pv - 25));

            // Surface, normal glazing transmission and a fixed 45 % factor turn the per-area value
            // into production. For example, 0.761 × Pc × 10 m² × 0.97 × 0.45 ≈ 3.32 × Pc.
            this.m_PV_prod = eff_PV * S_capteurs * Tau_N * (45 / 100d);


            #region initialisation des variables dynamiques du ballon et apport des régulations

            this.mBallon.regul_base1(
                m_marche_base1_h_moins1,
                m_Vp,
                m_Pertes_ballon,
                m_T_ballon_i_it_ECS);

            this.m_marche_base1 = this.mBallon.marche_base1;

            this.mBallon.calc_puiss_requise_base1(
                m_marche_base1,
                m_Pertes_ballon,
                m_T_ballon_i_it_ECS);

            this.m_Puissance_base_requise1 = this.mBallon.Puissance_base_requise;

            // calcul du temps de fonctionnement de la boucle solaire
            if (this.m_marche_base1 == 1)
            {
                this.m_T_aval_PAC = this.m_T_ballon_i_it_ECS[1];
                this.m_T_avt_boucle_solaire = this.m_T_sortie_HX_PAC;

                this.mBoucle_solaire.Calcul_boucle_solaire2(
                    this.Isr_star,
                    m_T_avt_boucle_solaire,                    
                    1);

                this.m_T_out_capt_charge_ECS = this.mBoucle_solaire.teta_m_i;
                // The heat pump inlet is capped at the 25 °C solar loop setpoint, even when the
                // collectors run hotter.
                this.m_T_amont_PAC = Math.Min(m_T_out_capt_charge_ECS, Teta_consigne_PAC_solaire);

                this.mPAC.calcul_conso_PAC(
                    m_T_amont_PAC,
                    m_T_aval_PAC);

                this.m_P_base1 = mPAC.P_fou_pc;
                this.m_COP1 = mPAC.COP_pc;
                this.m_P_abs_pc1 = mPAC.P_abs_pc;
                this.m_Qer = this.mBoucle_solaire.Q_er;
            }

            // Delivered power never exceeds either the heat pump output or the tank requirement.
            this.m_puissance_fournie1 = Math.Min(m_P_base1, m_Puissance_base_requise1);

            // With a COP of zero the heat pump did not run (no base demand), so there is no input,
            // no consumption and no loop heat recovery.
            if (this.m_COP1 > 0)
            {
                m_conso1 = this.m_puissance_fournie1 / this.m_COP1;

                this.mBallon.Apport_puissance(
                    1,
                    this.m_puissance_fournie1);

                this.m_Apport_base[1] = this.mBallon.Apport[1];


                this.mBoucle_solaire.Calcul_T_sortie_HX_PAC(
                    m_puissance_fournie1,
                    m_COP1,
                    m_T_amont_PAC);

                this.m_T_sortie_HX_PAC = this.mBoucle_solaire.T_sortie_HX_PAC;

                this.m_recup_boucle_solaire_pac1 = mBoucle_solaire.P_recupere_boucle;
            }
            else
            {
                m_conso1 = 0;
            }


            #region Taux de charge de la PAC



            this.m_taux_charge_ECS = 0;

            // Si la PAC ecs peut déjà produire ce qu'il faut
            if (this.m_P_base1 > this.m_Puissance_base_requise1)
            {
                this.m_taux_charge_ECS = this.m_Puissance_base_requise1 / this.m_P_base1;

                // température de sortie du capteur modifiée par le taux de charge
                this.m_T_out_capt_charge_ECS = this.m_T_avt_boucle_solaire + this.m_taux_charge_ECS * (this.m_T_out_capt_charge_ECS - this.m_T_avt_boucle_solaire);
                this.m_T_amont_PAC = Math.Min(m_T_out_capt_charge_ECS, Teta_consigne_PAC_solaire);

                // calcul des consommations modifiée après avoir modifier la température de sortie de capteur
                this.mPAC.calcul_conso_PAC(
                    m_T_amont_PAC,
                    m_T_aval_PAC);

                this.m_P_base1 = mPAC.P_fou_pc;
                this.m_COP1 = mPAC.COP_pc;
                this.m_P_abs_pc1 = mPAC.P_abs_pc;
                this.m_Qer = this.mBoucle_solaire.Q_er; // enregistrement des nouvelles valeurs pour HX2
                this.m_puissance_fournie1 = Math.Min(m_P_base1, m_Puissance_base_requise1); ;
                this.m_conso1 = this.m_puissance_fournie1 / this.m_COP1;

                // evaluation de conso_regulée
                this.mBallon.Apport_puissance(
                    1, 
                    this.m_puissance_fournie1);

                this.m_Apport_base[1] = this.mBallon.Apport[1];

                // calcul de recup_regulee
                this.mBoucle_solaire.Calcul_T_sortie_HX_PAC(
                    m_puissance_fournie1,
                    m_COP1,
                    m_T_amont_PAC);

                this.m_T_sortie_HX_PAC = this.mBoucle_solaire.T_sortie_HX_PAC;

                this.m_recup_boucle_solaire_pac1 = mBoucle_solaire.P_recupere_boucle;
            }
            else  // s'il existe des besoins non couverts par la pac solaire et qu'elle a été employée
                if (m_marche_base1 == 1)
                {
                    this.m_taux_charge_ECS = 1;
                }
            

            #endregion

            // Loop auxiliaries and losses to unheated zones scale with the ECS load fraction.
            this.m_aux1 = this.m_taux_charge_ECS * this.mBoucle_solaire.W_aux_boucle_solaire; 

            // extension contre les zones non chauffée
            double phi_sol_vc_ext = this.m_taux_charge_ECS * this.mBoucle_solaire.phi_vc_BS;
            if (m_aux1 > 0d)
            {
                this.m_aux_ECS = this.mBoucle_solaire.Pp_ECS_nom * m_taux_charge_ECS;
            }


            // retour de la régulation 1
            if (this.m_puissance_fournie1 == 0)
            {
                this.m_marche_base1 = 0;
            }

            // The collector outlet and heat exchanger outlet of this hour become the starting
            // point of the loop next hour.
            this.m_T_avt_boucle_solaire = this.m_T_out_capt_charge_ECS;
            this.m_T_sortie_HX_PAC_hmoins1 = this.m_T_sortie_HX_PAC;
            
            #endregion

            #region calcul des températures des 4 couches en fin de pas de temps
            this.mBallon.Calcul_T_ballon_i(
                m_T_ballon_i_it_ECS,
                m_Pez,
                m_Apport_base);

            this.m_T_ballon_i = mBallon.T_ballon_i;

            // report de soutirage et temperature moyenne entrée ballon (d'où deb eau puisee) - deja calculé dans la regulation d'appoint
            double Nbh_report_ECS = this.mBallon.Nbh_report;
            
            // s'il y a une demande de report de soutirage
            if (Nbh_report_ECS > 24)
            {
                throw new Exception(
                    string.Format("La production ECS {0} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.",
                    this._Data.Name));
            }

            // determination des besoins en appoint

            this.mBallon.regul_appoint_ballon( 
            m_marche_appoint_h_moins1,
            m_Vp,
            m_T_ballon_i);

            this.m_marche_appoint = this.mBallon.marche_appoint;

            this.mBallon.calc_puiss_requise_appoint(
                m_marche_appoint,
                m_T_ballon_i);

            this.m_Qreq_sto_app = this.mBallon.Puissance_appoint_requise;

            // memorisation de l'état à l'heure (h-1)
            this.m_marche_base1_h_moins1 = this.m_marche_base1;
            this.m_marche_appoint_h_moins1 = this.m_marche_appoint;
            
            // determination du besoin en appoint pour la suite.
            Id_appoint = m_marche_appoint;
            // The flag reflects whether backup energy is required, and it overrides the regulation
            // state set just above.
            if (m_Qreq_sto_app > 0)
            {
                Id_appoint = 1;
            }
            else
            {
                Id_appoint = 0;
            }


            // calcul de la température aval de l'appoint
            double m_ballon = 6d * this.mVtot + 0; // capacité du ballon calculée à partir du volume du ballon

            T_ballon_amont_app_int = m_T_ballon_i[3] + Math.Min(m_Qreq_sto_app, this.Pmax * this._Data.Rdim) / m_ballon;

            // On recalcule une fois ballon i pour avoir les températures de ballons fins après appoint utile, puis apport base utile

            this.mBallon.calcul_temperature_puisee(m_Vp, m_T_hmoins1);

            this.m_Tpuisee = mBallon.T_puisee;

            // 1.163 Wh/(L·K) is the heat capacity of water. For example, 100 L drawn at 50 °C with
            // cold water at 10 °C gives 1.163 × 100 × 40 = 4652 Wh.
            this.m_Q_puise = 1.163 * this.m_Vp * (this.m_Tpuisee - this.m_Teau_froide );


            // A series backup heats the drawn water directly. Its requirement is the energy to
            // lift the draw to 55 °C, replacing the tank requirement. For example, 100 L at 45 °C
            // gives 1163 Wh.
            if (this.mtype_appoint == T5_BralaVio_LiMithra_Data.E_type_appoint.appoint_combustion_serie)
            {
                // Besoin direct en température demandée
                if (this.m_Tpuisee < 55)
                {
                    this.m_Qreq_sto_app = 1.163 * this.m_Vp * (55 - this.m_Tpuisee);
                }
                else
                {
                    this.m_Qreq_sto_app = 0;
                }


            }

            // Apel ballon_fonction_gene_appoint - La chaudière est activée et va 
            // réchauffer le ballon jusqu'à atteindre sa 
            // température de consigne (-delta_app si besoin)

            // la puissance maximale disponible correspondra à la valeur prise par la chaudière ou l'appoint assemblage selon le choix fait.
            Generateur_Ballon[1].Run_Ecs(
                m_Qreq_sto_app,
                T_ballon_amont_app_int,
                aRat_puiDispo);

            // Generator 1 outputs are per tank; they are scaled by Rdim only when the totals are
            // built.
            Phi_vc1 = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
            Pmax_int = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
            this.Q_cons_gen_ecs = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
            Q_fou1 = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
            Qprelec1 = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
            double Taux_Charge1 = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
            double Waux_Pro1 = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
            this.R_fonctecs = Taux_Charge1;
            this.Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;

            // Apel ballon_apport1_appoint - Les parois du ballon reçoive de la chaleur du 
            //gaz d'échappement pour réchauffer on quel que sorte le ballon plus rapidement

            // Apel ballon_temp_fin_ecs - Température finale du ballon avec tout les apports

            if (mtype_appoint == T5_BralaVio_LiMithra_Data.E_type_appoint.appoint_combustion_serie)
            {
                // Series backup: the tank layers are not heated by the backup, so the end
                // temperatures are those after base heating and losses. This is a reference
                // assignment, so at the next hour the shift in Run_Ecs makes m_T_hmoins1 point to
                // this same array.
                m_T_ballon_fin = m_T_ballon_i;
            }
            else
            {
                // s'il y a une chaudière pour l'appoint
                this.mBallon.Calcul_temp_fin(Q_fou1, m_T_ballon_i);
                m_T_ballon_fin = mBallon.T_ballon_i;
            }

            #endregion

            #region Calcul du chauffage

            // This chauffage step inside Run_Ecs runs only when the last Run_Ch call is older than
            // the previous time step. Run_ch_hmoins1 receives Pastemps at the end of a Run_Ch with
            // chauffage. If Run_Ch ran on the previous step or this one, the heating tank is left
            // to Run_Ch. If not, the heating tank only cools by its losses here, and the
            // photovoltaic bonus is tried on the ECS tank.
            if ( this.Run_ch_hmoins1 < (this.Pastemps.Valeur-1) && _Data.ECS_et_chauffage == T5_BralaVio_LiMithra_Data.E_ECS_et_chauffage.avec_chauffage)
            {
                this.mBallon.Calcul_pertes_ch(Theta_amb, m_T_ch_hmoins1);

                this.m_Pez_ch = mBallon.Pez_ch;

                this.m_Pertes_ballon_ch = mBallon.Pertes_ballon_ch;

                this.mBallon.Calcul_T_bal_ch_i(
                    m_T_ch_hmoins1,
                    m_Pez_ch,
                    m_Apport_base_ch);

                this.m_T_bal_ch_i = mBallon.T_bal_ch_i;

                // Arrays are assigned by reference. After these two lines, m_T_bal_ch_fin and
                // m_T_ch_hmoins1 are the same array as m_T_bal_ch_i, which is the array mBallon
                // returned. A later in-place write to any one of them changes all of them.
                this.m_T_bal_ch_fin = m_T_bal_ch_i;
                this.m_T_ch_hmoins1 = m_T_bal_ch_fin;

                // calcul bonus subit

                // calcul taux de charge pour savoir si on a encore de l'appoint disponible après les besoins ECS + chauffage

                // PAC fait un maximum de
                this.m_taux_charge_PAC = m_taux_charge_ch + m_taux_charge_ECS;

                // on charge la PAC au maximum avec les besoins ECS + Ch
                this.m_P_conso_PAC = m_P_conso_PAC_ch + m_conso1;

                // The photovoltaic bonus applies only when the heat pump still has spare load and
                // PV production exceeds what it already consumes. The surplus then lifts the ECS
                // tank above its normal requirement.
                if (m_taux_charge_PAC < 1 && m_PV_prod > m_P_conso_PAC)
                {
                    this.mBallon.calc_puiss_requise_base1_bonus(m_T_ballon_fin);
                    this.m_Puissance_base_requise1_bonus = mBallon.Puissance_base_requise_bonus;
                    this.m_T_aval_PAC = m_T_ballon_fin[1];
                    mPAC.calcul_conso_PAC(
                        m_T_amont_PAC,
                        m_T_aval_PAC);
                    this.m_COP1_bonus = mPAC.COP_pc;

                    // Bonus heat is the lower of the extra tank requirement and the PV surplus
                    // times COP. For example, PV 2 kW, heat pump input 1.2 kW and COP 3 give
                    // Min(required, 2.4 kW).
                    this.m_P_fournie_PAC_ECS_bonus = Math.Min(m_Puissance_base_requise1_bonus, (m_PV_prod - m_P_conso_PAC) * m_COP1_bonus);
                    // Approx des conso de la PAC solaire (1er ordre)
                    this.m_P_conso_PAC_ECS_bonus = this.m_P_fournie_PAC_ECS_bonus / m_COP1_bonus;
                    // calcul du taux de charge progressif pour eviter les temperature trop élevé dans le ballon, pour chaque HX
                    this.mBallon.Apport_puissance(
                        1, 
                        this.m_P_fournie_PAC_ECS_bonus);
                    this.m_Apport_base[1] = this.mBallon.Apport[1];

                    this.mBallon.Calcul_temp_fin_bonus(
                        m_T_ballon_fin, 
                        m_Apport_base);

                    this.m_T_ballon_fin = mBallon.T_ballon_i_bonus;

                    // calcul des températures de fluides dans HX et de la récup d'enegie atteinte

                    this.m_T_avt_boucle_solaire = this.m_T_sortie_HX_PAC;

                    // Apel calcul_boucle_solaire2_bonus - Cette sous procedure calcul les valeurs
                    // de la temperature du fluide à la sortie du capteur et en amont du compresseur
                    //       lors de la recharge du ballon avec la Puissance_base_requise1_bonus
                    mBoucle_solaire.Calcul_boucle_solaire2(
                        Isr_star,
                        m_T_avt_boucle_solaire,
                        1);

                    // m_T_out_capt, m_T_amont_PAC et m_T_amont_3way
                    this.m_T_out_capt_charge_ECS_bonus = this.mBoucle_solaire.teta_m_i;
                    this.m_T_amont_PAC= Math.Min(m_T_out_capt_charge_ECS_bonus, Teta_consigne_PAC_solaire);

                    // puissance genérée par la pac solaire sur le ballon ecs, pour connaitre le la part de la puissance acc qui peut aller chauffer le ballon ECS
                    this.mPAC.calcul_conso_PAC(
                        m_T_amont_PAC,
                        m_T_aval_PAC);

                    this.m_P_base_bonus = mPAC.P_fou_pc;

                    // on en déduit le taux de charge apporté par l'appoint, qui approxime le ratio de la puissance accumulée envoyée pour chauffer ECS en haut
                    // par rapport à ce qui est envoyé pour chauffer l'ECS en bas, pour proportionner la puissance auxiliaire consommée
                    this.m_taux_charge_ECS_bonus = m_Puissance_base_requise1_bonus / m_P_base_bonus;

                }
            }

            // sorties même si pas de chauffage
            this.Q_cons_PAC = m_conso1;
            // Total ECS heat pump input = base input + bonus found in this call + heating-side
            // bonus carried over from the last Run_Ch.
            this.Q_cons_PAC_ECS_Final = this.Q_cons_PAC + this.m_P_conso_PAC_ECS_bonus + this.Q_conso_ecs_bonus_hmoins1;

            // utilisation de ces sorties dans les pertes de la PAC
            this.m_P_fournie_PAC_ECS_Final = m_puissance_fournie1 + m_P_fournie_PAC_ECS_bonus;

            this.m_taux_charge_ECS_Final = m_taux_charge_ECS + m_taux_charge_ECS_bonus;

            // The part-load correction uses the summed load, delivered power and consumption, so
            // the base and bonus run times are treated as one operating period.
            this.mPAC.PAC_charge_partielle_TorviTia(
                m_taux_charge_ECS_Final, 
                m_P_fournie_PAC_ECS_Final, 
                Q_cons_PAC_ECS_Final,aRat_puiDispo );

            this.m_P_abs_LR = this.mPAC.Pabs_LR;

              // mise à jour des sorties aux consommations ECS
            this.Q_cons_pompes = m_aux1 + this.m_aux_ECS;
            #endregion
               
            #region Calcul conso em et sortie des variables
            // calcul des consommation electriques      
            
        
         
            double Qfou_ballon_ecs = (Q_fou1 + this.m_puissance_fournie1) * this._Data.Rdim;

            // energie utile ECS en kWhPCI ainsi que des PAC pour un systeme avec ballon ecs et chauffage
            this.Q_cons_ecs = (Q_cons_gen_ecs + this.Q_cons_PAC_ECS_Final) * _Data.Rdim;

            // consommation et pertes régulées
           
            this.Q_fou = (Q_fou1 + this.m_P_fournie_PAC_ECS_Final) * _Data.Rdim;

            // There is no load deferral onto ECS, so Qrest stays zero.
            this.Qprelec = Qprelec1 * _Data.Rdim;
            this.Qrest = 0; // pas de report de charges sur le ECS pour le moment
            // Tank-side losses to unheated zones = backup losses + solar loop losses at the ECS
            // load, for all tanks.
            double Are_res_pertes = (Phi_vc1 + phi_sol_vc_ext) * _Data.Rdim;

            // dans ce modèle le taux de charge du ballon = taux de charge du ballon d'appoint
            double Taux_Charge2 = Taux_Charge1;
            this.Waux_Pro_ecs = (Waux_Pro1 + this.Q_cons_pompes )* _Data.Rdim;
            this.Pmax = Pmax_int;
            this.Q_cons = this.Q_cons_ecs;
                
            this.Taux_Charge = Taux_Charge2;
            this.Phi_vc = Are_res_pertes;
                

            this.Waux_Pro = this.Waux_Pro_ecs;

            // calcul des consommations réelles (à convertir ensuite en CEF)
            this.Q_Cef_Ecs[this.Id_En_Gen] = this.Q_cons_gen_ecs * _Data.Rdim;

            // Electric backup: the electricity entry holds everything, consumption and
            // auxiliaries. In the other case it holds only the heat pump part-load input × Rdim
            // plus auxiliaries, and the fuel stays under its own carrier.
            if (this.Id_En_Gen == RT_Types_Energies.Electricite)
            {
                //ValeurCEF_fondamental = 2.58
                this.Q_Cef_Ecs[RT_Types_Energies.Electricite] =
                    this.Q_cons_ecs + // Consommation ECS
                    this.Waux_Pro_ecs;          // consommation auxiliaire
                // Cumulated totals apply 2.58 to electricity and divide by 1000. For example, 1000
                // of electricity gives 2.58.
                this.Q_cons_ecs_cumul = this.Q_cons_ecs_cumul + (
                    2.58d * (Q_cons_ecs / (1000d))); // Qcons_ecs
            }
            else
            {
                this.Q_Cef_Ecs[RT_Types_Energies.Electricite] =
                        this.m_P_abs_LR * _Data.Rdim +//Conso ECS
                        this.Waux_Pro_ecs;       // Conso auxliaires

                this.Q_cons_ecs_cumul = this.Q_cons_ecs_cumul + (
                2.58 * m_P_abs_LR * this._Data.Rdim +        // Conso ECS + Conso Appoint chaudière 
                Q_cons_gen_ecs * _Data.Rdim) / 1000d;
            }
            this.Waux_Pro_ecs_cumul = this.Waux_Pro_ecs_cumul + (Waux_Pro_ecs / 1000 * 2.58);

                // Run_Ch stores the heating-side bonus consumption in this field at its end. The
                // next Run_Ecs adds it once into Q_cons_PAC_ECS_Final and then clears it here, so
                // the same bonus is never counted twice.
                this.Q_conso_ecs_bonus_hmoins1 = 0;

            // Reset at each Run_Ecs; nothing shown sets it back to 1 except Initialise.
            this.Id_chauf_on = 0;  // initialisation de la variable d'utilisation du mode chauffage
            // Returns the energy delivered to all ECS tanks (backup + base heat pump) × Rdim.
            return Qfou_ballon_ecs;
            #endregion
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // nettoyage

            #region Initialisation des variables de boucles
            this.Q_Cef_Ch.Clear();

            this.m_Puissance_transferable_ch = 0;
            this.m_Puissance_transferee_ch = 0;
            this.m_P_fournie_PAC_ch = 0;
            this.m_taux_charge_ch = 0;
            this.m_COP_ch = 0;
            this.m_P_conso_PAC_ch = 0;
            this.m_P_conso_PAC_ch_Final = 0;
            this.m_P_fournie_PAC_ch_Final = 0;
            this.m_P_conso_PAC = 0;
            this.m_aux_ch = 0;
            this.m_aux_ch_bonus = 0;
            this.m_P_fournie_PAC_ECS_Final = 0;
            this.m_taux_charge_ECS_Final = 0;
            this.Q_cons_PAC_ECS_Final = 0;
            this.m_taux_charge_PAC = 0;
            this.m_aux_captage_ch = 0;
            this.m_Q_fou_app_ch = 0;

            this.Phi_vc_gen_ch = 0;
            this.Pmax_gen_ch = 0;
            this.Q_cons_gen_ch = 0;
            this.Q_fou_gen_ch = 0;
            this.Qprelec_gen_ch = 0;
            this.Qrest_gen_ch = 0;
            this.Taux_Charge_ch = 0;
            this.Waux_Gen_ch = 0;

            this.m_P_base_ch = 0;
            this.m_Puissance_base_requise_ch = 0;
            this.m_puissance_fournie_ch = 0;
            #endregion

            #region mise à jour consigne PAC
            double Q_fou_int = 0;
            double Qprelec_int = 0;
            double Teta_consigne_PAC_solaire = 25d; // consigne température boucle solaire
            double Phi_vc1 = 0;
            double T_ballon_amont_app_int = 0;

            #endregion

            #region calcul du besoin et T aval Entree
            this.teta_aval_ch = aTheta_aval;
            this.mBallon.theta_depart_ch = this.mT_consigne_ballon_ch - 5;
            // The second assignment wins, so the heating departure temperature is always 45 °C.
            // deb_ECS_nom_HX takes that value and serves below as the series backup target
            // temperature.
            this.mBallon.theta_depart_ch = 45;
            double deb_ECS_nom_HX = this.mBallon.theta_depart_ch;
            double Teau_D_ECS_HX = this.teta_aval_ch;

            // déclenchement d'un calcul réel - les variables actives sont vérifies dans ballon_calc_ch
            this.Besoin_ch_moins1 = this.Besoin_ch;
            this.Besoin_ch = aQreq;

            if (this._Data.ECS_et_chauffage == T5_BralaVio_LiMithra_Data.E_ECS_et_chauffage.avec_chauffage)
            {


                #region calcul du chauffage
                // The heat pump is shared between the tanks, and the ECS tank has priority.
                // Chauffage is computed only while the ECS load fraction from Run_Ecs leaves
                // capacity (below 1). Otherwise chauffage gets no base power this hour.
                if (this.m_taux_charge_ECS < 1)
                {


                    this.m_taux_charge_ch = 0;
                    this.m_debit_ECS_nom = this.mBoucle_solaire.deb_ECS_nom; // /!\ on utilise le débit de la PAC solaire pour caractériser l'echangeur de l'assemblage
                    
                    
                    // Apel ballon_calc_ch  - Fonction de dimmensionement du ballon (a faire à chaque
                    // demande de chauffage, propre à HELIOSTOCKCALLBACK)

                    this.Besoin_ch /= this._Data.Rdim;

                    this.mBallon.Calcul_puis_ch(
                        Besoin_ch,
                        m_T_ch_hmoins1,
                        m_Qw_sto_unit_report_ch,
                        Teau_D_ECS_HX,
                        this.mT_consigne_ballon_ch);

                    this.m_T_ballon_i_it_ch = mBallon.T_bal_ch_i_it;

                    this.m_Qw_sto_unit_report_ch = mBallon.Qw_sto_unit_report_ch;

                    // With a series backup the heating draw is never deferred to later hours.
                    if (this.mtype_appoint == T5_BralaVio_LiMithra_Data.E_type_appoint.appoint_combustion_serie)
                    {
                        this.m_Qw_sto_unit_report_ch = 0.0;
                    }
                    this.m_Vp_ch = mBallon.Vp_ch;

                    // initialisation des variables dynamiques du ballon et apport des régulations
                    this.m_T_aval_PAC = m_T_ballon_i_it_ch[1];


                    this.mBallon.Calcul_pertes_ch(
                        Theta_amb,
                        m_T_ch_hmoins1);

                    this.m_Pez_ch = mBallon.Pez_ch;

                    this.m_Pertes_ballon_ch = mBallon.Pertes_ballon_ch;

                    // Modele ECS en premier: on calcule le rayonnement dispo actuel.
                    this.Generateur_Ballon[0].Run_Ecs(
                        Qreq_ballon_ecs,
                        aTheta_aval,
                        aRat_puiDispo);

                    this.Isr_star = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;

                    // Apel ballon_regulation1_ch - Quand-est il du besoin en chauff ?
                    this.mBallon.regul_base_ch(
                        m_marche_base_ch_h_moins1,
                        m_Vp_ch,
                        m_Pertes_ballon_ch,
                        m_T_ballon_i_it_ch);

                    this.m_marche_base_ch = this.mBallon.marche_base_ch;

                    // Apel ballon_calc_Puis_requise1_ch - Puissance requise pour maintenir la temp. du ballon
                    // vu la temperature d entrée 90°C

                    this.mBallon.calc_puiss_requise_base_ch(
                        m_marche_base_ch,
                        m_Pertes_ballon_ch,
                        m_T_ballon_i_it_ch);

                    this.m_Puissance_base_requise_ch = this.mBallon.Puissance_base_requise_ch;

                    // apport puissance 1 premiere approche
                    if (m_marche_base_ch > 0)
                    {
                        this.m_T_sortie_HX_PAC = this.m_T_sortie_HX_PAC_hmoins1;
                        this.m_T_avt_boucle_solaire = this.m_T_sortie_HX_PAC;

                        // Apel calcul_boucle_solaire - Cette sous procedure calcul les valeurs
                        // de la temperature du fluide à la sortie du capteur et en amont du compresseur
                        // init sur l'heure precedente 

                        // Appel à calcul_boucle_solaire2 pour connaître la quantité de chaleur disponible dans la 
                        // boucle en fonctionnement maximal.

                        this.mBoucle_solaire.Calcul_boucle_solaire2(
                            Isr_star,
                            m_T_avt_boucle_solaire,
                            1);
                        // m_T_out_capt, m_T_amont_PAC, m_T_amont_3way
                        this.m_T_out_capt_charge_ch = this.mBoucle_solaire.teta_m_i;

                        this.m_T_amont_PAC = Math.Min(m_T_out_capt_charge_ch, Teta_consigne_PAC_solaire);

                        // Apel ballon_puissance_PAC_HX_ch - Puissance max disponible sur le HX1 - de quoi charger le ballon si besoin
                        this.mPAC.calcul_conso_PAC(
                            m_T_amont_PAC,
                            m_T_aval_PAC);

                        // Only the fraction of capacity left over by the ECS service is offered to
                        // heating. For example, 5 kW at full load with an ECS load of 0.4 gives 3
                        // kW for chauffage.
                        this.m_P_base_ch = this.mPAC.P_fou_pc * (1-this.m_taux_charge_ECS);

                        this.m_COP_ch = this.mPAC.COP_pc;
                        // A determiner suivant le mode PAC ALL (on recupere pas toute la puissance PAC)
                        
                        this.m_puissance_fournie_ch = Math.Min(m_P_base_ch, m_Puissance_base_requise_ch);

                        ////// calcul du taux de charge
                        // On tombe sur une demande en dessous de la P...PAC chauffage donc on la réduit.


                        this.m_taux_charge_ch = Math.Min(1-m_taux_charge_ECS, m_Puissance_base_requise_ch / m_P_base_ch);

                        m_aux_ch = this.m_taux_charge_ch * this.mBoucle_solaire.W_aux_boucle_solaire;

                        double phi_sol_vc_ext_ch = m_taux_charge_ch * this.mBoucle_solaire.phi_vc_BS;


                        // Same part-load correction as on the ECS side: the collector outlet moves
                        // only the heating fraction of the way. The heat pump is then recalculated
                        // at the new inlet.
                        this.m_T_out_capt_charge_ch = this.m_T_avt_boucle_solaire + this.m_taux_charge_ch *
                            (this.m_T_out_capt_charge_ch - this.m_T_avt_boucle_solaire);

                        // calcul des conso modifiées après avoir fixé T_amont par rapport au taux de charge.
                        this.m_T_amont_PAC = Math.Min(m_T_out_capt_charge_ch, Teta_consigne_PAC_solaire);

                        this.mPAC.calcul_conso_PAC(
                            m_T_amont_PAC,
                            m_T_aval_PAC);

                        this.m_P_abs_pc_ch = mPAC.P_abs_pc;

                        this.m_P_base_ch = this.mPAC.P_fou_pc * (1 - this.m_taux_charge_ECS);

                        this.m_COP_ch = this.mPAC.COP_pc;
                        // A determiner suivant le mode PAC ALL (on recupere pas toute la puissance PAC)

                        this.m_puissance_fournie_ch = Math.Min(m_P_base_ch, m_Puissance_base_requise_ch);

                        // A COP of zero means the heat pump did not run, so the heating input and
                        // consumption keep their reset values.
                        if (m_COP_ch > 0)
                        {
                            this.m_conso_ch = m_puissance_fournie_ch / m_COP_ch;

                            // si ECS + CH, la consommation d'ECS va se soustraire à celle du chauffage
                            this.m_P_conso_PAC_ch = this.m_conso_ch;
                            this.m_P_fournie_PAC_ch = this.m_puissance_fournie_ch;
                            mBallon.Apport_puissance_ch(
                                1,
                                m_puissance_fournie_ch);

                            this.m_Apport_base_ch[1] = this.mBallon.Apport_ch[1];

                            this.mBoucle_solaire.Calcul_T_sortie_HX_PAC(
                            m_puissance_fournie_ch,
                            m_COP_ch,
                            m_T_amont_PAC);

                            this.m_T_sortie_HX_PAC = this.mBoucle_solaire.T_sortie_HX_PAC;
                            this.m_recup_boucle_solaire_pac1 = mBoucle_solaire.P_recupere_boucle;
                        }
                    }
                    else
                    {
                        this.m_taux_charge_ch = 0;
                        this.m_puissance_fournie_ch = 0;
                        this.m_aux_ch = 0;
                        this.m_conso_ch = 0;

                    }
                }
                else
                {
                    this.m_taux_charge_ch = 0;
                    this.m_puissance_fournie_ch = 0;
                    this.m_aux_ch = 0;
                    this.m_conso_ch = 0;
                }

                this.mBallon.Calcul_T_bal_ch_i(
                    m_T_ballon_i_it_ch,
                    m_Pez_ch,
                    m_Apport_base_ch);

                this.m_T_bal_ch_i = mBallon.T_bal_ch_i;

                double Nbh_report_ch = mBallon.Nbh_report_ch;

                // Heating allows up to a week of deferred demand before the run stops.
                if (Nbh_report_ch > 24 * 7)
                {
                    throw new Exception(
                        string.Format("La production Chauffage {0} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.",
                        this._Data.Name));
                }

                // determination des besoins en appoint

                this.mBallon.regul_appoint_ballon_ch(
                m_marche_appoint_ch_h_moins1,
                m_Vp_ch,
                m_T_bal_ch_i);

                this.m_marche_appoint_ch = this.mBallon.marche_appoint_ch;

                this.mBallon.calc_puiss_requise_appoint_ch(
                    m_marche_appoint_ch,
                    m_T_bal_ch_i);

                this.m_Qreq_sto_app_ch = this.mBallon.Puissance_appoint_requise_ch;




                // memorisation de l'état à l'heure (h-1)


                this.m_marche_base_ch_h_moins1 = this.m_marche_base_ch;
                this.m_marche_appoint_ch_h_moins1 = this.m_marche_appoint_ch;

                // determination du besoin en appoint pour la suite.
                Id_appoint_ch = m_marche_appoint_ch;
                // As on the ECS side, the flag follows the backup requirement and overrides the
                // regulation state.
                if (m_Qreq_sto_app_ch > 0)
                {
                    Id_appoint_ch = 1;
                }
                else
                {
                    Id_appoint_ch = 0;
                }


                // calcul de la température aval de l'appoint pour chauffage
                double m_ballon = 6d * this.mVtot + 0; // capacité du ballon calculée à partir du volume du ballon

                // The backup inlet temperature is estimated from heating layer 3 plus the capped
                // backup input over 6 × mVtot.
                T_ballon_amont_app_int = m_T_bal_ch_i[3] + Math.Min(m_Qreq_sto_app_ch, this.Pmax * this._Data.Rdim) / m_ballon;

                // On recalcule une fois ballon i pour avoir les températures de ballons fins après appoint utile, puis apport base utile

                this.mBallon.calcul_temperature_puisee_ch(m_Vp_ch, m_T_ch_hmoins1);

                this.m_Tpuisee_ch = mBallon.T_puisee_ch;

                // The drawn heating energy is measured from the return temperature teta_aval_ch,
                // not from cold water.
                this.m_Q_puise_ch = 1.163 * this.m_Vp_ch * (this.m_Tpuisee_ch - this.teta_aval_ch);

                // Series backup: generator 1 lifts the drawn flow to the departure temperature,
                // and its delivered energy is kept in m_Q_fou_app_ch. In the other case it is
                // asked to cover the tank backup requirement.
                if (this.mtype_appoint == T5_BralaVio_LiMithra_Data.E_type_appoint.appoint_combustion_serie)
                {
                    // Besoin direct en température demandée
                    if (this.m_Tpuisee_ch < deb_ECS_nom_HX)
                    {
                        this.m_Q_req_app_ch = 1.163 * this.m_Vp_ch * (deb_ECS_nom_HX - this.m_Tpuisee_ch);
                    }
                    else
                    {
                        this.m_Q_req_app_ch = 0;
                    }
                    // la puissance maximale disponible correspondra à la valeur prise par la chaudière ou l'appoint assemblage selon le choix fait.

                    m_Q_fou_app_ch = Generateur_Ballon[1].Run_Ecs(
                        this.m_Q_req_app_ch,
                        T_ballon_amont_app_int,
                        aRat_puiDispo);
                }
                else
                {
                    Generateur_Ballon[1].Run_Ecs(
                        this.m_Qreq_sto_app_ch,
                        T_ballon_amont_app_int,
                        aRat_puiDispo);
                }


                Phi_vc_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
                Pmax_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
                Q_cons_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_fou_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Qprelec_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
                Qrest_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Qrest;
                Taux_Charge_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
                Waux_Gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
                this.Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;

                // As for ECS, a series backup does not heat the tank layers. Otherwise the layers
                // receive the backup energy Q_fou_gen_ch.
                if (mtype_appoint == T5_BralaVio_LiMithra_Data.E_type_appoint.appoint_combustion_serie)
                {
                    m_T_bal_ch_fin = m_T_bal_ch_i;
                }
                else
                {
                    // s'il y a une chaudière pour l'appoint
                    this.mBallon.Calcul_temp_fin_ch(Q_fou_gen_ch, m_T_bal_ch_i);
                    m_T_bal_ch_fin = mBallon.T_bal_ch_i;
                }

                 // Records the step in which heating ran, so that Run_Ecs skips its own
                 // heating-tank update on the following step.
                 this.Run_ch_hmoins1 = this.Pastemps.Valeur;




             
                // calcul bonus subit

                // calcul taux de charge pour savoir si on a encore de l'appoint disponible après les besoins ECS + chauffage

                // PAC fait un maximum de
                this.m_taux_charge_PAC = m_taux_charge_ch + m_taux_charge_ECS;

                // on charge la PAC au maximum avec les besoins ECS + Ch
                this.m_P_conso_PAC = m_P_conso_PAC_ch + m_conso1;

                if (m_taux_charge_PAC < 1 && m_PV_prod > m_P_conso_PAC)
                {
                    this.mBallon.calc_puiss_requise_base1_bonus(m_T_ballon_fin);
                    this.m_Puissance_base_requise1_bonus = mBallon.Puissance_base_requise_bonus;
                    this.m_T_aval_PAC = m_T_ballon_fin[1];
                    mPAC.calcul_conso_PAC(
                        m_T_amont_PAC,
                        m_T_aval_PAC);
                    this.m_COP1_bonus = mPAC.COP_pc;

                    this.m_P_fournie_PAC_ECS_bonus = Math.Min(m_Puissance_base_requise1_bonus, (m_PV_prod - m_P_conso_PAC) * m_COP1_bonus);
                    // Approx des conso de la PAC solaire (1er ordre)
                    this.m_P_conso_PAC_ECS_bonus = this.m_P_fournie_PAC_ECS_bonus / m_COP1_bonus;
                    // calcul du taux de charge progressif pour eviter les temperature trop élevé dans le ballon, pour chaque HX
                    this.mBallon.Apport_puissance(
                        1,
                        this.m_P_fournie_PAC_ECS_bonus);
                    this.m_Apport_base[1] = this.mBallon.Apport[1];

                    this.mBallon.Calcul_temp_fin_bonus(
                        m_T_ballon_fin,
                        m_Apport_base);

                    this.m_T_ballon_fin = mBallon.T_ballon_i_bonus;

                    // calcul des températures de fluides dans HX et de la récup d'enegie atteinte

                    this.m_T_avt_boucle_solaire = this.m_T_sortie_HX_PAC;

                    // Apel calcul_boucle_solaire2_bonus - Cette sous procedure calcul les valeurs
                    // de la temperature du fluide à la sortie du capteur et en amont du compresseur
                    //       lors de la recharge du ballon avec la Puissance_base_requise1_bonus
                    mBoucle_solaire.Calcul_boucle_solaire2(
                        Isr_star,
                        m_T_avt_boucle_solaire,
                        1);

                    // m_T_out_capt, m_T_amont_PAC et m_T_amont_3way
                    this.m_T_out_capt_charge_ECS_bonus = this.mBoucle_solaire.teta_m_i;
                    this.m_T_amont_PAC = Math.Min(m_T_out_capt_charge_ECS_bonus, Teta_consigne_PAC_solaire);

                    // puissance genérée par la pac solaire sur le ballon ecs, pour connaitre le la part de la puissance acc qui peut aller chauffer le ballon ECS
                    this.mPAC.calcul_conso_PAC(
                        m_T_amont_PAC,
                        m_T_aval_PAC);

                    this.m_P_base_bonus = mPAC.P_fou_pc;

                    // on en déduit le taux de charge apporté par l'appoint, qui approxime le ratio de la puissance accumulée envoyée pour chauffer ECS en haut
                    // par rapport à ce qui est envoyé pour chauffer l'ECS en bas, pour proportionner la puissance auxiliaire consommée
                    this.m_taux_charge_ECS_bonus = m_Puissance_base_requise1_bonus / m_P_base_bonus;

                    // après les besoins ballon ecs on voit ce qu'il reste de capacité de la PAC en charge partielle
                    this.m_taux_charge_PAC = m_taux_charge_ch + m_taux_charge_ECS + m_taux_charge_ECS_bonus;

                    if (m_taux_charge_PAC < 1)
                    {
                        this.mBallon.calc_puiss_requise_base_ch_bonus(m_T_bal_ch_fin);
                        this.m_Puissance_base_requise_ch_bonus = mBallon.Puissance_base_requise_ch_bonus;
                        this.m_T_aval_PAC = m_T_bal_ch_fin[1];
                        mPAC.calcul_conso_PAC(
                            m_T_amont_PAC,
                            m_T_aval_PAC);
                        this.m_COP_ch_bonus = mPAC.COP_pc;

                        // The heating bonus uses the PV surplus left after the ECS bonus. For
                        // example, PV 3 kW, input 1.2 kW, ECS bonus input 0.8 kW and m_COP1_bonus
                        // 3 give Min(required, 3 kW). Its input is then taken with the heating
                        // bonus COP.
                        this.m_P_fournie_PAC_ch_bonus = Math.Min(m_Puissance_base_requise_ch_bonus, (m_PV_prod - m_P_conso_PAC - m_P_conso_PAC_ECS_bonus) * m_COP1_bonus);
                        // Approx des conso de la PAC solaire (1er ordre)
                        this.m_P_conso_PAC_ch_bonus = this.m_P_fournie_PAC_ch_bonus / m_COP_ch_bonus;
                        // calcul du taux de charge progressif pour eviter les temperature trop élevé dans le ballon, pour chaque HX
                        this.mBallon.Apport_puissance_ch(
                            1,
                            this.m_P_fournie_PAC_ch_bonus);
                        this.m_Apport_base_ch[1] = this.mBallon.Apport_ch[1];

                        this.mBallon.Calcul_temp_fin_ch_bonus(
                            m_T_bal_ch_fin,
                            m_Apport_base_ch);

                        this.m_T_bal_ch_fin = mBallon.T_bal_ch_i_bonus;

                        // calcul des températures de fluides dans HX et de la récup d'enegie atteinte

                        this.m_T_avt_boucle_solaire = this.m_T_sortie_HX_PAC;

                        // Apel calcul_boucle_solaire2_bonus - Cette sous procedure calcul les valeurs
                        // de la temperature du fluide à la sortie du capteur et en amont du compresseur
                        //       lors de la recharge du ballon avec la Puissance_base_requise1_bonus
                        mBoucle_solaire.Calcul_boucle_solaire2(
                            Isr_star,
                            m_T_avt_boucle_solaire,
                            1);

                        // m_T_out_capt, m_T_amont_PAC et m_T_amont_3way
                        this.m_T_out_capt_charge_ch_bonus = this.mBoucle_solaire.teta_m_i;
                        this.m_T_amont_PAC = Math.Min(m_T_out_capt_charge_ch_bonus, Teta_consigne_PAC_solaire);

                        // puissance genérée par la pac solaire sur le ballon ecs, pour connaitre le la part de la puissance acc qui peut aller chauffer le ballon ECS
                        this.mPAC.calcul_conso_PAC(
                            m_T_amont_PAC,
                            m_T_aval_PAC);

                        this.m_P_base_bonus_ch = mPAC.P_fou_pc;

                        // on en déduit le taux de charge apporté par l'appoint, qui approxime le ratio de la puissance accumulée envoyée pour chauffer ECS en haut
                        // par rapport à ce qui est envoyé pour chauffer l'ECS en bas, pour proportionner la puissance auxiliaire consommée                            
                        this.m_taux_charge_ch_bonus = m_Puissance_base_requise_ch_bonus / m_P_base_bonus_ch;
                    }
                }
                #endregion


            }
            else
            {
                #region nouveau calcul chauffage premier cas

                this.m_Q_req_app_ch = Besoin_ch;
                aTheta_aval = teta_aval_ch; // la temperature de depart ballon = temperature de sortie chaudiere
                this.m_taux_charge_ch = 1; // poussée à 100% par le moteur

                // la puissance maximale disponible correspondra à la valeur prise par la chaudière
                this.m_Q_fou_app_ch = Generateur_Ballon[1].Run_Ch(
                            m_Q_req_app_ch,
                            aTheta_aval,
                            aRat_puiDispo);

                Phi_vc_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
                Pmax_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
                Q_cons_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_fou_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Qprelec_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
                Qrest_gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Qrest;
                Taux_Charge_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
                Waux_Gen_ch = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
                this.Id_En_Gen = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;
                #endregion


            }

            // The heat exchanger outlet is saved for the next hour's solar loop start.
            this.m_T_sortie_HX_PAC_hmoins1 = this.m_T_sortie_HX_PAC;
            this.m_T_avt_appt = aTheta_aval;
            // pour les systèmes intégrés, il faut sortir l'énergie électrique
            // consommée par le système chauffage.
            this.m_P_conso_PAC_ch_Final = m_P_conso_PAC_ch + m_P_conso_PAC_ch_bonus;
            this.m_P_fournie_PAC_ch_Final = m_P_fournie_PAC_ch + m_P_fournie_PAC_ch_bonus;
            // Loop auxiliaries for the heating bonus scale with its load fraction.
            this.m_aux_ch_bonus = m_taux_charge_ch_bonus * this.mBoucle_solaire.W_aux_boucle_solaire;
            #endregion



            #region Calcul consommation
            // Calcul des consommation electriques


            // conversion energie primaire kWhep conso - générateur d'appoint ecs

            Q_fou_int = Q_fou_gen_ch * _Data.Rdim;

            // ------ Energie finale du poste chauffage - pour l'étiquette de sortie énergie
            // La quantité d'énergie fournie au logement a été calculée pour ECS et ainsi 
            // mise en mémoire pour le système de chauffage.
            // Elle varie suivant la valeur du taux de charge ECS imposé par le poste_Production ECS

            Q_cons_ch = (Q_cons_gen_ch + this.m_P_conso_PAC_ch_Final) * _Data.Rdim;


            // donc pour le chauffage, je prends les valeurs assemb ch en sorties
            // q_rest est en réalité automatiquement déterminé par le moteur du poste de distribution.
            // Car il lui ai envoyé Qprelec et Qrest, donc il connait les besoins envoyés par les auxilaires
            // du poste et fourni ici par le généarateur chaudière qui est dans l'assemblage
            Qprelec_int = Qprelec_gen_ch * _Data.Rdim;

            // Qrest comes only from generator 1 here; the distribution stage uses it.
            this.Qrest_ch = Qrest_gen_ch * _Data.Rdim;

            // Energie utile du poste (calcée par l'extension pour les systemes integres)
            double Q_furn = (Q_fou_gen_ch + this.m_P_fournie_PAC_ch_Final) * _Data.Rdim;


            // sorties (pour le chauffage seulement) pour qIntrant et QRest sont calcule par le poste de distribution
            // Ils sont connus au niveau de la distribution car la distribution intervient 
            // après la régulation à l'insu de la gestion des générateurs.



            double Taux_Charge1 = Taux_Charge_ch;
            Phi_vc1 = Phi_vc_gen_ch * _Data.Rdim;

            // Heating auxiliaries = generator 1 auxiliaries + loop auxiliaries for base and bonus
            // + capture auxiliaries, × Rdim.
            this.Waux_Pro_ch = (Waux_Gen_ch + this.m_aux_ch + this.m_aux_ch_bonus + m_aux_captage_ch) * _Data.Rdim;

            // ------ Calcul des énergie auxiliaire suivant sages 1955
            // Puissance fixe (pompes) exprimée en Watt ici

            // ------ Puissance des pompes
            // copie du ballon : on met à jour les variables d'état 
            // hmoins1 à partir des valeurs ballon calculée jusqu'ici 

            this.m_marche_base_ch_h_moins1 = this.m_marche_base_ch;
            this.Pmax = Pmax_gen_ch;

            this.Q_cons = Q_cons_ch;
            this.Q_fou = Q_furn;
            this.Qprelec = Qprelec_int;
            this.Qrest = Qrest_ch;
            this.Taux_Charge = Taux_Charge1;
            this.Phi_vc = Phi_vc1;
            this.Waux_Pro = Waux_Pro_ch;

            this.Waux_Pro_ch_cumul = this.Waux_Pro_ch_cumul + (Waux_Pro_ch / 1000) * 2.58;

            this.Q_Cef_Ch[this.Id_En_Gen] = this.Q_cons_gen_ch;

            // Same split as on the ECS side: electric backup puts everything under electricity,
            // while fuel backup leaves only heat pump input and auxiliaries under electricity.
            if (this.Id_En_Gen == RT_Types_Energies.Electricite)
            {
                //ValeurCEF_fondamental = 2.58
                this.Q_Cef_Ch[RT_Types_Energies.Electricite] =
                    this.Q_cons_ch +    // Quté conso ECS
                    this.Waux_Pro_ch;          // consommation auxiliaire
                //Appoint chauffage éventuel

                this.Q_cons_ch_cumul = this.Q_cons_ch_cumul + (
                  2.58d * (Q_cons_ch / (1000d))); // Q_cons_ecs
            }
            else
            {
                this.Q_Cef_Ch[RT_Types_Energies.Electricite] =
                        this.m_P_conso_PAC_ch_Final * _Data.Rdim +
                        this.Waux_Pro_ch;       // Conso auxliaires

                this.Q_cons_ch_cumul = this.Q_cons_ch_cumul + (
                2.58 * m_P_conso_PAC_ch_Final * this._Data.Rdim +        // Conso ECS + Conso Appoint chaudière 
                Q_cons_gen_ch * _Data.Rdim) / 1000d;

            }


            // This is handed to the next Run_Ecs, which adds it to the ECS heat pump consumption
            // and then resets it. That makes the bonus computed during chauffage count as ECS
            // consumption.
            this.Q_conso_ecs_bonus_hmoins1 = this.m_P_conso_PAC_ECS_bonus;

            // Returns only the backup energy delivered for heating × Rdim; heat pump heat appears
            // in Q_fou instead.
            return Q_fou_int;

            #endregion
        }
              
        #endregion
    }
}
