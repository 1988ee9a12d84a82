using System;
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Air-handling unit model. Init picks the operating mode and computes mass flows. Run follows
    /// the air through the extract ducts, exchanger, mixing box, supply fan, coils, humidifiers and
    /// supply ducts. The Part II methods redo the chain on the *_recalc fields at boost flow when
    /// the vents report heating or cooling needs. Extract-side flows are handled as negative
    /// values.
    /// </summary>
    internal class COMETH_Ventilation_Mecanique_Lorvolia : COMETH_Ventilation_Mecanique
    {
        #region Champs spécifiques à la ventilation mécanique (pour l'instant seule la ventilation naturelle est programmée)

        #region Champs protected

        protected E_Type_Regulation m_Type_Regul_AN;         // Régulation air neuf
        protected double m_C_air_repris;                     // Débit massique total d'air réalité au niveau des bouches-conduits

        protected double gn;

        protected static double m_Pel { get; } = 0.8;
        protected const double m_Ca = 1006;                 // Capacité thermique massique de l'air (J/(kg.K))
        protected static double Cpa { get; } = 1006;        // Capacité thermique massique de l'air (J/(kg.K)) pour le DI local air int
        protected static double Cpv { get; } = 1830;        // Capacité thermique massique de l'eau à l'état gazeux (J/(kg.K))
        protected static double Cpe { get; } = 4180;        // Capacité thermique massique de l'eau (J/(kg.K)) pour le DI local air int
        protected const double m_Theta_ref = 20;            // température de référence (°C)
        /// <summary>
        /// 351.6 / (273 + 20) gives the same 1.2 kg/m³ in the density expressions.
        /// </summary>
        protected const double m_Rho_ref = 1.2;             // Masse volumique de l'air (en kg/m3) à 20°C pour passer du débit massique au débit volumique
        /// <summary>
        /// Cap applied to an unjustified exchanger effectiveness.
        /// </summary>
        protected const double m_Epsilon_util_max = 0.5;    // Efficacité utile maximale
        protected const double m_dP = 80;                   // Delta pression des ventilateurs en (Pa)
        /// <summary>
        /// m_L / Cpa = 2486.08 K per kg/kg; this ratio also appears as a literal in the extract
        /// humidifier steps.
        /// </summary>
        protected const double m_L = 2.501e6;               // Chaleur latente de vaporisation à 0°C (J/kg)
        /// <summary>
        /// Also used as the share of fan power turned into air heat, and as the factor on an
        /// unjustified exchanger effectiveness.
        /// </summary>
        protected const double m_Rendement_el_vent = 0.8;   // Electrique des ventilateurs
        #endregion

        #region Propriétés publiques
        public double Q_recup_echangeur_ventil = 0;
        public double E_batt_ch { get; set; }
        public double E_batt_fr { get; set; }
        #endregion

        #endregion

        #region Reference des données d'entrée en général (données de calcul)
        protected NORBEMEX_Data_Ventilation_Mecanique IData_Entree { get; }
        #endregion

        #region Propriétés virtuelles
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection { get; set; }
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection { get; set; }
        #endregion
        #region Méthodes virtuelles

        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> Dict = new Dictionary<RT_Poste_Conso_Ventil, double>();
            return Dict;
        }
        #endregion

        #region Propriétés publiques spécifiques

        public RT_Type_Ven_Meca Type_Ventilation_Mecanique { get; set; }
        public RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; set; }
        public RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; set; }
        public double Pch { get; set; }
        public double Pfr { get; set; }
        #endregion

        #region Propriétés protégées spécifiques

        protected COMETH_Groupe_Collection Groupes_connectes { get; set; } = new COMETH_Groupe_Collection();
        protected List<COMETH_Base_Ventilation_Mecanique> m_COMETH_Base_Ventilation_Mecanique_connectes { get; set; } = new List<COMETH_Base_Ventilation_Mecanique>();
        protected COMETH_Puits_Climatique m_COMETH_Puits_Climatique_connecte { get; set; }
        protected COMETH_Puits_Hydraulique m_COMETH_Puits_Hydraulique_connecte { get; set; }
        protected bool isRelieGroupeClimatise { get; set; }

        protected double Qm_souf_cond_tot { get; set; }
        protected double Qm_souf_spec_tot { get; set; }

        protected double Qm_air_neuf_tot { get; set; }
        protected double Qm_air_neuf_tot_min { get; set; }

        protected double Qm_rep_cond_tot { get; set; }
        protected double Qm_rep_spec_tot { get; set; }
        protected double Qm_air_extrait { get; set; }

        protected double Qm_eau_pompe_ete { get; set; }
        protected double Qm_eau_pompe_hiver { get; set; }

        protected int Aut_adiab { get; set; }
        /// <summary>
        /// 1 or 0, set from the connected groups at every step.
        /// </summary>
        public int m_Aut_ch { get; set; }                        // Autorisation globale de fonctionnement en chauffage 1 si autorisé, 0 sinon
        public int m_Aut_fr { get; set; }                        // Autorisation de fonctionnement en refroidissement 1 si autorisé, 0 sinon

        protected double Theta_i_base { get; set; }      // consigne de température GV sur T1 saison été (info reçue du groupe)
        double Delta_Theta_i_1 { get; set; }             // Palier de 1RE consigne (surchauffe avec limitation du refroidissement) (info reçue du groupe)
        double Delta_Theta_i_2 { get; set; }             // Palier de 2NDE consigne (sous refroidissement) (info reçue du groupe)

        protected double T_AN { get; set; }                     // Température d'air neuf (°C)
        double m_T_ENC { get; set; }                     // Température seuil chaud du bloc de température d'air neuf (°C)
        double m_T_ENF { get; set; }                     // Température seuil froide du bloc de température d'air neuf (°C)
        protected double m_Taux_AN { get; set; }                // Taux d'air neuf

        double Rho_AN { get; set; }         // Masse volumique de l'air neuf froid sec (en °C/kg ca)
        /// <summary>
        /// Champs permettant d'identifier le cas puit climatique hydraulique ou neutre
        /// </summary>
        int naturePuitConnecte { get; set; }    // =0 Aucun puits connecté, =1 puits climatique, =2 puits hydraulique
        protected double Pvent_rep { get; set; }        // Puissance électrique ventilation reprise en général (W)
        protected double Pvent_souf { get; set; }       // Puissance électrique ventilation soufflage en saison refroidissement (W)

        #endregion

        #region Reference des données d'entrée liées à l'appel de l'ST (données de pilotage)
        /// <summary>
        /// 0 or 1, compared with == 1 in every test.
        /// </summary>
        protected float m_i_vent { get; set; }           // Indicateur 0 = Ventilation mécanique inoccupée ; 1 = Ventilation mécanique occupée
        protected float m_i_vent_1 { get; set; }         // Indicateur ventilation pas h-1
        protected bool m_i_relance { get; set; }         // Indicateur relance
        protected bool m_i_besoins_ch { get; set; }      // Besoin du groupe en chauffage Gtb
        protected bool m_i_besoins_fr { get; set; }      // Besoin du groupe en refroidissement Gtb

        #endregion
        /// <summary>
        /// /// Champs génériques "métier"
        /// </summary>
        #region Champs génériques "métier"

        protected double R_rep_h { get; set; }    // Pourcentage horaire des différentes consignes de température des groupes en période chauffage
        protected double R_souf_h { get; set; }   // Pourcentage horaire des différentes consignes de température des groupes en période refroidissement

        // Variables locales utilisées pour reporter d'une zone / d'un groupe à l'autre des résultats intermédiaires
        protected double Theta_extr_1_tot { get; set; } // Température de l'air tout juste repris par les bouches des groupes(°C)
        protected double Theta_extr_2_tot { get; set; } // Température de l'air repris par les ventilateurs des groupes(°C)
        protected double Theta_extr_3_tot { get; set; } // Température de l'air repris traversé par l'air pré-refroidit adiabatiquement des groupes(°C)
        protected double W_extr_1 { get; set; }     // Humidité absolue de l'air tout juste repris par les bouches des groupes(kgeau / kg ms)
        protected double W_extr_2 { get; set; }     // Humidité absolue de l'air repris par les ventilateurs des groupes(kgeau / kg ms)
        protected double W_extr_3 { get; set; }     // Humidité absolue de l'air repris traversé par l'air pré-refroidit adiabatiquement des groupes(kgeau / kg ms)
        protected double W_extr_hum { get; set; }   // Unité : kgeau / kgms

        /// <summary>
        /// 1 when bypassed, 0 otherwise.
        /// </summary>
        protected double Activation_Bypass { get; set; }        // Activation du by-pass de l'échangeur
        protected double Efficacite_Echangeur { get; set; }     // Efficacité de l'échangeur 
        protected double W_ech { get; set; }    // Puissance électrique de l'échangeur (si désactivé alors 0 W sinon P_elec_ech en W)
        protected double Theta_souf_1 { get; set; }     // Température de l'air pré-traité de l'air neuf introduit T°C
        protected double Theta_souf_2 { get; set; }     // Température de l'air à l'aval du ventilateur de soufflage ou à l'amont de la boite de mélange     
        protected double Theta_air_rejete { get; set; }     // Température de l'air rejeté extérieur
        protected double W_souf_1 { get; set; }  // Humidité absolue de l'air
        protected double W_souf_2 { get; set; }  // Humidité absolue de l'air à l'aval du ventilateur de soufflage ou à l'amont de la boite de mélange
        protected double Theta_souf_mel { get; set; }    // Température de l'air en sortie de boite de mélange avant les batteries
        protected double W_souf_mel { get; set; }    // Humidité absolue de l'air en sortie de boite de mélange avant les batteries
        protected double Tau_CH_FR { get; set; } // Taux d'utilisation pour gérer le report de besoin en fonction de la ventilation DAV, tout centrale, bouche DAV ou pas
        protected double Theta_souf_prechaud { get; set; }  // Température de l'air pré-chauffé  
        protected double Theta_cons_prechaud { get; set; }     // Température de consigne de pré-chauffage
        protected double Theta_cons_prefroid { get; set; }     // Température de consigne de pré-refroidissement
        protected double Theta_ex_prechaud { get; set; }       // Température extérieur max pour pré-chauffage
        protected double Theta_ex_prefroid { get; set; }       // Température extérieur min pour pré-refroidissement

        public double Q_prechaud { get; set; }      // Sortie / Puissance de la batterie de pré-chauffage (W)
        public double Q_prefroid { get; set; }      // Sortie / Puissance de la batterie de pré-refroidissement (W)
        protected double W_souf_3 { get; set; } // Humidité absolue de l'air après l'exposition humide en chaud sec
        protected double Theta_souf_3 { get; set; } // Température de l'air après l'exposition humide en chaud sec
        protected double W_cons { get; set; }        // Humidité absolue de consigne en chaud humide
        public double Q_HR { get; set; }        // Puissance consommée par le système d'humidification en hiver
        protected double Theta_air_souffle_tot { get; set; }
        protected double W_air_souffle_tot { get; set; }
        protected double W_vent { get; set; }       // Consommation ventilateurs reprise de tous les groupes (W en 1.5.1.0.0) 
        protected double W_aux_adiab { get; set; }      // Consommation auxiliaires de l'humidificateur adiabatique (pompes)
        protected double W_aux_chaudHR { get; set; }    // Consommation des auxiliaires électriques du chaud humide (pompes)
        protected double Theta_souf_ag { get; set; }       // Température de soufflage air neuf en été, pour la dé-surchauffe pendant la nuit (°C)
        public double W_ag { get; set; }         // Pompes du puits fonctionnant sur T°extérieure pour dé-surchauffe (W)
        public double conso_puit_hydraulique { get; set; }
        #endregion

        #region Recopie des données d'entrée dans des champs TH-V-CA-COMETH spécifiques

        protected E_Type_Humidification_Ete Type_HR_Ete { get; set; }        // Type d'humidificateur utilisé en saison été
        protected bool Is_Prechaud { get; set; }             // Prétraitement de l'air neuf introduit en chauffage actif par CTA
        protected bool Is_Prefroid { get; set; }             // Prétraitement de l'air neuf introduit en refroidissement actif par CTA
        protected double Pvent_base_rep { get; set; }        // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants au ventilateur de TOUTES les bouches (soufflage + reprise) en ventilation de base
        protected double Pvent_base_souf { get; set; }       // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de base
        protected double Pvent_pointe_rep { get; set; }      // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de pointe
        protected double Pvent_pointe_souf { get; set; }     // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de pointe
        protected double Pvent_occ_rep { get; set; }         // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de base ou pointe
        protected double Pvent_inocc_rep { get; set; }       // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en boost
        protected double Pvent_occ_souf { get; set; }        // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de base ou pointe
        protected double Pvent_inocc_souf { get; set; }      // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en boost

        protected double Pvent_rep_ZN_occ { get; set; }      // Puissance du ventilateur de reprise en ventilation de base (W)
        protected double Pvent_rep_ZN_inocc { get; set; }    // Puissance du ventilateur de reprise en ventilation de pointe (W)
        protected double Pvent_rep_CH { get; set; }          // Puissance du ventilateur de reprise en boost (W)
        protected double Pvent_souf_ZN_occ { get; set; }     // Puissance du ventilateur de soufflage en ventilation de base (W)
        protected double Pvent_souf_ZN_inocc { get; set; }   // Puissance du ventilateur de soufflage en ventilation de pointe (W)
        protected double Pvent_souf_CH { get; set; }         // Puissance du ventilateur de soufflage en boost (W)
        public double P_elec_ech { get; set; }        // Puissance de l'échangeur électrique
        protected bool Is_ByPass { get; set; }               // 1 ou 0 selon que l'échangeur de ventilation avec bypass a en ou pas
        protected bool Is_Antigel { get; set; }              // Parametre pour savoir si l'antigel est actif ou pas
        protected E_Type_Humidification Type_Humidification { get; set; }       // Type d'humidificateur chaud humide (adiabatique, vapeur ou niveau autonome)
        protected bool Is_ChaudHR { get; set; }              // 1 ou 0 selon que la centrale possède ou pas d'humidification en chaud humide
        protected double Rendement_Humidificateur_Ete { get; set; }       // Rendement de l'humidificateur adiabatique
        protected double Theta_dim_fr { get; set; }      // température de dimensionnement des batteries froides (°C)
        protected RT_Type_Echangeur_Ventilation Type_Echangeur { get; set; }           // Type d'Echangeur
        RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; set; }     // Type d'Echangeur : détaillé : 0 = Ecoulements à contre-courant; 1 = Ecoulements à courants parallèles; 2 = Ecoulements à courants croisés avec les deux fluides brassés 
        double T_ext_bp_hiver { get; set; }              // Température en dessous de laquelle l'enclenchement du by-pass en hiver est forcé
        double T_int_bp_hiver { get; set; }              // Température en dessous de laquelle l'enclenchement du by-pass en hiver est forcé
        double T_ext_bp_ete { get; set; }                // Température au dessus de laquelle l'enclenchement du by-pass en été est forcé
        double T_int_bp_ete { get; set; }                // Température au dessus de laquelle l'enclenchement du by-pass en été est forcé

        RE2020.RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get; set; }     // Certificat d'éfficacité de l'échangeur air-air

        public RE2020.RT_Statut_Regulation_Antigel Statut_Regulation_Antigel { get; set; }     // Statut de régulation de l'antigel
        public double T_sec_h_rep_LIM { get; set; }      // Période pendant laquelle on a pu observer 3°C pendant un temps cumul de 6h (°C)
        protected double Epsilon_t { get; set; }         // Efficacité thermique de l'échnageur air/air
        protected double UA { get; set; }      // Données produit d'échangeur pour le cas détaillé échangeur double flux (W/K)
        protected bool IsPartieII { get; set; }      // En cas de besoin on fait le calcul pour les systèmes en partie II. IsPartieII

        protected double P_ZN_h { get; set; }    // puissance des déperditions à atteindre si besoins

        protected double Qm_souf_cond_tot_recalc { get; set; }
        protected double Qm_souf_spec_tot_recalc { get; set; }
        protected double Qm_air_neuf_tot_recalc { get; set; }
        protected double Qm_air_neuf_tot_min_recalc { get; set; }
        protected double m_Taux_AN_recalc { get; set; }
        protected double Qm_rep_cond_tot_recalc { get; set; }
        protected double Qm_rep_spec_tot_recalc { get; set; }
        protected double Qm_air_extrait_recalc { get; set; }
        protected double Pvent_rep_recalc { get; set; }
        protected double Pvent_souf_recalc { get; set; }

        protected double Theta_extr_1_tot_recalc { get; set; }
        protected double W_extr_1_recalc { get; set; }
        protected double Theta_extr_2_tot_recalc { get; set; }
        protected double W_extr_2_recalc { get; set; }
        protected double W_extr_hum_recalc { get; set; }
        protected double Theta_extr_3_tot_recalc { get; set; }
        protected double W_extr_3_recalc { get; set; }
        protected double Qm_eau_pompe_ete_recalc { get; set; }

        protected double Efficacite_Echangeur_recalc { get; set; }
        protected double W_ech_recalc { get; set; }
        protected double Theta_souf_ag_recalc { get; set; }
        protected double W_ag_recalc { get; set; }
        protected double Theta_souf_1_recalc { get; set; }
        protected double Theta_air_rejete_recalc { get; set; }
        protected double W_souf_1_recalc { get; set; }

        protected double Theta_souf_mel_recalc { get; set; }
        protected double W_souf_mel_recalc { get; set; }

        protected double Theta_souf_2_recalc { get; set; }
        protected double W_souf_2_recalc { get; set; }

        protected double Theta_souf_prechaud_recalc { get; set; }   // Température de l'air pré-chauffé

        public double Q_chaud_recalc { get; set; }        // Sortie / Puissance de la batterie de chauffage (W) /* Utilisée aussi pour charger le puits*/
        protected double W_souf_3_recalc { get; set; }   // Humidité absolue de l'air après l'exposition humide en chaud sec
        protected double Theta_souf_3_recalc { get; set; }   // Température de l'air après l'exposition humide en chaud sec
        protected double Q_HR_recalc { get; set; }  // Puissance consommée par le système d'humidification en hiver
        protected double Qm_eau_pompe_hiver_recalc { get; set; }

        public double Q_froid_recalc { get; set; }        // Sortie / Puissance de la batterie de refroidissement (W) /* Utilisée aussi pour charger le puits*/
        public double Qsys_lat_fr { get; set; }  // Qsys_lat_fr en W
        protected double Theta_air_souffle_tot_recalc { get; set; }
        protected double W_air_souffle_tot_recalc { get; set; }
        /// <summary>
        /// Champs "métier" liées au reports de besoins en données d'entrée
        /// </summary>
        #region Champs "métier" liées au reports de besoins en données d'entrée

        protected double Sum_Qsys_ch { get; set; }
        protected double Sum_Qsys_fr { get; set; }
        protected bool isReport_ch_h_1 { get; set; }
        protected bool isReport_fr_h_1 { get; set; }

        protected double Theta_souf_bouches { get; set; }
        protected double Theta_hum_entree { get; set; }
        protected double W_hum_sortie { get; set; }
        protected double Theta_souf_CH_FR { get; set; }
        protected double W_souf_CH_FR { get; set; }
        private int m_Nbsousdim_DAV_Fr = 0;
        private int m_Nbsousdim_DAV_Fr_h_1 = 0;
        private int m_Nbsousdim_DAV_Ch = 0;
        private int m_Nbsousdim_DAV_Ch_h_1 = 0;


        protected double W_vent_recalc { get; set; }
        protected double W_aux_adiab_recalc { get; set; }
        protected double W_aux_chaudHR_recalc { get; set; }

        protected double T_AN_recalc { get; set; }                     // Température d'air neuf (°c)
        protected double Activation_Bypass_recalc { get; set; }        // Activation du by-pass de l'échangeur
        public double conso_puit_hydraulique_recalc { get; set; }

        #endregion
        #endregion

        #region Implémentation des interfaces (méthodes)
        /// <summary>
        /// With 1 the duct surroundings are at the outdoor temperature; with 0 they would be at the
        /// room temperature.
        /// </summary>
        protected double m_b = 1;            // Coefficient de pondération de la température extérieure
        protected double m_Efficacite_hum = 0.8;    // Efficacité de l'humidificateur adiabatique
        #endregion
        #region Initialisation
        /// <summary>
        /// Keyed by vent Index. The DAV modulation reads the previous step's values from here.
        /// </summary>
        protected Dictionary<double, double> Qm_souf_cond { get; set; } = new Dictionary<double, double>();
        protected Dictionary<double, double> Qm_souf_spec { get; set; } = new Dictionary<double, double>();

        protected Dictionary<double, double> Qm_rep_cond { get; set; } = new Dictionary<double, double>();
        protected Dictionary<double, double> Qm_rep_spec { get; set; } = new Dictionary<double, double>();

        /// <summary>
        /// Starting values used by the DAV flow modulation until two steps of history exist.
        /// </summary>
        protected double Theta_groupe_h_1 { get; set; } = 18;       // Température moyenne du groupe à pas de temps h-1 °C, valeur par défaut 18 °C
        protected double Theta_groupe_h_2 { get; set; } = 18;       // Température moyenne du groupe à pas de temps h-2 °C, valeur par défaut 18 °C

        protected Dictionary<double, double> Theta_extr_1 { get; set; } = new Dictionary<double, double>(); // Température de l'air juste avant les ventilateurs --> Pour les CTA en amont elles correspondent à la prise en compte des pertes de distribution T°C


        protected Dictionary<double, double> Theta_air_souffle { get; set; } = new Dictionary<double, double>();

        protected Dictionary<double, double> W_air_souffle { get; set; } = new Dictionary<double, double>();
        protected Dictionary<double, double> Rho_air_souffle { get; set; } = new Dictionary<double, double>();

        // Dictionaries de calcul
        protected Dictionary<double, double> Qm_souf_cond_recalc { get; set; } = new Dictionary<double, double>();
        protected Dictionary<double, double> Qm_souf_spec_recalc { get; set; } = new Dictionary<double, double>();

        protected Dictionary<double, double> Qm_rep_cond_recalc { get; set; } = new Dictionary<double, double>();
        protected Dictionary<double, double> Qm_rep_spec_recalc { get; set; } = new Dictionary<double, double>();

        protected Dictionary<double, double> Theta_extr_1_recalc { get; set; } = new Dictionary<double, double>(); // Température de l'air juste avant les ventilateurs --> Pour les CTA en amont elles correspondent à la prise en compte des pertes de distribution T°C
        protected Dictionary<double, double> Theta_air_souffle_recalc { get; set; } = new Dictionary<double, double>();

        protected Dictionary<double, double> W_air_souffle_recalc { get; set; } = new Dictionary<double, double>();

        public double Theta_souf_nom_chaud { get; set; } = 25;       // Température d'air neuf de soufflage en chauffage actif   
        public double Theta_souf_nom_froid { get; set; } = 15;       // Température d'air neuf de soufflage en refroidissement actif

        #endregion
        #region Constructeurs 
        public COMETH_Ventilation_Mecanique_Lorvolia(NORBEMEX_Data_Ventilation_Mecanique aNORBEMEX_Data_Ventilation_Mecanique, COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia aData_Sortie_Ventilation_Mecanique_Lorvolia) : base(aData_Sortie_Ventilation_Mecanique_Lorvolia)
        {
            // At the end of each hour, this handler writes the unit's values into the output
            // arrays.
            Cadenceur.OnEndHour += Set_Data_OnEndHourExtra; //Enregistrer en sortie spécifique

            #region A adapter depuis la classe parent pour appliquer le bon constructeur dans la foulée...

            m_Data_Ventilation_Mecanique_sortie = aData_Sortie_Ventilation_Mecanique_Lorvolia;
            IData_Entree = aNORBEMEX_Data_Ventilation_Mecanique;

            #endregion
        }
        #endregion

        #region Méthodes

        /// <summary>
        ///  Prétraitement des données (se fait à la fin de l'init des interfaces)
        /// </summary>
        protected void Prepro_Data_VMC()
        {
            #region Prétraitement des données spécifiques ventilation mécanique

            // The direct cast requires IData_Entree to be a COMETH_Data_Ventilation_Mecanique;
            // anything else throws InvalidCastException.
            Type_Ventilation_Mecanique = ((COMETH_Data_Ventilation_Mecanique)IData_Entree).Type_Ventilation_Mecanique;

            // Three input kinds fill the same fields. Only the DAC and DAV kinds set the ZN/CH fan
            // powers and m_Type_Regul_AN. Only the double-flux kind sets the occupied and
            // unoccupied fan powers.
            if (IData_Entree is NORBEMEX_VMC_Double_Flux A)
            {
                Synchro_Surventil_Puits = A.Synchro_Surventil_Puits;
                Type_eff_echangeur = A.Type_eff_echangeur;
                Pch = A.Pch;
                Pfr = A.Pfr;
                Type_HR_Ete = A.Type_Humidification_Ete;                                                                                            // Type d'humidificateur utilisé en saison été
                Is_Prechaud = A.Is_Prechaud;                                                                                // Prétraiement de l'air neuf introduit en chauffage actif par CTA
                Is_Prefroid = A.Is_Prefroid;                                                                                // Prétraiement de l'air neuf introduit en refroidissement actif par CTA
                Pvent_base_rep = A.Pvent_base_rep;                                                                                 // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants au ventilateur de TOUTES les bouches (soufflage + reprise) en ventilation de base
                Pvent_base_souf = A.Pvent_base_souf;                                                                           // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de base
                Pvent_pointe_rep = A.Pvent_pointe_rep;                                                                           // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de pointe
                Pvent_pointe_souf = A.Pvent_pointe_souf;                                                                               // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de pointe
                Pvent_occ_rep = A.Pvent_occ_rep;                                                                                   // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de base ou pointe
                Pvent_inocc_rep = A.Pvent_inocc_rep;                                                                               // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en boost
                Pvent_occ_souf = A.Pvent_occ_souf;                                                                                 // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de base ou pointe
                Pvent_inocc_souf = A.Pvent_inocc_souf;                                                                              // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en boost
                Epsilon_t = A.Efficacite_Echangeur_saisie;                                                                                    // EFF_ECH Efficacité thermique de l'échnageur air/air
                m_T_ENC = A.T_ENC;              // Température seuil chaud du bloc de température d'air neuf (°C)
                m_T_ENF = A.T_ENF;              // Température seuil froide du bloc de température d'air neuf (°C)
                Theta_cons_prechaud = A.Theta_cons_prechaud;                                                                        // Température de consigne de pré-chauffage
                Theta_cons_prefroid = A.Theta_cons_prefroid;                                                                        // Température de consigne de pré-refroidissement
                Theta_ex_prechaud = A.Theta_ex_prechaud;                                                                          // Température extérieur max pour pré-chauffage
                Theta_ex_prefroid = A.Theta_ex_prefroid;                                                                          // Température extérieur min pour pré-refroidissement
                Theta_i_base = A.Theta_i_base;              // Consigne de température GV sur T1 saison été (°C)
                Delta_Theta_i_1 = A.Delta_Theta_i_1;          // Palier de 1RE consigne (surchauffe avec limitation du refroidissement) (°C)
                Delta_Theta_i_2 = A.Delta_Theta_i_2;          // Palier de 2NDE consigne (sous refroidissement) (°C)
                m_Is_Rafnoc = A.Is_Rafnoc;                                                                                       // Rafnoc oui ou non
                Is_ByPass = A.Is_ByPass;                                                                                        // 1 ou 0 selon que l'échangeur de ventilation avec bypass a en ou pas
                Is_Antigel = A.Is_Antigel;                                                                                       // Parametre pour savoir si l'anti-gel est actif ou pas
                Type_Humidification = A.Type_Humidification;                                                                         // Type d'humidificateur chaud humide (adiabatique, vapeur ou niveau autonome)
                Is_ChaudHR = A.Is_ChaudHR;                                                                                       // 1 ou 0 selon que la centrale possède ou pas d'humidification en chaud humide
                Rendement_Humidificateur_Ete = A.Rendement_Humidificateur_Ete;                                                                           // Rendement de l'humidificateur adiabatique
                Theta_dim_fr = A.Theta_dim_fr;                                                                               // température de dimensionnement des batteries froides (°C)     
                P_elec_ech = A.P_elec_ech;                                                                                       // Puissance de l'échangeur électrique
                Type_Echangeur = A.Type_Echangeur;                                                                                // Type d'Echangeur 
                Type_Echangeur_Detaille = A.Type_Echangeur_Detaille;                                                                // Type d'Echangeur : détaillé : 0 = Ecoulements à contre-courant; 1 = Ecoulements à courants parallèles; 2 = Ecoulements à courants croisés avec les deux fluides brassés 
                T_ext_bp_hiver = A.T_ext_bp_hiver;                                                                                   // Température en dessous de laquelle l'enclenchement du by-pass en hiver est forcé
                T_ext_bp_ete = A.T_ext_bp_ete;                                                                                     // Température au dessus de laquelle l'enclenchement du by-pass en été est forcé
                T_int_bp_hiver = A.T_int_bp_hiver;                                                                                   // Température en dessous de laquelle l'enclenchement du by-pass en hiver est forcé
                T_int_bp_ete = A.T_int_bp_ete;                                                                                     // Température au dessus de laquelle l'enclenchement du by-pass en été est forcé
                Certificat_Efficacite_Echangeur = A.Certificat_Efficacite_Echangeur;                                                               // Certificat d'éfficacité de l'échangeur air-air
                Statut_Regulation_Antigel = A.Statut_Regulation_Antigel;                                                                       // Statut de régulation de l'anti-gel
                T_sec_h_rep_LIM = A.T_sec_h_rep_LIM;                                                                               // Période pendant laquelle on a pu observer 3°C pendant un temps cumul de 6h (°C)
                W_cons = A.W_cons;                                                                                           // Humidité absolue de consigne en chaud humide
                UA = A.UA;                                                                                       // Données produit d'échangeur pour le cas détaillé échangeur double flux (W/K)
            }
            else if (IData_Entree is NORBEMEX_Centrale_Double_Flux_DAC B)
            {
                Synchro_Surventil_Puits = B.Synchro_Surventil_Puits;
                Type_eff_echangeur = B.Type_eff_echangeur;
                Pch = B.Pch;
                Pfr = B.Pfr;
                Theta_ex_prechaud = B.T_ex_prechaud;
                Theta_ex_prefroid = B.T_ex_prefroid;
                Type_HR_Ete = B.Type_Humidification_Ete;                                                                                            // Type d'humidificateur utilisé en saison été
                Is_Prechaud = B.Is_Prechaud;                                                                                // Prétraiement de l'air neuf introduit en chauffage actif par CTA
                Is_Prefroid = B.Is_Prefroid;                                                                                // Prétraiement de l'air neuf introduit en refroidissement actif par CTA
                Pvent_base_rep = B.Pvent_base_rep;                                                                                 // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants au ventilateur de TOUTES les bouches (soufflage + reprise) en ventilation de base
                Pvent_base_souf = B.Pvent_base_souf;                                                                           // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de base
                Pvent_pointe_rep = B.Pvent_pointe_rep;                                                                           // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de pointe
                Pvent_pointe_souf = B.Pvent_pointe_souf;                                                                               // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de pointe
                Pvent_souf_ZN_inocc = B.Pvent_souf_ZN_inocc;
                Pvent_souf_ZN_occ = B.Pvent_souf_ZN_occ;
                Pvent_souf_CH = B.Pvent_souf_CH;
                Pvent_rep_ZN_inocc = B.Pvent_rep_ZN_inocc;
                Pvent_rep_ZN_occ = B.Pvent_rep_ZN_occ;
                Pvent_rep_CH = B.Pvent_rep_CH;
                Epsilon_t = B.Efficacite_Echangeur_saisie;                                                                                    // EFF_ECH Efficacité thermique de l'échnageur air/air
                m_T_ENC = B.T_ENC;              // Température seuil chaud du bloc de température d'air neuf (°C)
                m_T_ENF = B.T_ENF;              // Température seuil froide du bloc de température d'air neuf (°C)
                Theta_cons_prechaud = B.Theta_cons_prechaud;                                                                        // Température de consigne de pré-chauffage
                Theta_cons_prefroid = B.Theta_cons_prefroid;                                                                        // Température de consigne de pré-refroidissement
                Theta_ex_prechaud = B.Theta_ex_prechaud;                                                                          // Température extérieur max pour pré-chauffage
                Theta_ex_prefroid = B.Theta_ex_prefroid;                                                                          // Température extérieur min pour pré-refroidissement
                Theta_i_base = B.Theta_i_base;              // Consigne de température GV sur T1 saison été (°C)
                Delta_Theta_i_1 = B.Delta_Theta_i_1;          // Palier de 1RE consigne (surchauffe avec limitation du refroidissement) (°C)
                Delta_Theta_i_2 = B.Delta_Theta_i_2;          // Palier de 2NDE consigne (sous refroidissement) (°C)
                m_Is_Rafnoc = B.Is_Rafnoc;                                                                                       // Rafnoc oui ou non
                Is_ByPass = B.Is_ByPass;                                                                                        // 1 ou 0 selon que l'échangeur de ventilation avec bypass a en ou pas
                Is_Antigel = B.Is_Antigel;                                                                                       // Parametre pour savoir si l'anti-gel est actif ou pas
                Type_Humidification = B.Type_Humidification;                                                                         // Type d'humidificateur chaud humide (adiabatique, vapeur ou niveau autonome)
                Is_ChaudHR = B.Is_ChaudHR;                                                                                       // 1 ou 0 selon que la centrale possède ou pas d'humidification en chaud humide
                Rendement_Humidificateur_Ete = B.Rendement_Humidificateur_Ete;                                                                           // Rendement de l'humidificateur adiabatique
                Theta_dim_fr = B.Theta_dim_fr;                                                                               // température de dimensionnement des batteries froides (°C)     
                P_elec_ech = B.P_elec_ech;                                                                                       // Puissance de l'échangeur électrique
                Type_Echangeur = B.Type_Echangeur;                                                                                // Type d'Echangeur 
                Type_Echangeur_Detaille = B.Type_Echangeur_Detaille;                                                                // Type d'Echangeur : détaillé : 0 = Ecoulements à contre-courant; 1 = Ecoulements à courants parallèles; 2 = Ecoulements à courants croisés avec les deux fluides brassés 
                T_ext_bp_hiver = B.T_ext_bp_hiver;                                                                                   // Température en dessous de laquelle l'enclenchement du by-pass en hiver est forcé
                T_ext_bp_ete = B.T_ext_bp_ete;                                                                                     // Température au dessus de laquelle l'enclenchement du by-pass en été est forcé
                T_int_bp_hiver = B.T_int_bp_hiver;                                                                                   // Température en dessous de laquelle l'enclenchement du by-pass en hiver est forcé
                T_int_bp_ete = B.T_int_bp_ete;                                                                                     // Température au dessus de laquelle l'enclenchement du by-pass en été est forcé
                Certificat_Efficacite_Echangeur = B.Certificat_Efficacite_Echangeur;                                                               // Certificat d'éfficacité de l'échangeur air-air
                Statut_Regulation_Antigel = B.Statut_Regulation_Antigel;                                                                       // Statut de régulation de l'anti-gel
                m_Type_Regul_AN = B.Type_Regulation;
                T_sec_h_rep_LIM = B.T_sec_h_rep_LIM;                                                                               // Température sèche horaire reprise devant lequelle le système est actif 
                W_cons = B.W_cons;                                                                                           // Humidité absolue de consigne en chaud humide
                UA = B.UA;                                                                                       // Données produit d'échangeur pour le cas détaillé échangeur double flux (W/K)
            }
            else if (IData_Entree is NORBEMEX_Centrale_Double_Flux_DAV C)
            {
                Synchro_Surventil_Puits = C.Synchro_Surventil_Puits;
                Type_eff_echangeur = C.Type_eff_echangeur;
                Pch = C.Pch;
                Pfr = C.Pfr;
                Type_HR_Ete = C.Type_Humidification_Ete;                                                                                            // Type d'humidificateur utilisé en saison été
                Is_Prechaud = C.Is_Prechaud;                                                                                // Prétraiement de l'air neuf introduit en chauffage actif par CTA
                Is_Prefroid = C.Is_Prefroid;                                                                                // Prétraiement de l'air neuf introduit en refroidissement actif par CTA
                Pvent_base_rep = C.Pvent_base_rep;                                                                                 // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants au ventilateur de TOUTES les bouches (soufflage + reprise) en ventilation de base
                Pvent_base_souf = C.Pvent_base_souf;                                                                           // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de base
                Pvent_pointe_rep = C.Pvent_pointe_rep;                                                                           // PEff en W pour les ventilateurs de reprise en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de pointe
                Pvent_pointe_souf = C.Pvent_pointe_souf;                                                                               // PEff en W pour les ventilateurs de soufflage en VMC DF OU W correspondants aux ventilateurs de TOUTES les bouches (soufflage + reprise) en ventilation de pointe
                Pvent_souf_ZN_inocc = C.Pvent_souf_ZN_inocc;
                Pvent_souf_ZN_occ = C.Pvent_souf_ZN_occ;
                Pvent_souf_CH = C.Pvent_souf_CH;
                Pvent_rep_ZN_inocc = C.Pvent_rep_ZN_inocc;
                Pvent_rep_ZN_occ = C.Pvent_rep_ZN_occ;
                Pvent_rep_CH = C.Pvent_rep_CH;
                Epsilon_t = C.Efficacite_Echangeur_saisie;                                                                                    // EFF_ECH Efficacité thermique de l'échnageur air/air
                m_T_ENC = C.T_ENC;              // Température seuil chaud du bloc de température d'air neuf (°C)
                m_T_ENF = C.T_ENF;              // Température seuil froide du bloc de température d'air neuf (°C)
                Theta_cons_prechaud = C.Theta_cons_prechaud;                                                                        // Température de consigne de pré-chauffage
                Theta_cons_prefroid = C.Theta_cons_prefroid;                                                                        // Température de consigne de pré-refroidissement
                Theta_ex_prechaud = C.Theta_ex_prechaud;                                                                          // Température extérieur max pour pré-chauffage
                Theta_ex_prefroid = C.Theta_ex_prefroid;                                                                          // Température extérieur min pour pré-refroidissement
                Theta_i_base = C.Theta_i_base;              // Consigne de température GV sur T1 saison été (°C)
                Delta_Theta_i_1 = C.Delta_Theta_i_1;          // Palier de 1RE consigne (surchauffe avec limitation du refroidissement) (°C)
                Delta_Theta_i_2 = C.Delta_Theta_i_2;          // Palier de 2NDE consigne (sous refroidissement) (°C)
                m_Is_Rafnoc = C.Is_Rafnoc;                                                                                       // Rafnoc oui ou non
                Is_ByPass = C.Is_ByPass;                                                                                        // 1 ou 0 selon que l'échangeur de ventilation avec bypass a en ou pas
                Is_Antigel = C.Is_Antigel;                                                                                       // Parametre pour savoir si l'anti-gel est actif ou pas
                Type_Humidification = C.Type_Humidification;                                                                         // Type d'humidificateur chaud humide (adiabatique, vapeur ou niveau autonome)
                Is_ChaudHR = C.Is_ChaudHR;                                                                                       // 1 ou 0 selon que la centrale possède ou pas d'humidification en chaud humide
                Rendement_Humidificateur_Ete = C.Rendement_Humidificateur_Ete;                                                                           // Rendement de l'humidificateur adiabatique
                Theta_dim_fr = C.Theta_dim_fr;                                                                               // température de dimensionnement des batteries froides (°C)     
                P_elec_ech = C.P_elec_ech;                                                                                       // Puissance de l'échangeur électrique
                Type_Echangeur = C.Type_Echangeur;                                                                                // Type d'Echangeur 
                Type_Echangeur_Detaille = C.Type_Echangeur_Detaille;                                                                // Type d'Echangeur : détaillé : 0 = Ecoulements à contre-courant; 1 = Ecoulements à courants parallèles; 2 = Ecoulements à courants croisés avec les deux fluides brassés 
                T_ext_bp_hiver = C.T_ext_bp_hiver;                                                                                   // Température en dessous de laquelle l'enclenchement du by-pass en hiver est forcé
                T_ext_bp_ete = C.T_ext_bp_ete;                                                                                     // Température au dessus de laquelle l'enclenchement du by-pass en été est forcé
                T_int_bp_hiver = C.T_int_bp_hiver;                                                                                   // Température en dessous de laquelle l'enclenchement du by-pass en hiver est forcé
                T_int_bp_ete = C.T_int_bp_ete;                                                                                     // Température au dessus de laquelle l'enclenchement du by-pass en été est forcé
                Certificat_Efficacite_Echangeur = C.Certificat_Efficacite_Echangeur;                                                               // Certificat d'éfficacité de l'échangeur air-air
                Statut_Regulation_Antigel = C.Statut_Regulation_Antigel;                                                                       // Statut de régulation de l'anti-gel
                m_Type_Regul_AN = C.Type_Regulation;
                T_sec_h_rep_LIM = C.T_sec_h_rep_LIM;                                                                               // Température sèche horaire reprise devant lequelle le système est actif 
                W_cons = C.W_cons;                                                                                           // Humidité absolue de consigne en chaud humide
                // UA is read only from the concrete DAV data class; otherwise it keeps its current
                // value.
                if (C is COMETH_Data_Centrale_Double_Flux_DAV CDouble_Flux_DAV)
                {
                    UA = CDouble_Flux_DAV.UA;                                                                                       // Données produit d'échangeur pour le cas détaillé échangeur double flux (W/K)
                }
                // Only DAV inputs replace the default 25 °C and 15 °C nominal supply temperatures.
                Theta_souf_nom_chaud = C.Theta_souf_nom_chaud;       // Température d'air neuf de soufflage en chauffage actif   
                Theta_souf_nom_froid = C.Theta_souf_nom_froid;       // Température d'air neuf de soufflage en refroidissement actif
            }

            #endregion

            #region Extraction des groupes et des ventilateurs

            // Every vent linked to this unit is added, but each group only once, even when several
            // of its vents match.
            foreach (COMETH_Groupe g in ParentZone.Groupe_Collection)
            {
                bool isAdd = false;
                foreach (COMETH_Ventil_Specifique_Base_Repris V in g.Ventil_Specifique_Repris_Collection)
                {
                    if (V.Index_Systeme_Mecanique == this.Index)
                    {
                        Ventil_Specifique_Repris_connectes.Add(V);
                        if (!isAdd)
                        {
                            Groupes_connectes.Add(g);
                            isAdd = true;
                        }
                    }
                }
                foreach (COMETH_Ventil_Specifique_Base_Souffle V in g.Ventil_Specifique_Souffle_Collection)
                {
                    if (V.Index_Systeme_Mecanique == this.Index)
                    {
                        Ventil_Specifique_Souffle_connectes.Add(V);
                        if (!isAdd)
                        {
                            Groupes_connectes.Add(g);
                            isAdd = true;
                        }
                    }
                }
            }

            #endregion
        }

        /// <summary>
        /// 1ere fois que la zone appelle la VMC
        /// 1 seul passage OU changement de typo au cours de la simulation
        /// </summary>
        protected void Prepro_Tests_Coherence_VMC()
        {
            // Bloc de test de cohérence
            #region Bloc de test des incompatibilité
            int nbPuit = 0;
            naturePuitConnecte = 0;
            foreach (COMETH_Puits_Climatique puit in ParentZone.Puits_Climatique_Collection)
            {
                foreach (IMoteur_Ventilation_Mecanique Ventilation_Mecanique in puit.Ventilation_Mecanique_Collection)
                {
                    if (((COMETH_Ventilation_Mecanique)Ventilation_Mecanique).Index == Index)
                    {
                        naturePuitConnecte = 1;
                        m_COMETH_Puits_Climatique_connecte = puit;
                        nbPuit++;
                    }
                }

            }
            foreach (COMETH_Puits_Hydraulique puit in ParentZone.Puits_Hydraulique_Collection)
            {
                foreach (COMETH_Base_Ventilation_Mecanique Ventilation_Mecanique in puit.Ventilation_Mecanique_Collection)
                {
                    if (((COMETH_Ventilation_Mecanique)(object)Ventilation_Mecanique).Index == Index)
                    {
                        naturePuitConnecte = 2;
                        m_COMETH_Puits_Hydraulique_connecte = puit;
                        nbPuit++;
                    }
                }
            }
            // A count above one throws, whether the wells are climatic or hydraulic.
            if (nbPuit > 1) { throw new Exception("Il ne peut y avoir simulatanement plus de 2 puits hydrauliques ou climatiques liés à une même ventilation !"); }
            // A pre-cooling coil and direct evaporative cooling cannot share a unit.
            if (Is_Prefroid && Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct) { throw new Exception("Il n'est pas possible de définir une fonction de (pré)refroidissement et une fonction de rafraichissement évaporatif direct dans la même centrale de traitement d'air."); }
            isRelieGroupeClimatise = false;
            foreach (COMETH_Groupe G in Groupes_connectes)
            {
                if (G.Is_climatise) { isRelieGroupeClimatise = true; break; }
            }
            // A pre-cooling coil requires at least one climatised group, except in Th_DC
            // calculation mode.
            if (Is_Prefroid && isRelieGroupeClimatise == false && Climat.Mode.Valeur != E_Mode_de_calcul.Th_DC)
            {
                throw new Exception("Une centrale de traitement d'air ne peut contenir de batterie de (pré)refroidissement que si elle est reliée à au moins un groupe climatisé.");
            }
            #endregion
        }
        /// <summary>
        /// 1ere fois que la zone appelle la VMC
        /// 1 seul passage OU changement de typo au cours de la simulation
        /// </summary>
        protected void Prepro_Calculs_Prealables_VMC()
        {
            double sumCTrulesDABC;
            double sumVentillesDAVC;

            #region Remplacement des PVENT occupé et inoccupé pour le résidentiel
            if (ParentZone.Usage == RT_Usage.Maison_individuelle || ParentZone.Usage == RT_Usage.Residentiel_collectif)
            {
                double pVentilleUGDMax = 0;
                foreach (COMETH_Ventil_Specifique_Base_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
                {
                    if (Vent_Spec_Rep.Dugd > pVentilleUGDMax) { pVentilleUGDMax = Vent_Spec_Rep.Dugd; }
                }
                foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souff in Ventil_Specifique_Souffle_connectes)
                {
                    if (Vent_Spec_Souff.Dugd > pVentilleUGDMax) { pVentilleUGDMax = Vent_Spec_Souff.Dugd; }
                }
                // In residential use, occupied and unoccupied powers become one average. It
                // weights peak power by the largest Dugd of the connected vents over a 168-hour
                // week. Example: Dugd 14, base 100 W, peak 200 W give (154·100 + 14·200)/168 =
                // 108.3 W. This overwrites the occupied/unoccupied inputs read in Prepro_Data_VMC.
                Pvent_occ_rep = ((168 - pVentilleUGDMax) * Pvent_base_rep + pVentilleUGDMax * Pvent_pointe_rep) / 168;
                Pvent_inocc_rep = Pvent_occ_rep;
                Pvent_occ_souf = ((168 - pVentilleUGDMax) * Pvent_base_souf + pVentilleUGDMax * Pvent_pointe_souf) / 168;
                Pvent_inocc_souf = Pvent_occ_souf;
            }
            #endregion

            #region Bloc de calcul de la correction de l'efficacité de l'échangeur
            if (Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                // A justified effectiveness keeps 90 % of the entered value. Example: 0.85 becomes
                // 0.765. Prepro_Data_VMC runs first and reloads the entered value, so the factor
                // is applied once per pass.
                Epsilon_t = 0.9 * Epsilon_t;
            }
            else if (Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Declaree)
            {
                double eps_ut_max = m_Epsilon_util_max;
                // An unjustified effectiveness becomes 0.8 times the entered value, capped at
                // m_Epsilon_util_max. Example: 0.85 gives min(0.5, 0.68) = 0.5, and 0.55 gives
                // 0.44. Any other certificate value leaves Epsilon_t as entered.
                Epsilon_t = System.Math.Min(eps_ut_max, m_Rendement_el_vent * Epsilon_t);
            }

            #endregion

            #region Phase de remplacement des batteries Pch > 0 et Pfr > 0
            sumCTrulesDABC = 0;
            sumVentillesDAVC = 0;
            foreach (IMoteur_Ventil_Specifique_Souffle Vent_Spec_Souf in Ventil_Specifique_Soufflage_Collection)
            {
                if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
                {
                    // Sizing flow per supply vent: table entry 1 for double-flux units, entry 2
                    // for the others, times 1.22.
                    sumCTrulesDABC += 1.22 * ((COMETH_Ventil_Specifique_Souffle)Vent_Spec_Souf).Qv_souf_cond_tab[1];
                }
                else
                {
                    sumCTrulesDABC += 1.22 * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_cond_tab[2];
                }
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
                    {
                        sumVentillesDAVC += 1.22 * (Vent_Spec_Souf as COMETH_Ventil_Specifique_Souffle).Qv_souf_cond_avec_rafnoc;
                    }
                    else
                    {
                        sumVentillesDAVC += 1.22 * (Vent_Spec_Souf as COMETH_Ventil_Specifique_Souffle_DAV).Qv_souf_cond_avec_rafnoc;
                    }
                }
                else
                {
                    if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
                    {
                        sumVentillesDAVC += 1.22 * ((COMETH_Ventil_Specifique_Souffle)Vent_Spec_Souf).Qv_souf_cond_tab[1];
                    }
                    else
                    {
                        sumVentillesDAVC += 1.22 * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_cond_tab[2];
                    }
                }
            }
            // When overventilation is synchronised with a well, the overventilation flows must
            // reach at least the base flows, or the run stops.
            if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits && sumVentillesDAVC < sumCTrulesDABC)
            {
                throw new RE2020.Core.Exceptions.SimulationException("Centrale de traitement d'air DAC (index: " + Index + "): la centrale possède une fonction de surventilation d'été synchronisée au fonctionnement d'un puits hydraulique. Or, les débits de surventilation des bouches-conduits de cette centrale sont nuls ou inférieurs aux débits de ventilation de base. Corriger la saisie de ces débits.");
            }

            if (Type_eff_echangeur == RT_Type_Efficacite_Echangeur.Valeur_Saisie_Par_Utilisateur)
            {
                // Coil effectiveness from sizing conditions: -10 °C inlet, 1004 J/(kg.K) and the
                // flows summed above. The temperature rise divided by m_Theta_ref (20 K) is the
                // effectiveness. Example: Pch = 10 with a sum of 1.22 gives 10000/(1004·1.22) =
                // 8.16 K, so E_batt_ch = 0.408.
                double Temp_souf_hi = -10 + (Pch * 1000) / (1004 * (sumCTrulesDABC));// La température n'est pas connue : on utilise donc les conditions de dimensionnement
                E_batt_ch = ((Temp_souf_hi - (-10)) / m_Theta_ref);
                // Same for cooling from a 30 °C inlet, using sumVentillesDAVC. With
                // well-synchronised overventilation, that sum holds the overventilation flows.
                // Example: Pfr = 5 with a sum of 1.22 gives 4.08 K, so E_batt_fr = 0.204.
                double Temp_souf_ete = 30 - (Pfr * 1000) / (1004 * (sumVentillesDAVC));// On utilise les conditions de dimensionnement 
                E_batt_fr = (30 - Temp_souf_ete) / m_Theta_ref;
            }
            else if (Type_eff_echangeur == RT_Type_Efficacite_Echangeur.Valeur_Par_Defaut)
            {
                E_batt_ch = 0.65;
                E_batt_fr = 0.65;
            }
            else
            {
                // Only the user-entered value and the imposed 0.65 are handled. Any other type
                // stops the run.
                throw new Exception(string.Format("Type_eff_echangeur_S doit être 0 ou 1 ! Valeur ici : {0}", Type_eff_echangeur));
            }
            #endregion
            #region Phase d'initilisation des variables spécifiques à cet algo 
            // Only the history of the cooling sizing counter is reset here.
            m_Nbsousdim_DAV_Fr_h_1 = 0;
            #endregion
        }

        #region PARTIE I
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 2 - Calcul des besoins des groupes reliés à la centrale
        /// <summary>
        /// Init des paramètres du pas de temps courant. Les reset dans une fonction dédiée permette de se déplacer dans le cadenceur sans recalcul tout
        /// </summary>
        protected void Init_des_parametres_du_pas_de_temps_courant_Partie_I()
        {
            Q_chaud_recalc = 0;
            Q_froid_recalc = 0;
            m_i_rafnoc_active = 0;
            // The previous occupancy has to be saved before m_i_vent is reset. It drives the boost
            // case "off at previous step with a new need".
            m_i_vent_1 = m_i_vent;
            m_i_vent = 0;
            m_i_relance = false;
            m_i_besoins_ch = false;
            m_i_besoins_fr = false;
            foreach (COMETH_Ventil_Specifique_Base_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                // Any connected vent in night overventilation, occupied, restarting or in need
                // sets the unit-wide flag. The loops only set flags and never clear them.
                if (Vent_Spec_Rep.I_rafnoc_active == 1) { m_i_rafnoc_active = 1; }
                if (Vent_Spec_Rep.Ivent[Cadenceur.Htsmd.Valeur] == 1) { m_i_vent = 1; } // Si l'un des groupes du système est occupé alors 
                if (Vent_Spec_Rep.Irelance == true) { m_i_relance = true; }             // Si l'un des groupes du système demande une relance
                if (Vent_Spec_Rep is COMETH_Ventil_Specifique_Repris_DAV vspec_repris)
                {
                    if (vspec_repris.Is_En_Besoin_Chaud == true) { m_i_besoins_ch = true; }  // Si l'un des groupes du système a des besoins en chaud
                    if (vspec_repris.Is_En_Besoin_Froid == true) { m_i_besoins_fr = true; } // Si l'un des groupes du système a des besoins en froid
                }
            }
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souff in Ventil_Specifique_Souffle_connectes)
            {
                if (Vent_Spec_Souff.I_rafnoc_active == 1) { m_i_rafnoc_active = 1; }
                if (Vent_Spec_Souff.Ivent[Cadenceur.Htsmd.Valeur] == 1) { m_i_vent = 1; } // Si l'un des groupes du système est occupé alors 
                if (Vent_Spec_Souff.Irelance == true) { m_i_relance = true; }
                if (Vent_Spec_Souff is COMETH_Ventil_Specifique_Souffle_DAV vspec_souff)
                {
                    if (vspec_souff.Is_En_Besoin_Chaud == true) { m_i_besoins_ch = true; }  // Si l'un des groupes du système a des besoins en chaud
                    if (vspec_souff.Is_En_Besoin_Froid == true) { m_i_besoins_fr = true; }  // Si l'un des groupes du système a des besoins en froid
                }
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 3 - Calcul des modes de fonctionnement saisonniers
        /// <summary>
        /// Calcul des modes de fonctionnement saisonniers
        /// </summary>
        protected void Calcul_Modes_Fonctionnement_Saisonniers_Partie_I()
        {
            foreach (COMETH_Groupe G in Groupes_connectes)
            {
                // Each group overwrites both flags, so with several groups the last one in
                // Groupes_connectes decides. Without a climatised group, cooling authorisation
                // follows Aut_Fr_Pro.
                m_Aut_ch = G.Aut_Ch_Eff;
                if (isRelieGroupeClimatise) { m_Aut_fr = G.Aut_Fr_Eff; }//Modif valeur 12
                else
                {
                    if (G.Aut_Fr_Pro) { m_Aut_fr = 1; }
                    else { m_Aut_fr = 0; }
                }
            }
        }

        private void Calcul_Aut_adiab_Partie_I()
        {
            Aut_adiab = 0;
            // Evaporative cooling is allowed only with cooling authorised, the group above
            // Theta_i_base, and no night overventilation.
            if (m_Aut_fr == 1 && Theta_Groupe() > Theta_i_base && m_i_rafnoc_active == 0)
            {
                Aut_adiab = 1;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 6 - Calcul de la masse volumique de l'air neuf et de l'air repris
        /// <summary>
        /// Calcul de la masse volumique de l'air neuf et de l'air repris
        /// </summary>
        private void Calcul_Masse_Volumique_AN_Et_Air_Repris_Partie_I()
        {
            conso_puit_hydraulique = 0;
            switch (naturePuitConnecte)
            {
                case 0:
                    {
                        T_AN = Climat.Theta_ext.Valeur;
                        break;
                    }
                case 1:
                    {
                        T_AN = m_COMETH_Puits_Climatique_connecte.T_air_out;
                        break;
                    }
                case 2:
                    {
                        // With a hydraulic well, the fresh air moves from the outdoor temperature
                        // toward the water outlet temperature by the fraction E_batt_h. Example:
                        // 30 °C outside, water at 18 °C and E_batt_h = 0.6 give 22.8 °C.
                        T_AN = Climat.Theta_ext.Valeur + m_COMETH_Puits_Hydraulique_connecte.E_batt_h * (m_COMETH_Puits_Hydraulique_connecte.Theta_eau_out_PH - Climat.Theta_ext.Valeur);
                        // This uses Qm_air_neuf_tot as it stands on entry. Called from Init, that
                        // is still the previous step's value, because the fresh-air step runs
                        // later. Run calls this method again once the flows are updated. The
                        // well's electrical power is shared by this unit's part of the well's
                        // total fresh air. Example: 200 W with 0.3 of 1.2 kg/s gives 50 W.
                        conso_puit_hydraulique = m_COMETH_Puits_Hydraulique_connecte.W_PH_elec * (Qm_air_neuf_tot / m_COMETH_Puits_Hydraulique_connecte.qm_air_neuf_total) * 1;//un système
                        break;
                    }
                default: break;
            }
            // Density from temperature: 351.6 / 293 = 1.20 kg/m³ at 20 °C, matching m_Rho_ref. The
            // same expression serves the supply air and Rho_Groupe.
            Rho_AN = 351.6 / (273 + T_AN);
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 7 - Calcul des débits massiques d'air soufflé extraits par les bouches (conduites)
        /// <summary>
        /// Calcul des débits massiques d'air soufflé extraits par les bouches (conduites)
        /// </summary>
        protected void Calcul_Debits_Massiques_Souf_Partie_I()
        {
            Qm_souf_cond_tot = 0;
            Qm_souf_spec_tot = 0;
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                double Qm_souf_cond_resu = 0;
                if (Vent_Spec_Souf.I_rafnoc_active == 1) // Cas où l'une des bouches des groupes asservis reliés à la centrale est en mode rafnoc
                {
                    if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
                    {
                        Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((Vent_Spec_Souf as COMETH_Ventil_Specifique_Souffle).Qv_souf_cond_avec_rafnoc);
                    }
                    else
                    {
                        Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((Vent_Spec_Souf as COMETH_Ventil_Specifique_Souffle_DAV).Qv_souf_cond_avec_rafnoc);
                    }
                }
                if (m_i_rafnoc_active == 0) // Cas où NO des bouches des groupes asservis reliés à la centrale est en mode rafnoc
                {
                    if ((Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux))
                    {
                        Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * Vent_Spec_Souf.Qv_souf_cond;
                    }
                    if ((Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC))
                    {
                        // Boost condition, repeated in the extract flow, fan power and Part II
                        // tests. It holds when a group is occupied, a restart is requested, or the
                        // unit was off at the previous step (m_i_vent_1 = 0) and now has a heating
                        // or cooling need. Otherwise the unit runs at ZN flow. The copies have to
                        // stay identical so that supply, extract and fan power switch together.
                        if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                        {
                            Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_CH_cond;// Groupe occupé ou relancé => fonctionnement boost
                        }
                        else
                        {
                            Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond;    // Groupe inoccupé  et non relancé => fonctionnement pointe
                        }
                    }
                    if ((Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV))
                    {
                        if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                        {
                            Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_CH_cond;// Groupe occupé ou relancé => fonctionnement boost
                        }
                        else
                        {
                            Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond;    // Groupe inoccupé  et non relancé => fonctionnement pointe
                        }
                    }
                    if ((Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV))
                    {
                        // With no summer humidifier, or with Aut_adiab at 0, a DAV unit stays at
                        // its ZN flow whatever the occupancy.
                        if (Type_HR_Ete == E_Type_Humidification_Ete.Aucun_Humidificateur_Ete || Aut_adiab == 0)//Modif valeur 8
                        {
                            Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond; //Cas sans humidificateur ou si aut_adiab = 0, je mets en pointe
                        }
                        else
                        {
                            if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                            {
                                double Theta_souf_min = Theta_i_base + Delta_Theta_i_1;
                                double Theta_souf_max = Theta_i_base + Delta_Theta_i_1 + Delta_Theta_i_2;
                                double Theta_souf_min_Qsys_tab = Theta_i_base + Delta_Theta_i_2;
                                double Theta_souf_max_Qsys_tab = Theta_i_base;
                                // At or below Theta_i_base the flow is ZN. At or above
                                // Theta_i_base + Delta_Theta_i_1 + Delta_Theta_i_2 it is CH. In
                                // between, it depends on whether the group temperature rose or
                                // fell from h-2 to h-1.
                                if (Theta_groupe_h_1 <= Theta_souf_max_Qsys_tab)// Le Theta_groupe_h n'a pas bougé , la VMC à cette centrale n'a pas encore envoyé assez d'air pour que Qsys change ( <3°C) . La correction au ventil spécifique soufflage
                                                                                // couplera le système au rafnoc si E_surc_cpua_max_vdc met la barre trop haute
                                {
                                    Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond;
                                        // Groupe inoccupé  et non relancé => fonctionnement pointe
                                }
                                else if (Theta_groupe_h_1 >= Theta_souf_max)
                                {
                                    Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_CH_cond; // Groupe occupé ou relancé => fonctionnement boost
                                }
                                else
                                {
                                    if (Theta_groupe_h_2 <= Theta_groupe_h_1)
                                    {
                                        if (Theta_groupe_h_1 <= Theta_souf_min)
                                        {

                                        }
                                        else
                                        {
                                            double Qm_souf_cond_0;
                                            // Reads the flow stored for this vent at an earlier
                                            // step. The dictionary indexer throws
                                            // KeyNotFoundException if no earlier step stored one.
                                            Qm_souf_cond_0 = this.Qm_souf_cond[Vent_Spec_Souf.Index];// Groupe occupé ou relancé => fonctionnement boost
                                            // Rising group temperature: the flow is interpolated
                                            // between ZN and CH from Theta_souf_min to
                                            // Theta_souf_max, and kept no lower than the previous
                                            // step's flow. Example: base 26, Δ1 = 1, Δ2 = 2 and a
                                            // group at 28 °C give a halfway point. ZN 0.5 and CH
                                            // 1.5 then give 1.0 before the Rho_Souff factor.
                                            double Qm_souf_cond_1 = Vent_Spec_Souf.Rho_Souff *
                                                (((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond + (((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_CH_cond - ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond) * (Theta_groupe_h_1 - Theta_souf_min) / (Theta_souf_max - Theta_souf_min));
                                                // Groupe presquinocc / presquoccupé            
                                            Qm_souf_cond_resu = System.Math.Max(Qm_souf_cond_0, Qm_souf_cond_1); // Où on a plutot du chaud ou du froid 
                                        }
                                    }
                                    else
                                    {
                                        if (Theta_groupe_h_1 >= Theta_souf_min_Qsys_tab)
                                        {
                                        }
                                        else
                                        {
                                            double Qm_souf_cond_0;
                                            Qm_souf_cond_0 = this.Qm_souf_cond[Vent_Spec_Souf.Index];// Groupe occupé ou relancé => fonctionnement boost
                                            // Falling group temperature: the flow is interpolated
                                            // from Theta_i_base (ZN) to Theta_i_base +
                                            // Delta_Theta_i_2 (CH), and kept no higher than the
                                            // previous step's flow. This way the flow only moves
                                            // down while the group cools.
                                            double Qm_souf_cond_1 = Vent_Spec_Souf.Rho_Souff *
                                                (((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond + (((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_CH_cond - ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond) * (Theta_groupe_h_1 - Theta_souf_max_Qsys_tab) / (Theta_souf_min_Qsys_tab - Theta_souf_max_Qsys_tab));
                                                // Groupe presquinocc / presquoccupé            
                                            Qm_souf_cond_resu = System.Math.Min(Qm_souf_cond_0, Qm_souf_cond_1); // Où on a plutot du chaud ou du froid 
                                        }
                                    }
                                }
                            }
                            else
                            {
                                Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond;
                            }
                        }
                    }
                }
                Qm_souf_cond[Vent_Spec_Souf.Index] = Qm_souf_cond_resu;
                double Qm_souf_spec_resu1 = 0;
                if (Vent_Spec_Souf.Ratfuitevc != 0)
                {
                    Qm_souf_spec_resu1 = Vent_Spec_Souf.Rho_Souff * Vent_Spec_Souf.Ratfuitevc * 0.000001;
                }
                else
                {
                    Qm_souf_spec_resu1 = Vent_Spec_Souf.Rho_Souff * 0.000001;
                }
                // Local flow equals duct flow minus the unrecovered leaks, floored at a tiny
                // positive value. With at least one vent, this keeps Qm_souf_spec_tot above zero
                // for the consumption split. Example: 1.2 kg/s in the duct, Rho_Souff 1.2,
                // Ratfuitevc 0.2 and Qv_souf_fuites 0.05 give 1.2 - 0.048 = 1.152 kg/s.
                double Qm_souf_spec_resu2 = Qm_souf_cond[Vent_Spec_Souf.Index] - Vent_Spec_Souf.Rho_Souff * (1 - Vent_Spec_Souf.Ratfuitevc) * Vent_Spec_Souf.Qv_souf_fuites;
                Qm_souf_spec[Vent_Spec_Souf.Index] = System.Math.Max(Qm_souf_spec_resu1, Qm_souf_spec_resu2);
                Vent_Spec_Souf.Qv_souf = Qm_souf_spec[Vent_Spec_Souf.Index] / Vent_Spec_Souf.Rho_Souff;
                Qm_souf_cond_tot = Qm_souf_cond_tot + Qm_souf_cond[Vent_Spec_Souf.Index];
                Qm_souf_spec_tot = Qm_souf_spec_tot + Qm_souf_spec[Vent_Spec_Souf.Index];
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 8 - Calcul du débit de l'air neuf total nécessaire
        /// <summary>
        /// Calcul du débit d'air neuf total nécessaire
        /// </summary>
        protected void Calcul_Debits_Massiques_Air_Neuf_Partie_I()
        {
            // Night overventilation, a double-flux unit, or running indirect evaporative cooling
            // each mean 100 % fresh air. In those cases Qm_air_neuf_tot equals the supply flow,
            // and Qm_air_neuf_tot_min keeps its last value.
            if (i_rafnoc_active == 1 || Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux || (Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect && Aut_adiab == 1))
            {
                Qm_air_neuf_tot = Qm_souf_cond_tot; // Je restitue le ventil au max (ou Qmass conduit 1) en cas de surventil puits dans la fonction (i_rafnoc_active == 1)
            }
            else
            {
                Qm_air_neuf_tot_min = 0;
                foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
                {
                    // A vent at its ZN flow counts its whole flow as minimum fresh air; any other
                    // flow counts only Taux_AN_min of it. The test is exact double equality. It
                    // holds when the flow was set from Qv_souf_ZN_cond with the same Rho_Souff,
                    // not when it was interpolated.
                    if (Qm_souf_cond[Vent_Spec_Souf.Index] == Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_ZN_cond)
                    {
                        Qm_air_neuf_tot_min = Qm_air_neuf_tot_min + Qm_souf_cond[Vent_Spec_Souf.Index];
                    }
                    else
                    {
                        Qm_air_neuf_tot_min = Qm_air_neuf_tot_min + Qm_souf_cond[Vent_Spec_Souf.Index] * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Taux_AN_min;
                    }
                }
                if (T_AN <= m_T_ENC)
                {
                    Qm_air_neuf_tot = Qm_air_neuf_tot_min;
                }
                else if (m_T_ENC < T_AN && T_AN < m_T_ENF)
                {
                    // Linear ramp of fresh air between T_ENC and T_ENF. Example: T_ENC 10 °C,
                    // T_ENF 20 °C, T_AN 15 °C, minimum 0.3 and supply 1.0 kg/s give 0.65 kg/s.
                    Qm_air_neuf_tot = (Qm_air_neuf_tot_min + (Qm_souf_cond_tot - Qm_air_neuf_tot_min) * (T_AN - m_T_ENC) / (m_T_ENF - m_T_ENC));
                }
                else if (m_Type_Regul_AN == E_Type_Regulation.Regulation_standard)
                {
                    Qm_air_neuf_tot = Qm_air_neuf_tot_min;
                }
                else
                {
                    // Above T_ENF, and without block-only regulation, the unit takes full fresh
                    // air while T_AN is colder than the group and the minimum otherwise.
                    if (T_AN < Theta_Groupe())
                    {
                        Qm_air_neuf_tot = Qm_souf_cond_tot;         // Toujours besoin du chaud ou du froid (achève du CTRL)
                    }
                    else
                    {
                        Qm_air_neuf_tot = Qm_air_neuf_tot_min;      // Besoin chaud s'est estompé, la température est plus importante que le taux de renouvellement d'air
                    }
                }
                // Values under 1e-5 kg/s count as no fresh air.
                if (Qm_air_neuf_tot < System.Math.Pow(10, -5))
                {
                    Qm_air_neuf_tot = 0;
                }
            }
            if (Qm_souf_cond_tot != 0)
            {
                // With no supply flow the fresh-air rate is 0 rather than a division by zero. The
                // rejected-air step reads this rate.
                m_Taux_AN = Qm_air_neuf_tot / Qm_souf_cond_tot;
            }
            else
            {
                m_Taux_AN = 0;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 9 - Calcul des débits massique d'air repris extrait par les bouches(conduites)
        /// <summary>
        /// Calcul des débits massiques d'air repris extraits par les bouches (conduites)
        /// </summary>
        protected void Calcul_Debits_Massiques_Air_Repris_Partie_I()
        {
            Qm_rep_cond_tot = 0;
            Qm_rep_spec_tot = 0;

            foreach (COMETH_Ventil_Specifique_Base_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                double Qm_rep_cond_resu = 0;
                if (Vent_Spec_Rep.I_rafnoc_active == 1) // Cas où l'une des bouches des groupes asservis reliés à la centrale est en mode rafnoc
                {
                    if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
                    {
                        Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((Vent_Spec_Rep as COMETH_Ventil_Specifique_Repris).Qv_rep_cond_avec_rafnoc);
                    }
                    else
                    {
                        Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((Vent_Spec_Rep as COMETH_Ventil_Specifique_Repris_DAV).Qv_rep_cond_avec_rafnoc);
                    }
                }
                if (Vent_Spec_Rep.I_rafnoc_active == 0) // Cas où les bouches des Générateurs reliés à la centrale ne sont pas en mode rafnoc
                {
                    if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
                    {
                        Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * Vent_Spec_Rep.Qv_rep_cond;
                    }
                    if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC)
                    {
                        if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                        {
                            Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_CH_cond;         // Groupe occupé ou relancé => fonctionnement boost
                        }
                        else
                        {
                            Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond;            // Groupe inoccupé  et non relancé => fonctionnement pointe
                        }
                    }
                    if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV)
                    {
                        if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                        {
                            Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_CH_cond;     // Groupe occupé ou relancé => fonctionnement boost
                        }
                        else
                        {
                            Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond;        // Groupe inoccupé  et non relancé => fonctionnement pointe
                        }
                    }
                    if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV)
                    {
                        if (Type_HR_Ete == E_Type_Humidification_Ete.Aucun_Humidificateur_Ete || Aut_adiab == 0)
                        {
                            Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond; //Cas sans humidificateur ou si aut_adiab = 0, je mets en pointe
                        }
                        else
                        {
                            if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                            {
                                double Theta_reprise_min = Theta_i_base + Delta_Theta_i_1;
                                double Theta_reprise_max = Theta_i_base + Delta_Theta_i_1 + Delta_Theta_i_2;
                                double Theta_reprise_min_Qsys_tab = Theta_i_base + Delta_Theta_i_2;
                                double Theta_reprise_max_Qsys_tab = Theta_i_base;
                                if (Theta_groupe_h_1 <= Theta_reprise_max_Qsys_tab)// Le Theta_groupe_h n'a pas bougé , la VMC à cette centrale n'a pas encore envoyé assez d'air pour que Qsys change ( <3°C) . La correction au ventil spécifique soufflage
                                                                                   // couplera le système au rafnoc si E_surc_cpua_max_vdc met la barre trop haute
                                {
                                    Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond;// Groupe inoccupé  et non relancé => fonctionnement pointe
                                }
                                else if (Theta_groupe_h_1 >= Theta_reprise_max)
                                {
                                    Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_CH_cond; // Groupe occupé ou relancé => fonctionnement boost
                                }
                                else
                                {
                                    if (Theta_groupe_h_2 <= Theta_groupe_h_1)
                                    {
                                        if (Theta_groupe_h_1 <= Theta_reprise_min)
                                        {

                                        }
                                        else
                                        {
                                            double Qm_rep_cond_0;
                                            Qm_rep_cond_0 = this.Qm_rep_cond[Vent_Spec_Rep.Index];// Groupe occupé ou relancé => fonctionnement boost
                                            double Qm_rep_cond_1 = Vent_Spec_Rep.Rho_Int *
                                                (((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond + (((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_CH_cond - ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond) * (Theta_groupe_h_1 - Theta_reprise_min) / (Theta_reprise_max - Theta_reprise_min));
                                                // Groupe presquinocc / presquoccupé            
                                            Qm_rep_cond_resu = System.Math.Max(Qm_rep_cond_0, Qm_rep_cond_1); // Où on a plutot du chaud ou du froid 
                                        }
                                    }
                                    else
                                    {
                                        if (Theta_groupe_h_1 >= Theta_reprise_min_Qsys_tab)
                                        {

                                        }
                                        else
                                        {
                                            double Qm_rep_cond_0;
                                            Qm_rep_cond_0 = Qm_rep_cond[Vent_Spec_Rep.Index];// Groupe occupé ou relancé => fonctionnement boost
                                            double Qm_rep_cond_1 = Vent_Spec_Rep.Rho_Int *
                                                (((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond + (((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_CH_cond - ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond) * (Theta_groupe_h_1 - Theta_reprise_max_Qsys_tab) / (Theta_reprise_min_Qsys_tab - Theta_reprise_max_Qsys_tab));
                                                // Groupe presquinocc / presquoccupé            
                                            Qm_rep_cond_resu = System.Math.Min(Qm_rep_cond_0, Qm_rep_cond_1); // Où on a plutot du chaud ou du froid 
                                        }
                                    }
                                }
                            }
                            else
                            {
                                Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond;
                            }
                        }
                    }
                }
                Qm_rep_cond[Vent_Spec_Rep.Index] = Qm_rep_cond_resu;
                double Qm_rep_spec_resu1 = 0;
                if (Vent_Spec_Rep.Ratfuitevc != 0)
                {
                    // Same floor as on the supply side, but negative to follow the extract sign.
                    Qm_rep_spec_resu1 = -1 * Vent_Spec_Rep.Rho_Int * Vent_Spec_Rep.Ratfuitevc * 0.000001;
                }
                else
                {
                    Qm_rep_spec_resu1 = -1 * Vent_Spec_Rep.Rho_Int * 0.000001;
                }

                double Qm_rep_spec_resu2 = Qm_rep_cond[Vent_Spec_Rep.Index] - Vent_Spec_Rep.Rho_Int * (1 - Vent_Spec_Rep.Ratfuitevc) * Vent_Spec_Rep.Qv_rep_fuites;
                // Extract-side flows carry a negative sign, so Min picks the more negative
                // candidate. The floor keeps the local extract flow at least
                // Rho_Int·Ratfuitevc·1e-6 in magnitude, or Rho_Int·1e-6 when Ratfuitevc is 0. This
                // mirrors the Max used on the supply side.
                Qm_rep_spec[Vent_Spec_Rep.Index] = System.Math.Min(Qm_rep_spec_resu1, Qm_rep_spec_resu2);
                Vent_Spec_Rep.Qv_rep = Qm_rep_spec[Vent_Spec_Rep.Index] / Vent_Spec_Rep.Rho_Int;
                Qm_rep_cond_tot = Qm_rep_cond_tot + Qm_rep_cond[Vent_Spec_Rep.Index];
                Qm_rep_spec_tot = Qm_rep_spec_tot + Qm_rep_spec[Vent_Spec_Rep.Index];
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 10 - Calcul des débits massiques d'air rejeté
        /// <summary>
        /// Calcul des débits massiques d'air rejeté à l'extérieur
        /// </summary>
        protected void Calcul_Debits_Massiques_Air_Rejete_Partie_I()
        {
            if (Qm_souf_cond_tot >= System.Math.Pow(10, -5))
            {
                if (m_Taux_AN < 1)
                {
                    // Extract flows are negative, and Qm_air_neuf_tot - Qm_souf_cond_tot is minus
                    // the recirculated flow. Min therefore keeps the extract at least as large in
                    // magnitude as the recirculation, and the rejected flow is what remains.
                    // Example: extract -1.0 kg/s, supply 1.0, fresh air 0.3 gives a recirculation
                    // term of -0.7. Min keeps -1.0, and rejected = -1.0 - (-0.7) = -0.3 kg/s, the
                    // same magnitude as the fresh air.
                    Qm_rep_cond_tot = System.Math.Min(Qm_rep_cond_tot, Qm_air_neuf_tot - Qm_souf_cond_tot);
                    Qm_air_extrait = Qm_rep_cond_tot - (Qm_air_neuf_tot - Qm_souf_cond_tot);
                }
                else
                {
                    Qm_air_extrait = Qm_rep_cond_tot;
                }
            }
            else
            {
                Qm_air_extrait = Qm_rep_cond_tot;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 11 - Calcul des puissances des ventilateurs
        /// <summary>
        /// Calcul des puissances des ventilateurs
        /// </summary>
        protected void Calcul_Puissances_Ventilateurs_Partie_I()
        {
            // Night overventilation uses the rafnoc fan powers whatever the unit type.
            if (m_i_rafnoc_active == 1)
            {
                Pvent_rep = m_Pvent_rafnoc_rep;
                Pvent_souf = m_Pvent_rafnoc_souf;
            }
            else
            {
                if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
                {
                    if (m_i_vent == 1)// Si les groupes désservis en général par cette ventilation sont occupés alors ...
                    {
                        Pvent_rep = Pvent_occ_rep;
                        Pvent_souf = Pvent_occ_souf;
                    }
                    else
                    {
                        Pvent_rep = Pvent_inocc_rep;
                        Pvent_souf = Pvent_inocc_souf;
                    }
                }
                if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC)
                {
                    if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                    {
                        Pvent_rep = Pvent_rep_CH;
                        Pvent_souf = Pvent_souf_CH;
                    }
                    else
                    {
                        Pvent_rep = Pvent_rep_ZN_inocc;
                        Pvent_souf = Pvent_souf_ZN_inocc;
                    }
                }
                if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV)
                {
                    if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                    {
                        Pvent_rep = Pvent_rep_CH;
                        Pvent_souf = Pvent_souf_CH;
                    }
                    else
                    {
                        Pvent_rep = Pvent_rep_ZN_inocc;
                        Pvent_souf = Pvent_souf_ZN_inocc;
                    }
                }
                if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV)
                {
                    double Qm_souf_cond_tot_CH = 0;
                    double Qm_souf_cond_tot_ZN = 0;
                    double Qm_souf_cond_tot_to = 0;
                    foreach (COMETH_Ventil_Specifique_Base_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
                    {
                        Qm_souf_cond_tot_CH += ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_CH_cond;
                        Qm_souf_cond_tot_ZN += ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_ZN_cond;
                        Qm_souf_cond_tot_to += Qm_rep_cond[Vent_Spec_Rep.Index] / Vent_Spec_Rep.Rho_Int;
                    }

                    // R_rep_h and R_souf_h place this step's flow between the ZN and CH totals.
                    // They only feed the power curve used when a summer humidifier runs.
                    R_rep_h = ((3600 * Qm_souf_cond_tot_to) - Qm_souf_cond_tot_ZN) / (Qm_souf_cond_tot_CH - Qm_souf_cond_tot_ZN); // Pourcentage horaire de l'augmentation de vitesse des ventilos de soufflage en période chauffage 

                    Qm_souf_cond_tot_CH = 0;
                    Qm_souf_cond_tot_ZN = 0;
                    Qm_souf_cond_tot_to = 0;
                    foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souff in Ventil_Specifique_Souffle_connectes)
                    {
                        Qm_souf_cond_tot_CH += ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souff).Qv_souf_CH_cond;
                        Qm_souf_cond_tot_ZN += ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souff).Qv_souf_ZN_cond;
                        // Rho_air_souffle entries are first written in
                        // Calcul_Temperature_Air_Souffle_Locaux_Partie_I, which runs after this
                        // step. So when Cadenceur.Htsmd is 0, each key is seeded here at 1.2
                        // kg/m³. Without this seed, the read on the next line would throw
                        // KeyNotFoundException.
                        if (Cadenceur.Htsmd.Valeur == 0) { Rho_air_souffle[Vent_Spec_Souff.Index] = m_Rho_ref; }// La masse volumique est init comme à 20°C. Les améliorations avec une temp ext doivent venir de la partie 2 !!!!
                        Qm_souf_cond_tot_to += Qm_souf_cond[Vent_Spec_Souff.Index] / Rho_air_souffle[Vent_Spec_Souff.Index];
                    }
                    R_souf_h = ((3600 * Qm_souf_cond_tot_to) - Qm_souf_cond_tot_ZN) / (Qm_souf_cond_tot_CH - Qm_souf_cond_tot_ZN); // Pourcentage horaire de l'augmentation de vitesse des ventilos de soufflage en période refroidissement

                    // DAV fan power follows the curve only with a summer humidifier and Aut_adiab
                    // at 1. Otherwise it takes the occupied or unoccupied ZN power.
                    if (Type_HR_Ete == E_Type_Humidification_Ete.Aucun_Humidificateur_Ete || Aut_adiab == 0)
                    {
                        if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                        {
                            Pvent_rep = Pvent_rep_ZN_occ;
                            Pvent_souf = Pvent_souf_ZN_occ;
                        }
                        else
                        {
                            Pvent_rep = Pvent_rep_ZN_inocc;
                            Pvent_souf = Pvent_souf_ZN_inocc;
                        }
                    }
                    else
                    {
                        if (m_i_vent == 1 || m_i_relance == true || ((m_i_vent_1 == 0) && (m_i_besoins_ch == true)) || ((m_i_vent_1 == 0) && (m_i_besoins_fr == true)))
                        {
                            // The cubic's coefficients sum to 1.0000 (0.6315 + 0.1966 + 0.1719). R
                            // = 0 gives Pvent_rep_ZN_occ, R = 1 gives Pvent_rep_CH, and between
                            // them the curve lies below the straight line. Example: R = 0.5 gives
                            // 0.0789 + 0.0492 + 0.0860 = 0.214, i.e. 21.4 % of the power step for
                            // half the flow step. The supply line below uses the same curve with
                            // R_souf_h.
                            Pvent_rep = Pvent_rep_ZN_occ + (Pvent_rep_CH - Pvent_rep_ZN_occ) * (0.6315 * System.Math.Pow(R_rep_h, 3) + 0.1966 * System.Math.Pow(R_rep_h, 2) + 0.1719 * R_rep_h);
                            Pvent_souf = Pvent_souf_ZN_occ + (Pvent_souf_CH - Pvent_souf_ZN_occ) * (0.6315 * System.Math.Pow(R_souf_h, 3) + 0.1966 * System.Math.Pow(R_souf_h, 2) + 0.1719 * R_souf_h);

                            // La puissance des ventilateurs varie entre Pvent_rep_ZN_occ et Pvent_rep_CH en fonction du taux horaire d'augmentation des débits
                        }
                        else
                        {
                            Pvent_rep = Pvent_rep_ZN_inocc;
                            Pvent_souf = Pvent_souf_ZN_inocc;
                        }
                    }
                }
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 12 - Calcul de la température et de l'humidité de l'air repris par la ventilation
        /// <summary>
        /// Calcul de la température et de l'humidité de l'air repris par la ventilation
        /// </summary>
        protected void Calcul_Temperature_Et_Humidite_Reprise_Partie_I()
        {
            double Theta_extr_tot_0 = 0;
            double W_extr_tot_0 = 0;
            foreach (COMETH_Ventil_Specifique_Base_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                // Duct conductance: area times the non-leaking share, divided by the resistance
                // plus 0.02. Example: A = 10, R_rep = 0.5, Ratfuitevc = 0 give 19.2 W/K.
                double Coef_dperd_int = Vent_Spec_Rep.A_cond_rep * (1 - Vent_Spec_Rep.Ratfuitevc) / (Vent_Spec_Rep.R_rep + 0.02);
                double Temp_ext_local = (1 - m_b) * Vent_Spec_Rep.Temp_Int + m_b * Climat.Theta_ext.Valeur;
                // Extract air mixes room air (the local flow at Temp_Int) with the leak share
                // taken at the duct surroundings. With m_b = 1 the surroundings are at the outdoor
                // temperature. The division needs this vent's duct flow to be non-zero.
                double Temp_air_rep_tot = (Qm_rep_spec[Vent_Spec_Rep.Index] * Vent_Spec_Rep.Temp_Int + (Qm_rep_cond[Vent_Spec_Rep.Index] - Qm_rep_spec[Vent_Spec_Rep.Index]) * Temp_ext_local) / Qm_rep_cond[Vent_Spec_Rep.Index];
                // Exponential loss along the duct toward its surroundings. Example: 19.2 W/K and
                // 0.5 kg/s give 1 - exp(-0.038) = 0.0375. Air at 20 °C with 0 °C around then loses
                // 0.75 K.
                Theta_extr_1[Vent_Spec_Rep.Index] = Temp_air_rep_tot - (Temp_air_rep_tot - Temp_ext_local) * (1 - System.Math.Exp(-1 * Coef_dperd_int / (Cpa * System.Math.Abs(Qm_rep_cond[Vent_Spec_Rep.Index]))));
                Theta_extr_tot_0 = Theta_extr_tot_0 + Qm_rep_cond[Vent_Spec_Rep.Index] * Theta_extr_1[Vent_Spec_Rep.Index];
                W_extr_tot_0 = W_extr_tot_0 + Qm_rep_cond[Vent_Spec_Rep.Index] * Vent_Spec_Rep.W_Int;
            }
            Theta_extr_1_tot = Theta_extr_tot_0 / Qm_rep_cond_tot;
            W_extr_1 = W_extr_tot_0 / Qm_rep_cond_tot;
            if (Qm_rep_cond_tot > -System.Math.Pow(10, -5))
            {
                Theta_extr_2_tot = Theta_extr_1_tot;
            }
            else
            {
                // Fan heat is added only when the extract flow is at most -1e-5, i.e. when real
                // extract flow exists under the negative sign. Example: 0.8·400 W / (1006·0.5) =
                // 0.64 K.
                Theta_extr_2_tot = Theta_extr_1_tot + (m_Rendement_el_vent * Pvent_rep / (Cpa * System.Math.Abs(Qm_rep_cond_tot)));
            }
            W_extr_2 = W_extr_1;
            if (Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect && Aut_adiab == 1)
            {
                // Indirect evaporative cooling humidifies the extract air before the exchanger.
                // The exchanger then passes that cooling to the fresh air, and its bypass is held
                // shut in this mode.
                W_extr_hum = W_extr_2 + (m_Efficacite_hum * FADIAB(Theta_extr_2_tot, W_extr_2));
                // Example of the ceiling: at 20 °C the exponential term gives about 0.0148, which
                // becomes 0.0119 after the m_Efficacite_hum factor.
                double PVS_backdraan = (0.001 * System.Math.Exp(18.8161 - 4110.34 / (Theta_extr_2_tot + 235))) * m_Efficacite_hum; // Pression de vapeur saturante comme plafond donc (le la mass volu ne dépend pas du W)
                if (PVS_backdraan < W_extr_hum)
                {
                    W_extr_hum = PVS_backdraan;
                }
                else if (PVS_backdraan < W_extr_2)
                {
                    W_extr_hum = PVS_backdraan;
                }
                W_extr_3 = W_extr_hum;
                // 2486.0834990059643 equals m_L / Cpa = 2.501e6 / 1006, the same ratio written as
                // m_L / Cpa in the supply-side humidifier steps. Example: evaporating 0.002 kg/kg
                // lowers the extract air by 4.97 K. If m_L or Cpa change, this literal and its
                // copy in Part II have to follow.
                Theta_extr_3_tot = Theta_extr_2_tot - 2486.0834990059643 * (W_extr_hum - W_extr_2);
            }
            else
            {
                W_extr_3 = W_extr_2;
                Theta_extr_3_tot = Theta_extr_2_tot;
            }
            // Water flow for the pumps: extract flow times the water added.
            Qm_eau_pompe_ete = Qm_rep_cond_tot * System.Math.Max(0, W_extr_3 - W_extr_2);
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 13 - Calcul des échanges thermiques, de la température de mélange et de la régulation de l'air neuf stricto sensu
        /// <summary>
        /// Calcul des échanges thermiques, température de mélange, de soufflage et de la régulation de l'air neuf stricto sensu
        /// </summary>
        protected void Calcul_Echangeur_Et_Regulation_Partie_I()
        {
            // Is_ByPass is only set in Prepro_Data_VMC. Without a bypass, Activation_Bypass
            // therefore keeps its default 0. Part II uses its own Activation_Bypass_recalc.
            if (Is_ByPass)
            {
                // Night overventilation forces the bypass open. Running indirect evaporative
                // cooling forces it shut, since the exchanger carries that cooling.
                if (m_i_rafnoc_active == 1)
                {
                    Activation_Bypass = 1;
                }
                else if (Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect && Aut_adiab == 1)
                {
                    Activation_Bypass = 0;
                }
                else
                {
                    if (m_Aut_ch == 0)
                    {
                        // With heating not allowed, the summer thresholds apply. The bypass opens
                        // when the fresh air is colder than the group but above T_ext_bp_ete, and
                        // the group is above T_int_bp_ete. The cooler outdoor air then reaches the
                        // rooms without being warmed by the extract air.
                        if (T_AN < Theta_Groupe() && T_AN > T_ext_bp_ete && Theta_Groupe() > T_int_bp_ete)//Eliminer la possibilité d'un bypass quand Theta_groupe_1 = 20 13/05
                        {
                            Activation_Bypass = 1;
                        }
                        else
                        {
                            Activation_Bypass = 0;
                        }
                    }
                    else
                    {
                        if (T_AN < Theta_Groupe() && T_AN > T_ext_bp_hiver && Theta_Groupe() > T_int_bp_hiver)//Eliminer la possibilité d'un bypass quand Theta_groupe_1 = 20 13/05
                        {
                            Activation_Bypass = 1;
                        }
                        else
                        {
                            Activation_Bypass = 0;
                        }
                    }
                }
            }
            // Effectiveness and exchanger power are zero when bypassed, when there is no
            // exchanger, or when there is no supply flow. The frost-protection step below relies
            // on this zero to skip its division.
            if (Activation_Bypass == 1 || Type_Echangeur == RT_Type_Echangeur_Ventilation.Aucun || Qm_souf_cond_tot < System.Math.Pow(10, -5))
            {
                Efficacite_Echangeur = 0;
                W_ech = 0;
            }
            else
            {
                W_ech = P_elec_ech;
                if (Type_Echangeur == RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Simplifie)
                {
                    Efficacite_Echangeur = Epsilon_t;
                }
                else if (Type_Echangeur == RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Detaille)
                {
                    double Cp_Qadd_Extract = Cpa * Qm_air_extrait;
                    double Cp_Qadd_Introduce = Cpa * Qm_air_neuf_tot;
                    // Abs is needed because the rejected flow is negative. Rcm is Cmin/Cmax, in
                    // [0, 1]. With equal capacities it is exactly 1, which the counter-flow case
                    // handles separately because its general formula becomes 0/0 there.
                    double Rcm = System.Math.Min(System.Math.Abs(Cp_Qadd_Introduce), System.Math.Abs(Cp_Qadd_Extract)) / System.Math.Max(System.Math.Abs(Cp_Qadd_Introduce), System.Math.Abs(Cp_Qadd_Extract));
                    // NTU = UA / Cmin. Example: UA = 1500 W/K with Cmin = 402.4 W/K gives NTU ≈
                    // 3.73.
                    double NTU = UA / System.Math.Min(System.Math.Abs(Cp_Qadd_Introduce), System.Math.Abs(Cp_Qadd_Extract));
                    if (Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant) // Équation suivante valable pour un échangeur à contre-courant
                    {
                        if (Rcm == 1)
                        {
                            // Limit of the counter-flow relation at Rcm = 1. Example: NTU = 3
                            // gives 0.75.
                            Efficacite_Echangeur = NTU / (NTU + 1);
                        }
                        else
                        {
                            Efficacite_Echangeur = (1 - System.Math.Exp(-1 * NTU * (1 - Rcm))) / (1 - Rcm * System.Math.Exp(-1 * NTU * (1 - Rcm)));
                        }
                    }
                    if (Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles)
                    {
                        // Parallel-flow effectiveness–NTU relation. It cannot exceed 1/(1 + Rcm),
                        // so with equal flows it stays below 0.5.
                        Efficacite_Echangeur = (1 - System.Math.Exp(-1 * NTU * (1 + Rcm))) / (1 + Rcm);
                    }
                    if (Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses)
                    {
                        // Cross-flow relation with both streams mixed. The 1/NTU term requires
                        // NTU, and so UA, to be non-zero.
                        Efficacite_Echangeur = 1 / ((1 / (1 - System.Math.Exp(-1 * NTU))) + (Rcm / (1 - System.Math.Exp(-1 * NTU * Rcm))) - 1 / NTU);
                    }
                    if (Cp_Qadd_Introduce != 0)
                    {
                        // NTU and the relations above give the effectiveness referred to the
                        // smaller capacity flow. Multiplying by Cmin / Cp_Qadd_Introduce refers it
                        // to the fresh-air side, which is how Theta_souf_1 uses it. Example: fresh
                        // air 0.5 kg/s (503 W/K), rejected -0.4 kg/s (402.4 W/K), raw ε = 0.75
                        // gives 0.75·402.4/503 = 0.60.
                        Efficacite_Echangeur = Efficacite_Echangeur * System.Math.Min(System.Math.Abs(Cp_Qadd_Introduce), System.Math.Abs(Cp_Qadd_Extract)) / Cp_Qadd_Introduce;
                    }
                    else
                    {
                        Efficacite_Echangeur = 0;
                    }
                }
            }


            if (Statut_Regulation_Antigel != RE2020.RT_Statut_Regulation_Antigel.ValeurConnue)
            {
                if (Statut_Regulation_Antigel == RE2020.RT_Statut_Regulation_Antigel.DefautRotatif)
                {
                    // These fixed limits replace the value of T_sec_h_rep_LIM read from input,
                    // until Prepro_Data_VMC reloads it. Aucun_Defaut_Antigel keeps the entered
                    // limit.
                    T_sec_h_rep_LIM = -5;// Valeurs issues de la méthode de Th-
                }
                else if (Statut_Regulation_Antigel == RE2020.RT_Statut_Regulation_Antigel.DefautNonRotatif)
                {
                    T_sec_h_rep_LIM = 0;// Valeurs issues de la méthode de Th-
                }
                else if (Statut_Regulation_Antigel == RE2020.RT_Statut_Regulation_Antigel.DefautHabitation)
                {
                    T_sec_h_rep_LIM = 5;// Valeurs issues de la méthode de Th-
                }
            }
            if (Efficacite_Echangeur == 0)
            {
                // With no heat recovery, the exchanger carries no frost risk, so the fresh air
                // enters unheated.
                Theta_souf_ag = T_AN;
                W_ag = 0;
            }
            else
            {
                // This is the fresh-air inlet temperature at which the exhaust would leave the
                // exchanger exactly at T_sec_h_rep_LIM. It solves Theta_extr_3_tot -
                // ε·(Theta_extr_3_tot - T_in) = T_sec_h_rep_LIM for T_in. Example: extract 20 °C,
                // limit 0 °C, ε = 0.8 gives 20 - 20/0.8 = -5 °C. Fresh air below -5 °C is then
                // pre-heated to -5 °C, and W_ag is the power for that. The zero-effectiveness
                // branch above exists because of this division.
                double Theta_rejet_calcule = Theta_extr_3_tot + (T_sec_h_rep_LIM - Theta_extr_3_tot) / Efficacite_Echangeur;
                if (m_Aut_ch == 1 && Is_Antigel)
                {
                    Theta_souf_ag = System.Math.Max(T_AN, Theta_rejet_calcule);
                    W_ag = Cpa * Qm_air_neuf_tot * System.Math.Max(0, Theta_souf_ag - T_AN);
                }
                else
                {
                    Theta_souf_ag = T_AN;
                    W_ag = 0;
                }
            }
            // The fresh air moves toward the extract temperature by ε, and the rejected air moves
            // the other way by the same ΔT. Example: 20 °C extract, 0 °C fresh air and ε = 0.6
            // give 12 °C on the supply side and 8 °C rejected.
            Theta_souf_1 = Theta_souf_ag + (Efficacite_Echangeur * (Theta_extr_3_tot - Theta_souf_ag));
            Theta_air_rejete = Theta_extr_3_tot - (Efficacite_Echangeur * (Theta_extr_3_tot - Theta_souf_ag));
            // The exchanger is sensible only: fresh air keeps the outdoor humidity Climat.Wesite,
            // whichever well is connected.
            W_souf_1 = Climat.Wesite.Valeur;
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 14 - Mélange de l'air neuf RAPIS et de l'air repris et ventilateur soufflage
        /// <summary>
        /// Mélange de l'air neuf RAPIS et de l'air repris
        /// </summary>
        protected void Calcul_Boite_De_Melange_Partie_I()
        {
            if (Qm_souf_cond_tot >= System.Math.Pow(10, -5))
            {
                // Recirculated air is taken after the extract fan (Theta_extr_2_tot, W_extr_2),
                // before any indirect humidification. Example: 1.0 kg/s supply with 0.3 fresh at
                // 12 °C and 0.7 recirculated at 20 °C gives 17.6 °C.
                Theta_souf_mel = ((Qm_souf_cond_tot - Qm_air_neuf_tot) * Theta_extr_2_tot + Qm_air_neuf_tot * Theta_souf_1) / Qm_souf_cond_tot;
                W_souf_mel = ((Qm_souf_cond_tot - Qm_air_neuf_tot) * W_extr_2 + Qm_air_neuf_tot * W_souf_1) / Qm_souf_cond_tot;
            }
            else
            {
                // With no supply flow the mixing weights are undefined, so the outlet takes the
                // fresh-air state.
                Theta_souf_mel = Theta_souf_1;
                W_souf_mel = W_souf_1;
            }
        }
        /// <summary>
        /// Ventilateur de soufflage et son échauffement thermique
        /// </summary>
        protected void Calcul_Ventilateur_Soufflage_Partie_I()
        {
            if (Qm_souf_cond_tot < System.Math.Pow(10, -5))
            {
                Theta_souf_2 = Theta_souf_mel;//Modif valeur 22/05 Cas où générateur centralisé ou tout air
            }
            else
            {
                // 0.8 of the supply fan power warms the air. Example: 500 W on 1 kg/s gives +0.40
                // K.
                Theta_souf_2 = Theta_souf_mel + (m_Rendement_el_vent * (Pvent_souf / (Cpa * Qm_souf_cond_tot)));
            }
            W_souf_2 = W_souf_mel;
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 15 - Pré-traitement de l'air, pré-chauffage et humidification saison chauffage
        /// <summary>
        /// Bloc pré-chauffage+humidification en période chauffage
        /// </summary>
        protected void Calcul_Pretraitement_Air_Saison_Chauffage_Partie_I()
        {
            if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux || Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC)
            {
                if (m_i_rafnoc_active == 0)// Pas d'utilisation du chaud ou du froid s'il y a surventilation de nuit
                {
                    Tau_CH_FR = 1;// Utile pour le DAV uniquement mais à écrire ici sinon état − 1 lorsque DAV reporte besoin

                    if (m_Aut_ch == 1 && Is_Prechaud == true && Climat.Theta_ext.Valeur < Theta_ex_prechaud && Qm_souf_cond_tot > 0.00001)
                    {
                        // Pre-heating only raises the temperature, to at least
                        // Theta_cons_prechaud, and only below Theta_ex_prechaud outdoors. Example:
                        // 1 kg/s from 8 °C to 12 °C needs 4024 W.
                        Theta_souf_prechaud = System.Math.Max(Theta_cons_prechaud, Theta_souf_2);
                        Q_prechaud = Cpa * Qm_souf_cond_tot * System.Math.Max(0, Theta_souf_prechaud - Theta_souf_2);
                    }
                    else
                    {
                        Theta_souf_prechaud = Theta_souf_2;
                        Q_prechaud = 0;
                    }
                    if (m_Aut_ch == 1 && Is_ChaudHR == true && Qm_souf_cond_tot > 0.00001)
                    {
                        if (Type_Humidification == E_Type_Humidification.Humidification_Pulverisation_Ruissellement)
                        {
                            double A_HR_Base = 18.8161;
                            double B_HR_Base = 4110.34;
                            double C_HR_Base = 235;
                            // The humidifier target is at least W_cons and at least the incoming
                            // humidity, capped at the saturation value at the pre-heated
                            // temperature. In this type the temperature is unchanged, and Q_HR is
                            // the latent power m·L·ΔW. Example: 1 kg/s with ΔW 0.003 gives 7503 W.
                            double PVS_Base = 0.001 * System.Math.Exp(A_HR_Base - B_HR_Base / (Theta_souf_prechaud + C_HR_Base));
                            W_souf_3 = System.Math.Min(PVS_Base, System.Math.Max(W_souf_2, W_cons));
                            Theta_souf_3 = Theta_souf_prechaud;
                            Q_HR = Qm_souf_cond_tot * m_L * System.Math.Max(0, W_souf_3 - W_souf_2);
                        }
                        else if (Type_Humidification == E_Type_Humidification.Humidification_Pulverisation_Ruissellement)
                        {
                            // In the spray or trickle type, water evaporates into the air up to
                            // m_Efficacite_hum of what FADIAB allows. The air cools by m_L/Cpa per
                            // unit of water, no heating power is counted, and only the pump water
                            // flow is kept.
                            double FADIAB_loc = W_souf_2 + m_Efficacite_hum * FADIAB(Theta_souf_prechaud, W_souf_2);
                            W_souf_3 = System.Math.Min(FADIAB_loc, System.Math.Max(W_souf_2, W_cons));
                            Theta_souf_3 = Theta_souf_prechaud - m_L / Cpa * (W_souf_3 - W_souf_2);
                            Q_HR = 0;
                            Qm_eau_pompe_hiver = Qm_souf_cond_tot * System.Math.Max(0, W_souf_3 - W_souf_2);
                        }
                        else
                        {
                            Theta_souf_3 = Theta_souf_prechaud;
                            W_souf_3 = W_souf_2;
                            Q_HR = 0;
                        }
                    }
                    else
                    {
                        Theta_souf_3 = Theta_souf_prechaud;
                        W_souf_3 = W_souf_2;
                        Q_HR = 0;
                    }
                }
                else
                {
                    Theta_souf_3 = Theta_souf_2;
                    W_souf_3 = W_souf_2;
                    Q_HR = 0;
                    Q_prechaud = 0;
                }
            }
            else
            {
                Theta_souf_3 = Theta_souf_2;
                W_souf_3 = W_souf_2;
                Q_HR = 0;
                Q_prechaud = 0;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 16 - Pré-traitement de l'air, pré-réfrigération et humidification saison refroidissement
        /// <summary>
        /// Bloc pré-réfrigération+déshumidification en période refroidissement
        /// </summary>
        protected void Calcul_Pretraitement_Air_Saison_Refroidissement_Partie_I()
        {
            if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux || Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC)
            {
                if (m_i_rafnoc_active == 0)// Pas d'utilisation du chaud ou du froid s'il y a surventilation de nuit
                {
                    Tau_CH_FR = 1;// Utile pour le DAV uniquement mais à écrire ici sinon état − 1 lorsque DAV reporte besoin

                    if (m_Aut_fr == 1 && Is_Prefroid == true && Climat.Theta_ext.Valeur > Theta_ex_prefroid && Qm_souf_cond_tot > 0.00001)
                    {
                        double A_HR_Base = 18.8161;
                        double B_HR_Base = 4110.34;
                        double C_HR_Base = 235;
                        double Theta_HR1_min = Theta_dim_fr + 2;
                        // Theta_dim_fr + 2 is the lowest coil leaving temperature. The fraction
                        // says how far the coil brings the air toward that minimum, and 1 -
                        // fraction scales the water removed. Example: Theta_dim_fr 7, setpoint 16,
                        // air at 25 °C give (16 - 9)/(25 - 9) = 0.4375.
                        double rendement_efficacite_batterie = System.Math.Min(1, (Theta_cons_prefroid - Theta_HR1_min) / (Theta_souf_2 - Theta_HR1_min));
                        double PVS_Base = 0.001 * System.Math.Exp(A_HR_Base - B_HR_Base / (Theta_HR1_min + C_HR_Base));
                        // Water is removed only when the air holds more than saturation at the
                        // coil minimum. Min(0, …) keeps the term zero or negative. Example:
                        // saturation about 0.0072 at 9 °C, air at 0.010 and fraction 0.4375 give
                        // -0.0028·0.5625 = -0.00158 kg/kg.
                        double W_HR_couv_min = System.Math.Min(0, PVS_Base - W_souf_2) * (1 - rendement_efficacite_batterie);
                        W_souf_3 = W_souf_2 + W_HR_couv_min;
                        // The setpoint caps the temperature from above only. Air already below
                        // Theta_cons_prefroid keeps its temperature.
                        Theta_souf_3 = Theta_souf_2 - System.Math.Max(0, Theta_souf_2 - Theta_cons_prefroid);
                        // Cooling power is negative: the sensible part plus the latent part.
                        // Example: 1 kg/s cooled by 9 K with -0.001575 kg/kg gives -9054 - 3939 =
                        // -12993 W.
                        Q_prefroid = Qm_souf_cond_tot * (Cpa * (Theta_souf_3 - Theta_souf_2) + m_L * W_HR_couv_min);
                    }
                    else
                    {
                        Theta_souf_3 = Theta_souf_3;
                        W_souf_3 = W_souf_3;
                        Q_prefroid = 0;
                    }
                }
                else
                {
                    Theta_souf_3 = Theta_souf_3;
                    W_souf_3 = W_souf_3;
                    Q_prefroid = 0;
                }
            }
            else
            {
                Theta_souf_3 = Theta_souf_3;
                W_souf_3 = W_souf_3;
                Q_prefroid = 0;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 17 - Calcul du rafraichissement évaporatif
        /// <summary>
        /// Calcul du rafraichissement évaporatif
        /// </summary>
        protected void Calcul_Rafraichissement_Evaporatif_Partie_I()
        {
            double A_HR_Base = 18.8161;
            double B_HR_Base = 4110.34;
            double C_HR_Base = 235;
            double PVS_thetaFILIM = 0.001 * System.Math.Exp(A_HR_Base - B_HR_Base / (Theta_Groupe() + C_HR_Base)); // le W limite de l'adiab lors du mode clim fonct de façon adiab est à 100 %
            if (Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct && Aut_adiab == 1)
            {
                double W_souf_adiab = W_souf_2;
                // Direct evaporative cooling acts only while the group humidity is below 70 % of
                // saturation at the group temperature.
                if (W_Groupe() < 0.7 * PVS_thetaFILIM)// Cette condition permet de garantir que l'utilisation de l'humidificateur adiabatique se limite à 70 % de la limite de clim fonctionnant de façon strictement adiab et quePas de rafnoc (utile que si DAV)
                {
                    W_souf_adiab = W_souf_2 + ((m_Efficacite_hum) * FADIAB(Theta_souf_2, W_souf_2));
                    double PVS_backdraan = (0.001 * System.Math.Exp(18.8161 - 4110.34 / (Theta_souf_2 + 235))) * m_Efficacite_hum; // Pression de vapeur saturante comme plafond donc (peut être envisagé que la so ft adiabatique dépasse ce point de plafonnement donc de saturation puisque le light adia est aussi humidificateur de par essence)
                    // The result is capped at m_Efficacite_hum of saturation at the fan outlet. If
                    // that cap is already below the incoming humidity, the air is left unchanged,
                    // so this step does not dry the air.
                    if (PVS_backdraan < W_souf_adiab)
                    {
                        W_souf_adiab = PVS_backdraan;
                    }
                    else if (PVS_backdraan < W_souf_2)
                    {
                        W_souf_adiab = W_souf_2;
                    }
                }
                W_souf_3 = W_souf_adiab;
                // The evaporation cools the air by m_L/Cpa per kg of water. Example: 0.002 kg/kg
                // gives 4.97 K.
                Theta_souf_3 = Theta_souf_2 - m_L / Cpa * (W_souf_3 - W_souf_2);
            }
            else
            {
                W_souf_3 = W_souf_3;
                Theta_souf_3 = Theta_souf_3;
            }
            // Pump water flow is supply flow times the water added, floored at zero.
            Qm_eau_pompe_ete = Qm_souf_cond_tot * System.Math.Max(0, W_souf_3 - W_souf_2);
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 18 - Calcul de la température de l'air soufflé au niveau des locaux
        /// <summary>
        /// Calcul de la température de l'air soufflé au niveau des locaux
        /// </summary>
        protected void Calcul_Temperature_Air_Souffle_Locaux_Partie_I()
        {
            Theta_air_souffle_tot = Theta_souf_3;
            W_air_souffle_tot = W_souf_3;
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                double Temp_ext_local = (1 - m_b) * Vent_Spec_Souf.Temp_Int + m_b * Climat.Theta_ext.Valeur;
                double Coef_dperd_int = Vent_Spec_Souf.A_cond_souf * (1 - Vent_Spec_Souf.Ratfuitevc) / (Vent_Spec_Souf.R_souf + 0.02);
                // Same exponential duct loss as on the extract side; each vent uses its own duct
                // and flow.
                Theta_air_souffle[Vent_Spec_Souf.Index] = Theta_air_souffle_tot - (Theta_air_souffle_tot - Temp_ext_local) * (1 - System.Math.Exp(-1 * Coef_dperd_int / (Cpa * Qm_souf_cond[Vent_Spec_Souf.Index])));
                W_air_souffle[Vent_Spec_Souf.Index] = W_air_souffle_tot;
                // The density follows the vent temperature. It is read back at the next step to
                // turn volume flows into mass flows.
                Rho_air_souffle[Vent_Spec_Souf.Index] = 351.6 / (273 + Theta_air_souffle[Vent_Spec_Souf.Index]);
            }
            // The vents receive the new state only once all supply values are computed. The
            // extract vents are recomputed too.
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes) // Update DI liés au code ventilation spec souf
            {
                Vent_Spec_Souf.Temp_Souff = Theta_air_souffle[Vent_Spec_Souf.Index];
                Vent_Spec_Souf.W_Souff = W_air_souffle[Vent_Spec_Souf.Index];
                Vent_Spec_Souf.Rho_Souff = Rho_air_souffle[Vent_Spec_Souf.Index];
                Vent_Spec_Souf.Calcul_Massique_Specifique();
            }
            foreach (COMETH_Ventil_Specifique_Base_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                Vent_Spec_Rep.Calcul_Massique_Specifique();
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE I. CALCUL 30 MIN - Etape 19 - Calcul consommation ventilateurs \ auxiliaires électriques
        /// <summary>
        /// Calcul consommations ventilateurs + auxiliaires électriques
        /// </summary>
        protected void Calcul_Consommation_Ventilateur_Et_Pompes_Humidificateur_Partie_I()
        {
            W_vent = Pvent_rep + Pvent_souf;
            if (Type_HR_Ete != E_Type_Humidification_Ete.Aucun_Humidificateur_Ete && Aut_adiab == 1)
            {
                // Pump power from the water flow through the fitted expression. Zero water flow
                // gives zero power.
                W_aux_adiab = Qm_eau_pompe_ete / 3600 * (-0.0057 * System.Math.Pow(Qm_eau_pompe_ete, 2) - 0.7842 * Qm_eau_pompe_ete + 18778) / (-3 * System.Math.Pow(10, -7) * System.Math.Pow(Qm_eau_pompe_ete, 2) + 0.0004 * Qm_eau_pompe_ete + 0.0031);
            }
            else
            {

                W_aux_adiab = 0;
            }
            if (Is_ChaudHR == true && Type_Humidification == E_Type_Humidification.Humidification_Pulverisation_Ruissellement)
            {
                // Same pump expression for the winter spray humidifier.
                W_aux_chaudHR = Qm_eau_pompe_hiver / 3600 * (-0.0057 * System.Math.Pow(Qm_eau_pompe_hiver, 2) - 0.7842 * Qm_eau_pompe_hiver + 18778) / (-3 * System.Math.Pow(10, -7) * System.Math.Pow(Qm_eau_pompe_hiver, 2) + 0.0004 * Qm_eau_pompe_hiver + 0.0031);
            }
            else
            {
                W_aux_chaudHR = 0;
            }
            foreach (IMoteur_Ventil_Specifique_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                // The unit's total electrical power (fans, humidifier pumps, exchanger, hydraulic
                // well) is shared over the vents by their share of local flow. Each vent gets
                // half, and the supply side does the same, so both sides together add up to the
                // total once. The ratio is positive because numerator and total are both negative.
                // Example: 1000 W and a vent with 30 % of the extract flow gives 150 W.
                Vent_Spec_Rep.C_vent_Qv = ((W_vent + W_aux_adiab + W_aux_chaudHR + W_ech + conso_puit_hydraulique) * Qm_rep_spec[Vent_Spec_Rep.Index]) / (Qm_rep_spec_tot) / 2;//2 tds dans la partie 1 (Correction 11/07)
            }
            foreach (IMoteur_Ventil_Specifique_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                Vent_Spec_Souf.C_vent_Qv = ((W_vent + W_aux_adiab + W_aux_chaudHR + W_ech + conso_puit_hydraulique) * Qm_souf_spec[Vent_Spec_Souf.Index]) / (Qm_souf_spec_tot) / 2;
            }
        }
        #endregion
        #endregion
        #region PARTIE II
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II

        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 1 - Calcul des apports et déperditions extérieures de la zone thermique desservi par le(s) Générateur
                                                                                                                                                                        /// <summary>
                                                                                                                                                                        /// Calcul des apports et déperditions extérieures de la zone thermique desservi
                                                                                                                                                                        /// </summary>
                                                                                                                                                                        // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr
        protected void Calcul_Apport_Deperdition_Ventilation_ZN_Partie_II()
        {
            P_ZN_h = 0;
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                P_ZN_h = P_ZN_h + (Cpa + Cpv * W_air_souffle_tot) * Qm_souf_spec[Vent_Spec_Souf.Index] * (Theta_air_souffle[Vent_Spec_Souf.Index] - Vent_Spec_Souf.Temp_Int);
            }
        }

        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 6.5 - Calcul de la masse volumique de l'air neuf et de l'air repris
                                                                                                 /// <summary>
                                                                                                 /// Calcul de la masse volumique de l'air neuf et de l'air repris
                                                                                                 /// </summary>        
        protected void Calcul_Masse_Volumique_AN_Et_Air_Repris_Partie_II()
        {
            conso_puit_hydraulique_recalc = 0;
            switch (naturePuitConnecte)
            {
                case 0:
                    {
                        T_AN_recalc = Climat.Theta_ext.Valeur;
                        break;
                    }
                case 1:
                    {
                        T_AN_recalc = m_COMETH_Puits_Climatique_connecte.T_air_out;
                        break;
                    }
                case 2:
                    {
                        T_AN_recalc = Climat.Theta_ext.Valeur + m_COMETH_Puits_Hydraulique_connecte.E_batt_h * (m_COMETH_Puits_Hydraulique_connecte.Theta_eau_out_PH - Climat.Theta_ext.Valeur);
                        conso_puit_hydraulique_recalc = m_COMETH_Puits_Hydraulique_connecte.W_PH_elec * (Qm_air_neuf_tot_recalc / m_COMETH_Puits_Hydraulique_connecte.qm_air_neuf_total) * 1;//un système
                        break;
                    }
                default:
                    { break; }
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 7.5 - Debits massiques d'air soufflé extraits par les bouches
                                                                                                 /// <summary>
                                                                                                 /// Debits massiques d'air soufflé extraits par les bouches
                                                                                                 /// </summary>
        protected void Calcul_Debits_Massiques_Souf_Partie_II()
        {
            Qm_souf_cond_tot_recalc = 0;
            Qm_souf_spec_tot_recalc = 0;
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                double Qm_souf_cond_resu = 0;
                // Part II always works at the CH flow.
                Qm_souf_cond_resu = Vent_Spec_Souf.Rho_Souff * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Qv_souf_CH_cond; // Je prend le max
                Qm_souf_cond_recalc[Vent_Spec_Souf.Index] = Qm_souf_cond_resu;
                double Qm_souf_spec_resu1 = 0;
                if (Vent_Spec_Souf.Ratfuitevc != 0)
                {
                    Qm_souf_spec_resu1 = Vent_Spec_Souf.Rho_Souff * Vent_Spec_Souf.Ratfuitevc * 0.000001;
                }
                else
                {
                    Qm_souf_spec_resu1 = Vent_Spec_Souf.Rho_Souff * 0.000001;
                }
                double Qm_souf_spec_resu2 = Qm_souf_cond_resu - Vent_Spec_Souf.Rho_Souff * (1 - Vent_Spec_Souf.Ratfuitevc) * Vent_Spec_Souf.Qv_souf_fuites;
                Qm_souf_spec_recalc[Vent_Spec_Souf.Index] = System.Math.Max(Qm_souf_spec_resu1, Qm_souf_spec_resu2);
                Vent_Spec_Souf.Qv_souf = Qm_souf_cond_resu / Vent_Spec_Souf.Rho_Souff;
                Qm_souf_cond_tot_recalc = Qm_souf_cond_tot_recalc + Qm_souf_cond_recalc[Vent_Spec_Souf.Index];
                Qm_souf_spec_tot_recalc = Qm_souf_spec_tot_recalc + Qm_souf_spec_recalc[Vent_Spec_Souf.Index];
            }
        }

        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 8.5 - Calcul du débit de l'air neuf total nécessaire
                                                                                                 /// <summary>
                                                                                                 /// Calcul du débit de l'air neuf total nécessaire
                                                                                                 /// </summary>
        protected void Calcul_Debits_Massiques_Air_Neuf_Partie_II()
        {
            if (Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect && Aut_adiab == 1)
            {
                Qm_air_neuf_tot_recalc = Qm_souf_cond_tot_recalc;
            }
            else
            {
                Qm_air_neuf_tot_min_recalc = 0;
                foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
                {
                    // All vents run at CH flow in Part II, so Taux_AN_min applies to every one of
                    // them.
                    Qm_air_neuf_tot_min_recalc = Qm_air_neuf_tot_min_recalc + Qm_souf_cond_recalc[Vent_Spec_Souf.Index] * ((COMETH_Ventil_Specifique_Souffle_DAV)Vent_Spec_Souf).Taux_AN_min;
                }

                // This compares T_AN from Part I. T_AN_recalc is only set later, in
                // Run_PartieII_Run.
                if (T_AN <= m_T_ENC)
                {
                    Qm_air_neuf_tot_recalc = Qm_air_neuf_tot_min_recalc;
                }
                else if (m_T_ENC < T_AN && T_AN < m_T_ENF)
                {
                    Qm_air_neuf_tot_recalc = (Qm_air_neuf_tot_min_recalc + (Qm_souf_cond_tot_recalc - Qm_air_neuf_tot_min_recalc) * (T_AN - m_T_ENC) / (m_T_ENF - m_T_ENC));
                }
                else if (m_Type_Regul_AN == E_Type_Regulation.Regulation_standard)
                {
                    Qm_air_neuf_tot_recalc = Qm_air_neuf_tot_min_recalc;
                }
                else
                {
                    if (T_AN < Theta_Groupe())
                    {
                        Qm_air_neuf_tot_recalc = Qm_souf_cond_tot_recalc; // Toujours besoin du chaud ou du froid (achève du CTRL)
                    }
                    else
                    {
                        Qm_air_neuf_tot_recalc = Qm_air_neuf_tot_min_recalc; // Besoin chaud s'est estompé, la température est plus importante que le taux de renouvellement d'air
                    }
                }
            }
            if (Qm_souf_cond_tot_recalc != 0)
            {
                m_Taux_AN_recalc = Qm_air_neuf_tot_recalc / Qm_souf_cond_tot_recalc;
            }
            else
            {
                m_Taux_AN_recalc = 0;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 9.5 - Calcul des débits massique d'air repris extrait par les bouches
                                                                                                 /// <summary>
                                                                                                 /// Calcul des débits massiques d'air repris extraits par les bouches 
                                                                                                 /// </summary>
                                                                                                 // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr
        protected void Calcul_Debits_Massiques_Air_Repris_Partie_II()
        {
            Qm_rep_cond_tot_recalc = 0;
            Qm_rep_spec_tot_recalc = 0;
            foreach (COMETH_Ventil_Specifique_Base_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                double Qm_rep_cond_resu = 0;
                Qm_rep_cond_resu = Vent_Spec_Rep.Rho_Int * ((COMETH_Ventil_Specifique_Repris_DAV)Vent_Spec_Rep).Qv_rep_CH_cond; // Je prends le max
                Qm_rep_cond_recalc[Vent_Spec_Rep.Index] = Qm_rep_cond_resu;
                Vent_Spec_Rep.Qv_rep = Qm_rep_cond_resu / Vent_Spec_Rep.Rho_Int;
                double Qm_rep_spec_resu1 = 0;
                if (Vent_Spec_Rep.Ratfuitevc != 0)
                {
                    Qm_rep_spec_resu1 = -1 * Vent_Spec_Rep.Rho_Int * Vent_Spec_Rep.Ratfuitevc * 0.000001;
                }
                else
                {
                    Qm_rep_spec_resu1 = -1 * Vent_Spec_Rep.Rho_Int * 0.000001;
                }

                double Qm_rep_spec_resu2 = Qm_rep_cond_resu - Vent_Spec_Rep.Rho_Int * (1 - Vent_Spec_Rep.Ratfuitevc) * Vent_Spec_Rep.Qv_rep_fuites;
                Qm_rep_spec_recalc[Vent_Spec_Rep.Index] = System.Math.Min(Qm_rep_spec_resu1, Qm_rep_spec_resu2);

                Qm_rep_cond_tot_recalc = Qm_rep_cond_tot_recalc + Qm_rep_cond_recalc[Vent_Spec_Rep.Index];
                Qm_rep_spec_tot_recalc = Qm_rep_spec_tot_recalc + Qm_rep_spec_recalc[Vent_Spec_Rep.Index];
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 10.5, le scénario le plus contraignant
        protected void Calcul_Debits_Massiques_Air_Rejete_Partie_II()
        {
            if (Qm_souf_cond_tot_recalc >= System.Math.Pow(10, -5))
            {
                if (m_Taux_AN_recalc < 1)
                {
                    Qm_rep_cond_tot_recalc = System.Math.Min(Qm_rep_cond_tot_recalc, Qm_air_neuf_tot_recalc - Qm_souf_cond_tot_recalc);
                    Qm_air_extrait_recalc = Qm_rep_cond_tot_recalc - (Qm_air_neuf_tot_recalc - Qm_souf_cond_tot_recalc);
                }
                else
                {
                    Qm_air_extrait_recalc = Qm_rep_cond_tot_recalc;
                }
            }
            else
            {
                Qm_air_extrait_recalc = Qm_rep_cond_tot_recalc;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 11.5 - Calcul des puissances des ventilateurs
        protected void Calcul_Puissances_Ventilateurs_Partie_II()
        {

            // Part II always assumes boost fan power.
            Pvent_rep_recalc = Pvent_rep_CH;         // Groupe occupé ou relancé => fonctionnement boost
            Pvent_souf_recalc = Pvent_souf_CH;      // Groupe occupé ou relancé => fonctionnement boost
        }

        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 12.5 - Calcul de la température et de l'humidité de l'air repris par la ventilation
                                                                                                 /// <summary>
                                                                                                 /// Calcul de la température et de l'humidité de l'air repris par la ventilation
                                                                                                 /// </summary>
                                                                                                 // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr
        protected void Calcul_Temperature_Et_Humidite_Reprise_Partie_II()
        {
            double Theta_extr_tot_0 = 0;
            double W_extr_tot_0 = 0;
            foreach (COMETH_Ventil_Specifique_Base_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                double Coef_dperd_int = Vent_Spec_Rep.A_cond_rep * (1 - Vent_Spec_Rep.Ratfuitevc) / (Vent_Spec_Rep.R_rep + 0.02);
                double Temp_ext_local = (1 - m_b) * Vent_Spec_Rep.Temp_Int + m_b * Climat.Theta_ext.Valeur;
                double Temp_air_rep_tot = (Qm_rep_spec_recalc[Vent_Spec_Rep.Index] * Vent_Spec_Rep.Temp_Int + (Qm_rep_cond_recalc[Vent_Spec_Rep.Index] - Qm_rep_spec_recalc[Vent_Spec_Rep.Index]) * Temp_ext_local) / Qm_rep_cond_recalc[Vent_Spec_Rep.Index];
                Theta_extr_1_recalc[Vent_Spec_Rep.Index] = Temp_air_rep_tot - (Temp_air_rep_tot - Temp_ext_local) * (1 - System.Math.Exp(-1 * Coef_dperd_int / (Cpa * System.Math.Abs(Qm_rep_cond_recalc[Vent_Spec_Rep.Index]))));

                // Running sum, divided by the total after the loop as in Part I.
                Theta_extr_1_tot_recalc = Theta_extr_tot_0 + Qm_rep_cond_recalc[Vent_Spec_Rep.Index] * Theta_extr_1_recalc[Vent_Spec_Rep.Index];
                Theta_extr_tot_0 = Theta_extr_1_tot_recalc;

                W_extr_tot_0 = W_extr_tot_0 + Qm_rep_cond_recalc[Vent_Spec_Rep.Index] * Vent_Spec_Rep.W_Int;
            }
            Theta_extr_1_tot_recalc = Theta_extr_tot_0 / Qm_rep_cond_tot_recalc;
            W_extr_1_recalc = W_extr_tot_0 / Qm_rep_cond_tot_recalc;
            if (Qm_rep_cond_tot_recalc > -System.Math.Pow(10, -5))
            {
                Theta_extr_2_tot_recalc = Theta_extr_1_tot_recalc;
            }
            else
            {
                Theta_extr_2_tot_recalc = Theta_extr_1_tot_recalc + (m_Rendement_el_vent * Pvent_rep_recalc / (Cpa * System.Math.Abs(Qm_rep_cond_tot_recalc)));//Modif valeur 13     
            }
            W_extr_2_recalc = W_extr_1_recalc;
            if (Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect && Aut_adiab == 1)
            {
                W_extr_hum_recalc = W_extr_2_recalc + (m_Efficacite_hum * FADIAB(Theta_extr_2_tot_recalc, W_extr_2_recalc));
                double PVS_backdraan = (0.001 * System.Math.Exp(18.8161 - 4110.34 / (Theta_extr_2_tot_recalc + 235))) * m_Efficacite_hum; // Pression de vapeur saturante comme plafond donc (le la mass volu ne dépend pas du W)
                if (PVS_backdraan < W_extr_hum_recalc)
                {
                    W_extr_hum_recalc = PVS_backdraan;
                }
                else if (PVS_backdraan < W_extr_2_recalc)
                {
                    W_extr_hum_recalc = PVS_backdraan;
                }
                W_extr_3_recalc = W_extr_hum_recalc;
                Theta_extr_3_tot_recalc = Theta_extr_2_tot_recalc - 2486.0834990059643 * (W_extr_hum_recalc - W_extr_2_recalc);
            }
            else
            {
                W_extr_3_recalc = W_extr_2_recalc;
                Theta_extr_3_tot_recalc = Theta_extr_2_tot_recalc;
            }
            Qm_eau_pompe_ete_recalc = Qm_rep_cond_tot_recalc * System.Math.Max(0, W_extr_3_recalc - W_extr_2_recalc);
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 13.5 - Calcul des échanges thermiques, de la température de mélange et de la régulation de l'air neuf stricto sensu
                                                                                                 /// <summary>
                                                                                                 /// Calcul des échanges thermiques, température de mélange, de soufflage et de la régulation de l'air neuf stricto sensu
                                                                                                 /// </summary>
                                                                                                 // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr

        protected void Calcul_Echangeur_Et_Regulation_Partie_II()
        {
            if (Is_ByPass)
            {
                if (m_i_rafnoc_active == 1)
                {
                    Activation_Bypass_recalc = 1;
                }
                else if (Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect && Aut_adiab == 1)
                {
                    Activation_Bypass_recalc = 0;
                }
                else
                {
                    if (m_Aut_ch == 0)
                    {
                        if (T_AN_recalc < Theta_Groupe() && T_AN_recalc > T_ext_bp_ete && Theta_Groupe() > T_int_bp_ete)//Modif pour éliminer la possibilité d'un bypass quand Theta_groupe_1 = 20 13/05
                        {
                            Activation_Bypass_recalc = 1;
                        }
                        else
                        {
                            Activation_Bypass_recalc = 0;
                        }
                    }
                    else
                    {
                        if (T_AN_recalc < Theta_Groupe() && T_AN_recalc > T_ext_bp_hiver && Theta_Groupe() > T_int_bp_hiver)
                        {
                            Activation_Bypass_recalc = 1;
                        }
                        else
                        {
                            Activation_Bypass_recalc = 0;
                        }
                    }
                }
            }
            if (Activation_Bypass_recalc == 1 || Type_Echangeur == RT_Type_Echangeur_Ventilation.Aucun || Qm_souf_cond_tot_recalc < System.Math.Pow(10, -5))
            {
                Efficacite_Echangeur_recalc = 0;
                W_ech_recalc = 0;
            }
            else
            {
                W_ech_recalc = P_elec_ech;
                if (Type_Echangeur == RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Simplifie)
                {
                    Efficacite_Echangeur_recalc = Epsilon_t;
                }
                else if (Type_Echangeur == RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Detaille)
                {
                    double Cp_Qadd_Extract = Cpa * Qm_air_extrait_recalc;
                    double Cp_Qadd_Introduce = Cpa * Qm_air_neuf_tot_recalc;
                    double Rcm = System.Math.Min(System.Math.Abs(Cp_Qadd_Introduce), System.Math.Abs(Cp_Qadd_Extract)) / System.Math.Max(System.Math.Abs(Cp_Qadd_Introduce), System.Math.Abs(Cp_Qadd_Extract));
                    double NTU = UA / System.Math.Min(System.Math.Abs(Cp_Qadd_Introduce), System.Math.Abs(Cp_Qadd_Extract));
                    if (Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant) // Équation suivante valable pour un échangeur à contre-courant
                    {
                        if (Rcm == 1)
                        {
                            Efficacite_Echangeur_recalc = NTU / (NTU + 1);
                        }
                        else
                        {
                            Efficacite_Echangeur_recalc = (1 - System.Math.Exp(-1 * NTU * (1 - Rcm))) / (1 - Rcm * System.Math.Exp(-1 * NTU * (1 - Rcm)));
                        }
                    }
                    if (Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles)
                    {
                        Efficacite_Echangeur_recalc = (1 - System.Math.Exp(-1 * NTU * (1 + Rcm))) / (1 + Rcm);
                    }
                    if (Type_Echangeur_Detaille == RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses)
                    {
                        Efficacite_Echangeur_recalc = 1 / ((1 / (1 - System.Math.Exp(-1 * NTU))) + (Rcm / (1 - System.Math.Exp(-1 * NTU * Rcm))) - 1 / NTU);
                    }
                    if (Cp_Qadd_Introduce != 0)
                    {
                        Efficacite_Echangeur_recalc = Efficacite_Echangeur_recalc * System.Math.Min(System.Math.Abs(Cp_Qadd_Introduce), System.Math.Abs(Cp_Qadd_Extract)) / Cp_Qadd_Introduce;
                    }
                    else
                    {
                        Efficacite_Echangeur_recalc = 0;
                    }
                }
            }


            if (Statut_Regulation_Antigel != RE2020.RT_Statut_Regulation_Antigel.ValeurConnue)
            {
                if (Statut_Regulation_Antigel == RE2020.RT_Statut_Regulation_Antigel.DefautRotatif)
                {
                    // Same replacement of T_sec_h_rep_LIM as in Part I.
                    T_sec_h_rep_LIM = -5;// Valeurs issues de la méthode de Th-
                }
                else if (Statut_Regulation_Antigel == RE2020.RT_Statut_Regulation_Antigel.DefautNonRotatif)
                {
                    T_sec_h_rep_LIM = 0;// Valeurs issues de la méthode de Th-
                }
                else if (Statut_Regulation_Antigel == RE2020.RT_Statut_Regulation_Antigel.DefautHabitation)
                {
                    T_sec_h_rep_LIM = 5;// Valeurs issues de la méthode de Th-
                }
            }
            if (Efficacite_Echangeur_recalc == 0)
            {
                Theta_souf_ag_recalc = T_AN_recalc;
                W_ag_recalc = 0;
            }
            else
            {
                double Theta_rejet_calcule = Theta_extr_3_tot_recalc + (T_sec_h_rep_LIM - Theta_extr_3_tot_recalc) / Efficacite_Echangeur_recalc;
                if (m_Aut_ch == 1 && Is_Antigel)
                {
                    Theta_souf_ag_recalc = System.Math.Max(T_AN_recalc, Theta_rejet_calcule);//Modif valeur 6
                    W_ag_recalc = Cpa * Qm_air_neuf_tot_recalc * System.Math.Max(0, Theta_souf_ag_recalc - T_AN_recalc);
                }
                else
                {
                    Theta_souf_ag_recalc = T_AN_recalc;
                    W_ag_recalc = 0;
                }
            }
            Theta_souf_1_recalc = Theta_souf_ag_recalc + (Efficacite_Echangeur_recalc * (Theta_extr_3_tot_recalc - Theta_souf_ag_recalc));
            Theta_air_rejete_recalc = Theta_extr_3_tot_recalc - (Efficacite_Echangeur_recalc * (Theta_extr_3_tot_recalc - Theta_souf_ag_recalc));
            W_souf_1_recalc = Climat.Wesite.Valeur;
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 14.5 - Mélange de l'air neuf RAPIS et de l'air repris
                                                                                                 /// <summary>
                                                                                                 /// Mélange de l'air neuf RAPIS et de l'air repris
                                                                                                 /// </summary>
        protected void Calcul_Boite_De_Melange_Partie_II()
        {
            if (Qm_souf_cond_tot_recalc >= System.Math.Pow(10, -5))
            {
                Theta_souf_mel_recalc = ((Qm_souf_cond_tot_recalc - Qm_air_neuf_tot_recalc) * Theta_extr_2_tot_recalc + Qm_air_neuf_tot_recalc * Theta_souf_1_recalc) / Qm_souf_cond_tot_recalc;
                W_souf_mel_recalc = ((Qm_souf_cond_tot_recalc - Qm_air_neuf_tot_recalc) * W_extr_2_recalc + Qm_air_neuf_tot_recalc * W_souf_1_recalc) / Qm_souf_cond_tot_recalc;
            }
            else
            {
                Theta_souf_mel_recalc = Theta_souf_1_recalc;
                W_souf_mel_recalc = W_souf_1_recalc;
            }
        }
        /// <summary>
        /// Attention le résultat est renvoyé dans le sous champs Theta_souf_2_recalc sous entendu dans la nouvelle zone à l'aval du ventilateur de soufflage
        /// </summary>
        protected void Calcul_Ventilateur_Soufflage_Partie_II()
        {
            if (Qm_souf_cond_tot_recalc < System.Math.Pow(10, -5))
            {
                Theta_souf_2_recalc = Theta_souf_mel_recalc;
            }
            else
            {
                Theta_souf_2_recalc = Theta_souf_mel_recalc + (m_Rendement_el_vent * (Pvent_souf_recalc / (Cpa * Qm_souf_cond_tot_recalc)));
            }
            W_souf_2_recalc = W_souf_mel_recalc;
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 15.5 - Pré-traitement de l'air, pré-chauffage et humidification saison chauffage
                                                                                                 /// <summary>
                                                                                                 /// Bloc pré-chauffage+humidification en période chauffage
                                                                                                 /// </summary>
                                                                                                 // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr

        protected void Calcul_Pretraitement_Air_Saison_Chauffage_Partie_II()
        {
            Tau_CH_FR = 1;// En attente du résultat de la vmc soufflage
            if (Climat.Theta_ext.Valeur < Theta_ex_prechaud)
            {
                Theta_souf_prechaud_recalc = System.Math.Max(Theta_cons_prechaud, Theta_souf_2_recalc);
                Q_chaud_recalc = Cpa * Qm_souf_cond_tot_recalc * System.Math.Max(0, Theta_souf_prechaud_recalc - Theta_souf_2_recalc);
            }
            else
            {
                Theta_souf_prechaud_recalc = Theta_souf_2_recalc;
                Q_chaud_recalc = 0;
            }
            if (Is_ChaudHR)
            {
                if (Type_Humidification == E_Type_Humidification.Humidification_Pulverisation_Ruissellement)
                {
                    double A_HR_Base = 18.8161;
                    double B_HR_Base = 4110.34;
                    double C_HR_Base = 235;
                    double PVS_Base = 0.001 * System.Math.Exp(A_HR_Base - B_HR_Base / (Theta_souf_prechaud_recalc + C_HR_Base));
                    W_souf_3_recalc = System.Math.Min(PVS_Base, System.Math.Max(W_souf_2_recalc, W_cons));
                    Theta_souf_3_recalc = Theta_souf_prechaud_recalc;
                    Q_HR_recalc = Qm_souf_cond_tot_recalc * m_L * System.Math.Max(0, W_souf_3_recalc - W_souf_2_recalc);
                }
                if (Type_Humidification == E_Type_Humidification.Humidification_Pulverisation_Ruissellement)
                {
                    double FADIAB_loc = W_souf_2_recalc + m_Efficacite_hum * FADIAB(Theta_souf_prechaud_recalc, W_souf_2_recalc);
                    W_souf_3_recalc = System.Math.Min(FADIAB_loc, System.Math.Max(W_souf_2_recalc, W_cons));
                    Theta_souf_3_recalc = Theta_souf_prechaud_recalc - m_L / Cpa * (W_souf_3_recalc - W_souf_2_recalc);
                    Q_HR_recalc = 0;
                    Qm_eau_pompe_hiver_recalc = Qm_souf_cond_tot_recalc * System.Math.Max(0, W_souf_3_recalc - W_souf_2_recalc);
                }
            }
            else
            {
                Theta_souf_3_recalc = Theta_souf_prechaud_recalc;
                W_souf_3_recalc = W_souf_2_recalc;
                Q_HR_recalc = 0;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 16.5 - Pré-traitement de l'air, pré-réfrigération et humidification saison refroidissement
                                                                                                 /// <summary>
                                                                                                 /// Bloc pré-réfrigération+déshumidification en période refroidissement
                                                                                                 /// </summary>
                                                                                                 // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr
        protected void Calcul_Pretraitement_Air_Saison_Refroidissement_Partie_II()
        {
            Tau_CH_FR = 1;// En attente du résultat de la vmc soufflage

            if (Climat.Theta_ext.Valeur > Theta_ex_prefroid)
            {
                double A_HR_Base = 18.8161;
                double B_HR_Base = 4110.34;
                double C_HR_Base = 235;
                double Theta_HR1_min = Theta_dim_fr + 2;
                double rendement_efficacite_batterie = System.Math.Min(1, (Theta_cons_prefroid - Theta_HR1_min) / (Theta_souf_2_recalc - Theta_HR1_min));
                double PVS_Base = 0.001 * System.Math.Exp(A_HR_Base - B_HR_Base / (Theta_HR1_min + C_HR_Base));
                double W_HR_couv_min = System.Math.Min(0, PVS_Base - W_souf_2_recalc) * (1 - rendement_efficacite_batterie);
                W_souf_3_recalc = W_souf_2_recalc - W_HR_couv_min;
                Theta_souf_3_recalc = Theta_souf_2_recalc - System.Math.Max(0, Theta_souf_2_recalc - Theta_cons_prefroid);
                Q_froid_recalc = Qm_souf_cond_tot_recalc * ((Cpa * System.Math.Max(0, Theta_souf_2_recalc - Theta_cons_prefroid)) + (m_L * W_HR_couv_min));
            }
            else
            {
                Theta_souf_3_recalc = Theta_souf_2_recalc;
                W_souf_3_recalc = W_souf_2_recalc;
                Q_froid_recalc = 0;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 17.5 - Calcul de la température de l'air soufflé si pré-traitement
                                                                                            /// <summary>
                                                                                            /// Calcul de la température de l'air soufflé au niveau des locaux
                                                                                            /// </summary>
                                                                                            // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr

        protected void Calcul_Temperature_Air_Souffle_Si_Pretraitement_Partie_II()
        {
            Theta_air_souffle_tot_recalc = Theta_souf_3_recalc;
            W_air_souffle_tot_recalc = W_souf_3_recalc;
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                double Temp_ext_local = (1 - m_b) * Vent_Spec_Souf.Temp_Int + m_b * Climat.Theta_ext.Valeur;
                double Coef_dperd_int = Vent_Spec_Souf.A_cond_souf * (1 - Vent_Spec_Souf.Ratfuitevc) / (Vent_Spec_Souf.R_souf + 0.02);
                Theta_air_souffle_recalc[Vent_Spec_Souf.Index] = Theta_air_souffle_tot_recalc - (Theta_air_souffle_tot_recalc - Temp_ext_local) * (1 - System.Math.Exp(-1 * Coef_dperd_int / (Cpa * Qm_souf_cond_recalc[Vent_Spec_Souf.Index])));
                W_air_souffle_recalc[Vent_Spec_Souf.Index] = W_air_souffle_tot_recalc;
            }
        }

        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 18.5 - reports besoin DAV SCENARIO COMPLIQUE
                                                                                                 // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr
        protected void Calcul_Temperature_Air_Souffle_Bouches_Partie_II()
        {
            // Phase plus complexe DAV ou DAC
            if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV) // Comme si j'avais une bouche DAV sur la plateforme derrière la centrale tout air, le reste pareil
            {
                // A DAC_TV unit keeps Tau_CH_FR at 1, so the whole step runs at the computed
                // temperature.
                Tau_CH_FR = 1;
                if (Sum_Qsys_ch > 0 || isReport_ch_h_1 == true)
                {
                    // Vent supply temperature that covers the summed terminal need plus P_ZN_h
                    // with the Part II supply flow. Example: group 20 °C, need 3000 W, P_ZN_h -500
                    // W, (Cpa + Cpv·W)·Qm = 1020 W/K gives 20 + 2500/1020 = 22.45 °C.
                    Theta_souf_bouches = Theta_Groupe() + (Sum_Qsys_ch + P_ZN_h) / ((Cpa + W_souf_2_recalc * Cpv) * Qm_souf_spec_tot_recalc);
                }
                if (Sum_Qsys_fr < 0 || isReport_fr_h_1 == true)
                {
                    // When a heating condition and a cooling condition both hold, this later
                    // assignment sets Theta_souf_bouches.
                    Theta_souf_bouches = Theta_Groupe() + (Sum_Qsys_fr + P_ZN_h) / ((Cpa + W_souf_2_recalc * Cpv) * Qm_souf_spec_tot_recalc);
                }
            }
            if (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV)
            {
                double Puissance_filv = 0;
                double Rapport_Qsys_sur_Puissance_filv = 0;
                if (Sum_Qsys_ch > 0 || isReport_ch_h_1 == true)
                {
                    Theta_souf_bouches = Theta_souf_nom_chaud;           // Les groupes sont en chaud
                    // Heating power the vents would give at the nominal supply temperature, minus
                    // P_ZN_h. Example: 1020 W/K, 25 °C against a 20 °C group and P_ZN_h = -500 W
                    // give 5100 + 500 = 5600 W.
                    Puissance_filv = (Cpa + Cpv * W_souf_2_recalc) * Qm_souf_spec_tot_recalc * (Theta_souf_bouches - Theta_Groupe()) - P_ZN_h;
                    // A ratio above 1 means the nominal temperature is not enough, so the
                    // temperature is raised to cover the whole need. At or below 1 the temperature
                    // stays nominal, and Tau_CH_FR carries the fraction. Example: 2800 W needed
                    // against 5600 W gives 0.5.
                    Rapport_Qsys_sur_Puissance_filv = Sum_Qsys_ch / Puissance_filv;// Coefficient du statut DAV_Filv
                    if (Rapport_Qsys_sur_Puissance_filv > 1)
                    {
                        Theta_souf_bouches = Theta_Groupe() + (Sum_Qsys_ch + P_ZN_h) / ((Cpa + Cpv * W_souf_2_recalc) * Qm_souf_spec_tot_recalc);
                    }
                    if (isReport_ch_h_1 == true) // Récupère le besoin de l'heure h-1 et active la force à la chaudière car besoin mais réaction trop lente de la vmc air. Tau_CH_FR permet de proratiser tout par la suite COMETH Lorvolia
                    {
                        Tau_CH_FR = 1;//Permet de forcer OU NON les chaudières sur l'ensemble du pas de temps via un coeff de 100 % en b ventile spécifique soufflage
                    }
                    else
                    {
                        // Tau_CH_FR is the share of the step run at boost with the coil on. It
                        // scales Q_chaud_recalc and Q_froid_recalc, and blends fan and auxiliary
                        // consumption in the Part II consumption step. A need carried over from
                        // the previous step forces it to 1.
                        Tau_CH_FR = System.Math.Min(1, Rapport_Qsys_sur_Puissance_filv);// Sinon il reste à la main du système
                    }
                }
                if (Sum_Qsys_fr < 0 || isReport_fr_h_1 == true)
                {
                    Theta_souf_bouches = 0;
                    foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
                    {
                        double Coef_dperd_int = Vent_Spec_Souf.A_cond_souf * (1 - Vent_Spec_Souf.Ratfuitevc) / (Vent_Spec_Souf.R_souf + 0.02);
                        double rendement_bouche_local = System.Math.Exp(-1 * Coef_dperd_int / (Cpa * Qm_souf_cond_recalc[Vent_Spec_Souf.Index]));
                        double Temp_ext_local = (1 - m_b) * Vent_Spec_Souf.Temp_Int + m_b * Climat.Theta_ext.Valeur;
                        // For cooling, the starting vent temperature is the air leaving the supply
                        // fan after each duct's loss, weighted by flow. It is capped at the
                        // nominal cooling temperature just below.
                        Theta_souf_bouches = Theta_souf_bouches + Qm_souf_cond_recalc[Vent_Spec_Souf.Index] * (Theta_souf_2_recalc - (Theta_souf_2_recalc - Temp_ext_local) * (1 - rendement_bouche_local));
                    }
                    Theta_souf_bouches = Theta_souf_bouches / Qm_souf_cond_tot_recalc;
                    // Min keeps the colder value, so air already below Theta_souf_nom_froid is
                    // used as it is.
                    Theta_souf_bouches = System.Math.Min(Theta_souf_bouches, Theta_souf_nom_froid);// Les groupes sont en froid
                    // Here P_ZN_h is added, not subtracted. Puissance_filv and Sum_Qsys_fr are
                    // both negative when the vent temperature is below the group temperature, so
                    // the ratio comes out positive. Example: 1020 W/K, 15 °C against a 26 °C
                    // group, P_ZN_h = 0 gives -11220 W. A need of -5610 W then gives a ratio of
                    // 0.5.
                    Puissance_filv = (Cpa + Cpv * W_souf_2_recalc) * Qm_souf_spec_tot_recalc * (Theta_souf_bouches - Theta_Groupe()) + P_ZN_h;
                    Rapport_Qsys_sur_Puissance_filv = Sum_Qsys_fr / Puissance_filv;// Coefficient du statut DAV_Filv
                    if (Rapport_Qsys_sur_Puissance_filv > 1)
                    {
                        Theta_souf_bouches = Theta_Groupe() + (Sum_Qsys_fr + P_ZN_h) / ((Cpa + Cpv * W_souf_2_recalc) * Qm_souf_spec_tot_recalc);
                    }
                    if (isReport_fr_h_1 == true) // Récupère le besoin de l'heure h-1 et active la force à la chaudière car besoin mais réaction trop lente de la vmc air. Tau_CH_FR permet de proratiser tout par la suite COMETH Lorvolia
                    {
                        Tau_CH_FR = 1;//Permet de forcer OU NON les chaudières sur l'ensemble du pas de temps via un coeff de 100 % en b ventile spécifique soufflage
                    }
                    else
                    {
                        Tau_CH_FR = System.Math.Min(1, Rapport_Qsys_sur_Puissance_filv);// Sinon il reste à la main du système
                    }
                }
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 19.5 - Calcul température de l'air à la sortie du caisson de mélange en DAV
                                                                                                 /// <summary>
                                                                                                 /// Remonter la température à l'amont de la centrale
                                                                                                 /// </summary>
                                                                                                 // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr
        protected void Calcul_Temperature_Air_Souffle_Sortie_Centrale_Partie_II()// Modifié méthode de la valeur moy
        {
            Theta_air_souffle_tot_recalc = 0;
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                double Coef_dperd_int = Vent_Spec_Souf.A_cond_souf * (1 - Vent_Spec_Souf.Ratfuitevc) / (Vent_Spec_Souf.R_souf + 0.02);
                double rendement_bouche_local = System.Math.Exp(-1 * Coef_dperd_int / (Cpa * Qm_souf_cond_recalc[Vent_Spec_Souf.Index]));
                double Temp_ext_local = (1 - m_b) * Vent_Spec_Souf.Temp_Int + m_b * Climat.Theta_ext.Valeur;
                // This inverts the supply duct loss of Part I. The vent sees T_out·r + T_amb·(1 -
                // r), so the unit outlet needed for Theta_souf_bouches is (Theta_souf_bouches -
                // T_amb·(1 - r)) / r, flow-weighted over the vents. Example: r = 0.95, 30 °C
                // wanted at the vent, 0 °C around the duct gives 31.58 °C at the outlet.
                Theta_air_souffle_tot_recalc = Theta_air_souffle_tot_recalc + Qm_souf_cond_recalc[Vent_Spec_Souf.Index] * (Theta_souf_bouches - Temp_ext_local * (1 - rendement_bouche_local)) / rendement_bouche_local;
            }
            Theta_air_souffle_tot_recalc = Theta_air_souffle_tot_recalc / Qm_souf_cond_tot_recalc;
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 20.5 - Humidification saison chauffage
                                                                                                 /// <summary>
                                                                                                 /// Bloc humidification en période chauffage
                                                                                                 /// </summary>
        protected void Calcul_Humidification_Air_Periode_Chauffage_Partie_II()
        {
            if (m_Aut_ch == 0 || Is_ChaudHR == false)
            {
                Theta_hum_entree = Theta_air_souffle_tot_recalc;
                W_hum_sortie = W_souf_2_recalc;
                Q_HR = 0;
                return;
            }

            if (Type_Humidification == E_Type_Humidification.Humidification_Pulverisation_Ruissellement)
            {
                double A_HR_Base = 18.8161;
                double B_HR_Base = 4110.34;
                double C_HR_Base = 235;
                double PVS_Base = 0.001 * System.Math.Exp(A_HR_Base - B_HR_Base / (Theta_air_souffle_tot_recalc + C_HR_Base));
                W_hum_sortie = System.Math.Min(PVS_Base, System.Math.Max(W_souf_2_recalc, W_cons));
                Theta_hum_entree = Theta_air_souffle_tot_recalc;
                Q_HR = Qm_souf_cond_tot_recalc * m_L * System.Math.Max(0, W_hum_sortie - W_souf_2_recalc);
            }
            if (Type_Humidification == E_Type_Humidification.Humidification_Pulverisation_Ruissellement)
            {
                W_hum_sortie = System.Math.Max(W_souf_2_recalc, W_cons);
                Theta_hum_entree = Theta_air_souffle_tot_recalc + m_L / Cpa * (W_hum_sortie - W_souf_2_recalc);
                if (double.IsNaN(W_hum_sortie))
                {
                    throw new Exception("W_hum_sortie is NaN !");
                }
                if (double.IsNaN(W_souf_2_recalc))
                {
                    throw new Exception("W_souf_2_recalc is NaN !");
                }
                while (W_hum_sortie > W_souf_2_recalc + (m_Efficacite_hum * FADIAB(Theta_hum_entree, W_souf_2_recalc)))
                {
                    W_hum_sortie = W_hum_sortie - 0.1;
                    Theta_hum_entree = Theta_air_souffle_tot_recalc + m_L / Cpa * (W_hum_sortie - W_souf_2_recalc);
                }
                Q_HR = 0;
                Qm_eau_pompe_hiver_recalc = Qm_souf_cond_tot_recalc * System.Math.Max(0, W_hum_sortie - W_souf_2_recalc);
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 21.5 - Prise en compte du chauffage
                                                                                                 /// <summary>
                                                                                                 /// Prise en compte du chauffage par l'air en prétraitement 
                                                                                                 /// </summary>
        protected void Calcul_Prise_En_Compte_Chauffage_Partie_II()
        {
            if (m_Aut_ch == 1 && Sum_Qsys_ch > 0)
            {
                // The unit outlet temperature is capped at 60 °C.
                Theta_souf_CH_FR = System.Math.Min(60, Theta_air_souffle_tot_recalc);
                if (Theta_air_souffle_tot_recalc > 60)
                {
                    m_Nbsousdim_DAV_Ch = m_Nbsousdim_DAV_Ch_h_1 + 1;
                }
                else
                {
                    m_Nbsousdim_DAV_Ch = 0;
                }
                if (m_Nbsousdim_DAV_Ch > 6)
                {
                    throw new Exception("Mauvais  dimensionnement: la température d'air soufflé est supérieure à 60°C sur plus de 6 pas de temps successifs. Revoir le dimensionnement (débit en mode actif, température de la batterie etc...");
                }
                else
                {
                    m_Nbsousdim_DAV_Ch_h_1 = m_Nbsousdim_DAV_Ch;
                    // Coil power for the Tau_CH_FR share of the step, floored at 0. Example: Tau
                    // 0.5, (1006 + 1830·0.008)·1 kg/s, and 35 °C needed after 18 °C give
                    // 0.5·1020.6·17 = 8675 W.
                    Q_chaud_recalc = Tau_CH_FR * (Cpa + Cpv * W_souf_2_recalc) * Qm_souf_cond_tot_recalc * (Theta_souf_CH_FR - Theta_souf_2_recalc);
                    Q_chaud_recalc = System.Math.Max(0, Q_chaud_recalc);
                    W_souf_CH_FR = W_souf_2_recalc;
                }
            }
            else
            {
                Q_chaud_recalc = 0;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 22.5 - Prise en compte du refroidissement
                                                                                                 /// <summary>
                                                                                                 /// Prise en compte du refroidissement par l'air en pré-traitement
                                                                                                 /// </summary>
        protected void Calcul_Prise_En_Compte_Refroidissement_Partie_II()
        {
            if (m_Aut_fr == 1 && Sum_Qsys_fr < 0)
            {
                Theta_souf_CH_FR = Theta_air_souffle_tot_recalc;
                Q_froid_recalc = Tau_CH_FR * (Cpa + Cpv * W_souf_2_recalc) * Qm_souf_cond_tot_recalc * (Theta_souf_CH_FR - Theta_souf_2_recalc);
                Q_froid_recalc = System.Math.Min(0, Q_froid_recalc);
                // Cooling power is negative and capped at 0. Values above -1e-10 count as no
                // cooling and skip the latent part.
                if (Q_froid_recalc < -0.0000000001)
                {
                    double Theta_HR1_min = Theta_dim_fr + 2;
                    if (Theta_souf_CH_FR < Theta_HR1_min)
                    {
                        // Counts consecutive steps with the outlet below the coil minimum
                        // Theta_dim_fr + 2. A step above the minimum resets the count, and more
                        // than 6 in a row stops the run with a sizing error.
                        m_Nbsousdim_DAV_Fr = m_Nbsousdim_DAV_Fr_h_1 + 1;
                    }
                    else
                    {
                        m_Nbsousdim_DAV_Fr = 0;
                    }
                    if (m_Nbsousdim_DAV_Fr > 6)
                    {
                        throw new Exception("Mauvais  dimensionnement: la température d'air soufflé est inférieure à la température de batterie sur plus de 6 pas de temps successifs. Revoir le dimensionnement (débit en mode actif, température de la batterie etc...");
                    }
                    else
                    {
                        m_Nbsousdim_DAV_Fr_h_1 = m_Nbsousdim_DAV_Fr;
                        double A_HR_Base = 18.8161;
                        double B_HR_Base = 4110.34;
                        double C_HR_Base = 235;
                        double rendement_efficacite_batterie = System.Math.Min(1, (Theta_souf_CH_FR - Theta_HR1_min) / (Theta_souf_2_recalc - Theta_HR1_min));
                        double PVS_Base = 0.001 * System.Math.Exp(A_HR_Base - B_HR_Base / (Theta_HR1_min + C_HR_Base));
                        double W_HR_couv_min = System.Math.Min(0, PVS_Base - W_souf_2_recalc) * (1 - rendement_efficacite_batterie); // Condition limitante
                        W_souf_CH_FR = W_souf_2_recalc + W_HR_couv_min;
                        // Latent part, scaled by Tau_CH_FR like the sensible part, and added to
                        // the negative cooling power.
                        Qsys_lat_fr = Tau_CH_FR * Qm_souf_cond_tot_recalc * m_L * W_HR_couv_min;
                        Q_froid_recalc = Q_froid_recalc + Qsys_lat_fr;
                    }
                }
                else
                {
                    W_souf_CH_FR = W_souf_2_recalc;
                }
            }
            else
            {
                Q_froid_recalc = 0;
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 23.5 - Calcul de la température et humidité de l'air soufflé au niveau des locaux
                                                                                                 /// <summary>
                                                                                                 /// Calcul de la température et humidité de l'air soufflé au niveau des locaux
                                                                                                 /// </summary>
                                                                                                 // Dépend uniquement des ventil spec soufflage indirectement via Qsys_ch et Qsys_fr
        protected void Calcul_Temperature_Humidite_Air_Souffle_Partie_II()
        {
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                // In Part II every vent receives the same outlet state, with no duct loss applied.
                Theta_air_souffle_recalc[Vent_Spec_Souf.Index] = Theta_souf_CH_FR;
                W_air_souffle_recalc[Vent_Spec_Souf.Index] = W_souf_CH_FR;
            }
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes) // Update DI liés au code ventilation spec souf
            {
                Vent_Spec_Souf.Temp_Souff = Theta_air_souffle_recalc[Vent_Spec_Souf.Index];
                Vent_Spec_Souf.W_Souff = W_air_souffle_recalc[Vent_Spec_Souf.Index];
            }
        }
        #endregion
        #region LE 1ER SAMEDI FINIT A 00H05 => DEBUT DE LA PARTIE II. CALCUL 30 MIN - Etape 24.5 - Calcul consommation ventilateurs \ auxiliaires électriques
                                                                                                 /// <summary>
                                                                                                 /// Calcul consommations ventilateurs + auxiliaires électriques
                                                                                                 /// </summary>
        protected void Calcul_Consommations_Energie_Auxiliaires_Par_Groupe_Partie_II()
        {
            // Blend over the step: the Tau_CH_FR share runs at boost fan power, and the rest keeps
            // Part I's W_vent. Example: Tau 0.25, boost 800 W, Part I 400 W give 200 + 300 = 500
            // W. The adiabatic auxiliaries and the hydraulic-well consumption below are blended
            // the same way.
            W_vent_recalc = (Tau_CH_FR * (Pvent_rep_recalc + Pvent_souf_recalc)) + ((1 - Tau_CH_FR) * W_vent);
            if (Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect && Aut_adiab == 1)
            {
                W_aux_adiab_recalc = Qm_eau_pompe_ete_recalc / 3600 * (-0.0057 * System.Math.Pow(Qm_eau_pompe_ete_recalc, 2) - 0.7842 * Qm_eau_pompe_ete_recalc + 18778) / (-3 * System.Math.Pow(10, -7) * System.Math.Pow(Qm_eau_pompe_ete_recalc, 2) + 0.0004 * Qm_eau_pompe_ete_recalc + 0.0031);
            }
            else
            {
                W_aux_adiab_recalc = 0;
            }
            W_aux_adiab_recalc = Tau_CH_FR * W_aux_adiab_recalc + ((1 - Tau_CH_FR) * W_aux_adiab);
            conso_puit_hydraulique_recalc = Tau_CH_FR * conso_puit_hydraulique_recalc + ((1 - Tau_CH_FR) * conso_puit_hydraulique);
            foreach (IMoteur_Ventil_Specifique_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                Vent_Spec_Souf.C_vent_Qv = ((W_vent_recalc + W_aux_adiab_recalc + W_ech_recalc + conso_puit_hydraulique_recalc) * Qm_souf_spec_recalc[Vent_Spec_Souf.Index]) / (Qm_souf_spec_tot_recalc) / 2;//Correction 11/07 Il y a 2 tds par centrale donc 2 VS manipulées car double comptage dans Ws_repris_s et Ws_Soufflage_s
            }
            foreach (IMoteur_Ventil_Specifique_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                Vent_Spec_Rep.C_vent_Qv = ((W_vent_recalc + W_aux_adiab_recalc + W_ech_recalc + conso_puit_hydraulique_recalc) * Qm_rep_spec_recalc[Vent_Spec_Rep.Index]) / (Qm_rep_spec_tot_recalc) / 2;//Correction 11/07 idem
            }
        }
        #endregion
        #endregion //Calcul des besoins des unités terminales desservies reliées à ce système (Recalage)
        #endregion //partie II

        #region Méthodes auxiliaires vitales (0 DIs) COMETH de Lorvolia VMC (On peut directement leur transmettre les DIs)
        /// <summary>
        /// FADIAB, F(T, W)
        /// </summary>
        /// <param name="Theta"> T </param>
        /// <param name="W"> W </param>
        /// <returns></returns>
        private double FADIAB(double Theta, double W)
        {
            double A_HR_Base = 18.8161;
            double B_HR_Base = 4110.34;
            double C_HR_Base = 235;
            // W_2_td steps up by 0.1 from a starting guess until F becomes non-positive. W +
            // W_2_td must stay positive for the logarithm.
            double W_2_td = System.Math.Max(0, 0.2545 * Theta - 363.6 * W);
            double F = (Theta + C_HR_Base - 2.5 * W_2_td) * (A_HR_Base - System.Math.Log(W + W_2_td)) - B_HR_Base;
            // A guess at or past the zero is first stepped down; air at or above saturation gives 0.
            while (F <= 0 && W_2_td > 0)
            {
                W_2_td = System.Math.Max(0, W_2_td - 0.1);
                F = (Theta + C_HR_Base - 2.5 * W_2_td) * (A_HR_Base - System.Math.Log(W + W_2_td)) - B_HR_Base;
            }
            if (F <= 0)
                return 0;
            double Ftd = 0;
            while (F > 0)
            {
                W_2_td = W_2_td + 0.1;
                Ftd = F;
                F = (Theta + C_HR_Base - 2.5 * W_2_td) * (A_HR_Base - System.Math.Log(W + W_2_td)) - B_HR_Base;
            }
            // Linear interpolation between the last two values of F places the zero 0.1·F/(F -
            // Ftd) below the last point.
            return W_2_td - 0.1 * F / (F - Ftd);
        }

        double Theta_Groupe()
        {
            double Somme_liée_Temp_Rho_Qv_rep_cond_Groupe = 0;
            double Somme_liée_Rho_Qv_rep_cond_Groupe = 0;
            foreach (IMoteur_Ventil_Specifique_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                Somme_liée_Temp_Rho_Qv_rep_cond_Groupe = Somme_liée_Temp_Rho_Qv_rep_cond_Groupe + Vent_Spec_Rep.Temp_Int * Vent_Spec_Rep.Rho_Int * Vent_Spec_Rep.Qv_rep_cond;
                Somme_liée_Rho_Qv_rep_cond_Groupe = Somme_liée_Rho_Qv_rep_cond_Groupe + Vent_Spec_Rep.Rho_Int * Vent_Spec_Rep.Qv_rep_cond;
            }
            // Group temperature is the mean of the connected extract vents' room temperatures,
            // weighted by Rho_Int·Qv_rep_cond. It needs at least one connected extract vent with
            // non-zero flow. Example: 20 °C at 0.5 and 24 °C at 1.5 with equal density give 23 °C.
            return Somme_liée_Temp_Rho_Qv_rep_cond_Groupe / Somme_liée_Rho_Qv_rep_cond_Groupe;
        }

        double W_Groupe()
        {
            double Somme_liée_Temp_Rho_Qv_rep_cond_Groupe = 0;
            double Somme_liée_Rho_Qv_rep_cond_Groupe = 0;
            foreach (IMoteur_Ventil_Specifique_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                Somme_liée_Temp_Rho_Qv_rep_cond_Groupe = Somme_liée_Temp_Rho_Qv_rep_cond_Groupe + Vent_Spec_Rep.W_Int * Vent_Spec_Rep.Rho_Int * Vent_Spec_Rep.Qv_rep_cond;
                Somme_liée_Rho_Qv_rep_cond_Groupe = Somme_liée_Rho_Qv_rep_cond_Groupe + Vent_Spec_Rep.Rho_Int * Vent_Spec_Rep.Qv_rep_cond;
            }
            // Same weighting, applied to room humidity.
            return Somme_liée_Temp_Rho_Qv_rep_cond_Groupe / Somme_liée_Rho_Qv_rep_cond_Groupe;
        }
        double Rho_Groupe()
        {
            // Density at the group temperature, 1.2 kg/m³ at 20 °C.
            return 351.6 / (273 + Theta_Groupe());
        }
        #endregion

        #region Reception du message évènementiel (Virtuelle)

        /// <summary>
        /// Réception du message de nouvelle heure
        /// </summary>
        /// <param name="sender"> Sender </param>
        /// <param name="e"> Event Args </param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }
        #endregion
        #region Distribution du message évènementiel lié au BANDEAU (Virtuel)
        public void Set_Data_OnEndHourExtra(object sender, EventArgs e)
        {
            // Every output slot is indexed by Cadenceur.T_Simul and holds the values left by the
            // last pass of that step. Part II outputs are written as 0 on steps without Part II.
            int CodeDistributionBandeau = Cadenceur.T_Simul.Valeur;

            //Export données d'entrée de la ventilation

            #region Données d'entrée du système ventilation mécanique Lorvolia

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).m_i_relance[CodeDistributionBandeau] = m_i_relance;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).m_i_besoins_ch[CodeDistributionBandeau] = m_i_besoins_ch;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).m_i_besoins_fr[CodeDistributionBandeau] = m_i_besoins_fr;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Aut_adiab[CodeDistributionBandeau] = Aut_adiab;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).T_AN[CodeDistributionBandeau] = T_AN;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_souf_cond_tot[CodeDistributionBandeau] = Qm_souf_cond_tot;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_souf_spec_tot[CodeDistributionBandeau] = Qm_souf_spec_tot;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_air_neuf_tot[CodeDistributionBandeau] = Qm_air_neuf_tot;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).m_Taux_AN[CodeDistributionBandeau] = m_Taux_AN;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_rep_cond_tot[CodeDistributionBandeau] = Qm_rep_cond_tot;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_rep_spec_tot[CodeDistributionBandeau] = Qm_rep_spec_tot;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_air_extrait[CodeDistributionBandeau] = Qm_air_extrait;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Pvent_rep[CodeDistributionBandeau] = Pvent_rep;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Pvent_souf[CodeDistributionBandeau] = Pvent_souf;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_extr_1_tot[CodeDistributionBandeau] = Theta_extr_1_tot;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_extr_2_tot[CodeDistributionBandeau] = Theta_extr_2_tot;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_extr_3_tot[CodeDistributionBandeau] = Theta_extr_3_tot;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_extr_1[CodeDistributionBandeau] = W_extr_1;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_extr_2[CodeDistributionBandeau] = W_extr_2;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_extr_3[CodeDistributionBandeau] = W_extr_3;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_eau_pompe_ete[CodeDistributionBandeau] = Qm_eau_pompe_ete;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Activation_Bypass[CodeDistributionBandeau] = Activation_Bypass;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Efficacite_Echangeur[CodeDistributionBandeau] = Efficacite_Echangeur;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_ag[CodeDistributionBandeau] = Theta_souf_ag;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_ag[CodeDistributionBandeau] = W_ag;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_1[CodeDistributionBandeau] = Theta_souf_1;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_mel[CodeDistributionBandeau] = Theta_souf_mel;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_2[CodeDistributionBandeau] = Theta_souf_2;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_3[CodeDistributionBandeau] = Theta_souf_3;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_1[CodeDistributionBandeau] = W_souf_1;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_mel[CodeDistributionBandeau] = W_souf_mel;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_2[CodeDistributionBandeau] = W_souf_2;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_3[CodeDistributionBandeau] = W_souf_3;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Q_HR[CodeDistributionBandeau] = Q_HR;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Q_prechaud[CodeDistributionBandeau] = Q_prechaud;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Q_prefroid[CodeDistributionBandeau] = Q_prefroid;

            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_vent[CodeDistributionBandeau] = W_vent;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_aux_adiab[CodeDistributionBandeau] = W_aux_adiab;
            ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).IsPartieII[CodeDistributionBandeau] = IsPartieII;

            #endregion

            //Export données de calcul de la ventilation en PREREGLEMENTAIRE => Attention je n'intègre pas le bloc report dans l'export de la ventilation mais dans le zoning
            if (IsPartieII == true)
            {
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).T_AN_recalc[CodeDistributionBandeau] = T_AN_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).P_ZN_h[CodeDistributionBandeau] = P_ZN_h;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Sum_Qsys_ch[CodeDistributionBandeau] = Sum_Qsys_ch;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Sum_Qsys_fr[CodeDistributionBandeau] = Sum_Qsys_fr;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).isReport_ch_h_1[CodeDistributionBandeau] = isReport_ch_h_1;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).isReport_fr_h_1[CodeDistributionBandeau] = isReport_fr_h_1;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_bouches[CodeDistributionBandeau] = Theta_souf_bouches;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Tau_CH_FR[CodeDistributionBandeau] = Tau_CH_FR;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_souf_cond_tot_recalc[CodeDistributionBandeau] = Qm_souf_cond_tot_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_souf_spec_tot_recalc[CodeDistributionBandeau] = Qm_souf_spec_tot_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_air_neuf_tot_recalc[CodeDistributionBandeau] = Qm_air_neuf_tot_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).m_Taux_AN_recalc[CodeDistributionBandeau] = m_Taux_AN_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_rep_cond_tot_recalc[CodeDistributionBandeau] = Qm_rep_cond_tot_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_rep_spec_tot_recalc[CodeDistributionBandeau] = Qm_rep_spec_tot_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_air_extrait_recalc[CodeDistributionBandeau] = Qm_air_extrait_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Pvent_rep_recalc[CodeDistributionBandeau] = Pvent_rep_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Pvent_souf_recalc[CodeDistributionBandeau] = Pvent_souf_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_extr_1_tot_recalc[CodeDistributionBandeau] = Theta_extr_1_tot_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_extr_2_tot_recalc[CodeDistributionBandeau] = Theta_extr_2_tot_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_extr_3_tot_recalc[CodeDistributionBandeau] = Theta_extr_3_tot_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_extr_1_recalc[CodeDistributionBandeau] = W_extr_1_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_extr_2_recalc[CodeDistributionBandeau] = W_extr_2_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_extr_3_recalc[CodeDistributionBandeau] = W_extr_3_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_eau_pompe_ete_recalc[CodeDistributionBandeau] = Qm_eau_pompe_ete_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Efficacite_Echangeur_recalc[CodeDistributionBandeau] = Efficacite_Echangeur_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_ag_recalc[CodeDistributionBandeau] = Theta_souf_ag_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_ag_recalc[CodeDistributionBandeau] = W_ag_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_1_recalc[CodeDistributionBandeau] = Theta_souf_1_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_mel_recalc[CodeDistributionBandeau] = Theta_souf_mel_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_2_recalc[CodeDistributionBandeau] = Theta_souf_2_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_1_recalc[CodeDistributionBandeau] = W_souf_1_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_mel_recalc[CodeDistributionBandeau] = W_souf_mel_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_2_recalc[CodeDistributionBandeau] = W_souf_2_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_CH_FR[CodeDistributionBandeau] = Theta_souf_CH_FR;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Q_chaud_recalc[CodeDistributionBandeau] = Q_chaud_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qsys_lat_fr[CodeDistributionBandeau] = Qsys_lat_fr;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Q_froid_recalc[CodeDistributionBandeau] = Q_froid_recalc;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_air_souffle_tot_recalc[CodeDistributionBandeau] = Theta_air_souffle_tot_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_vent_recalc[CodeDistributionBandeau] = W_vent_recalc;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_aux_adiab_recalc[CodeDistributionBandeau] = W_aux_adiab_recalc;

            }
            else
            {
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).T_AN_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).P_ZN_h[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Sum_Qsys_ch[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Sum_Qsys_fr[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).isReport_ch_h_1[CodeDistributionBandeau] = false;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).isReport_fr_h_1[CodeDistributionBandeau] = false;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_bouches[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Tau_CH_FR[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_souf_cond_tot_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_souf_spec_tot_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_air_neuf_tot_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).m_Taux_AN_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_rep_cond_tot_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_rep_spec_tot_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_air_extrait_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Pvent_rep_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Pvent_souf_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_extr_1_tot_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_extr_2_tot_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_extr_3_tot_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_extr_1_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_extr_2_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_extr_3_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qm_eau_pompe_ete_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Efficacite_Echangeur_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_ag_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_ag_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_1_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_mel_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_2_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_1_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_mel_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_souf_2_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_souf_CH_FR[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Q_chaud_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Qsys_lat_fr[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Q_froid_recalc[CodeDistributionBandeau] = 0;

                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).Theta_air_souffle_tot_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_vent_recalc[CodeDistributionBandeau] = 0;
                ((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)m_Data_Ventilation_Mecanique_sortie).W_aux_adiab_recalc[CodeDistributionBandeau] = 0;
            }
        }

        #endregion

        public override void Init()
        {
            // Preprocessing runs whenever Cadenceur.Htsmd is 0. Order matters here.
            // Prepro_Data_VMC loads the inputs and the connected groups that the tests read.
            // Prepro_Calculs_Prealables_VMC then needs the loaded fan powers and effectiveness.
            if (Cadenceur.Htsmd.Valeur == 0)
            {
                #region Phase d'étude des erreurs de saisie COMETH (à ne faire qu'une seule fois au début de la simu) 
                Prepro_Data_VMC();
                Prepro_Tests_Coherence_VMC();
                Prepro_Calculs_Prealables_VMC();
                #endregion
            }

            // This must come before the vent loops and the reset below, which read each vent's
            // I_rafnoc_active.
            Calcul_Rafnoc(); // Fonction générique qui permet de savoir si une bouche de soufflage ou de reprise d'un groupe est en mode Rafnoc

            // Étape 1 du COMETH simplifié
            foreach (IMoteur_Ventil_Specifique_Repris Vent_Spec_Rep in Ventil_Specifique_Repris_connectes)
            {
                Vent_Spec_Rep.Calcul_Debits_Volumiques();
                Vent_Spec_Rep.Calcul_Massique_Specifique();
            }
            foreach (IMoteur_Ventil_Specifique_Souffle Vent_Spec_Souf in Ventil_Specifique_Souffle_connectes)
            {
                Vent_Spec_Souf.Calcul_Debits_Volumiques();
                Vent_Spec_Souf.Calcul_Massique_Specifique();
            }

            // The order of the steps below matters. The flags feed Aut_adiab. Aut_adiab and T_AN
            // feed the flow choice. The fresh-air rate from the fresh-air step is read by the
            // rejected-air step.
            Init_des_parametres_du_pas_de_temps_courant_Partie_I();// Les reset dans une fonction dédiée permette de se déplacer dans le cadenceur sans recalcul tout
            Calcul_Modes_Fonctionnement_Saisonniers_Partie_I();    /* ajouté pour le pré-moteur TOUT AIR */

            Calcul_Aut_adiab_Partie_I();
            Calcul_Masse_Volumique_AN_Et_Air_Repris_Partie_I();
            Calcul_Debits_Massiques_Souf_Partie_I();
            Calcul_Debits_Massiques_Air_Repris_Partie_I();
            Calcul_Debits_Massiques_Air_Neuf_Partie_I();
            Calcul_Debits_Massiques_Air_Rejete_Partie_I();
            // The well receives the current authorisation, group temperature and fresh-air flow.
            // The flow passed is at least 1e-5 kg/s. Index 0 of the well's supply collection must
            // exist.
            if (m_COMETH_Puits_Climatique_connecte != null)
            {
                m_COMETH_Puits_Climatique_connecte.Ventil_Specifique_Souffle_Collection[0].Aut_Ch_Int = m_Aut_ch;// ICI LES DEBIT DE LA CENTRALE SONT CORRECTS DANS LE PUITS CLIM
                m_COMETH_Puits_Climatique_connecte.Ventil_Specifique_Souffle_Collection[0].Temp_Int = Theta_Groupe();// ICI LES DEBIT DE LA CENTRALE SONT CORRECTS DANS LE PUITS CLIM
                m_COMETH_Puits_Climatique_connecte.from_CTA = true;// Le puits sait que l'appel du happelant est de la centrale dont on gère les débits

                if (Qm_air_neuf_tot > System.Math.Pow(10, -5))// 1.2.1.4.0 Nouvel échange pour certifir la prise en compte des débits nuls partiels
                {
                    m_COMETH_Puits_Climatique_connecte.m_air = Qm_air_neuf_tot;//Un seul échangeur
                }
                else
                {
                    m_COMETH_Puits_Climatique_connecte.m_air = System.Math.Pow(10, -5);

                }
            }
            if (m_COMETH_Puits_Hydraulique_connecte != null)
            {
                if (Qm_air_neuf_tot > System.Math.Pow(10, -5))
                {
                    m_COMETH_Puits_Hydraulique_connecte.m_air = Qm_air_neuf_tot;//Un seul échangeur
                }
                else
                {
                    m_COMETH_Puits_Hydraulique_connecte.m_air = System.Math.Pow(10, -5);
                }
            }
        }
        /// <summary>
        /// Run System equivaut à la partie 1 car le CODE reggaV2 ne tenait pas compte des T_ext_recalc etc...
        /// </summary>
        public override void Run()
        {
            // Recomputed here so the hydraulic-well share uses this step's fresh-air flow. The
            // calls below follow the air path: extract, exchanger, mixing, supply fan, coils,
            // humidifiers, vents, consumption.
            Calcul_Masse_Volumique_AN_Et_Air_Repris_Partie_I();
            Calcul_Puissances_Ventilateurs_Partie_I();
            Calcul_Temperature_Et_Humidite_Reprise_Partie_I();
            Calcul_Echangeur_Et_Regulation_Partie_I();
            Calcul_Boite_De_Melange_Partie_I();
            Calcul_Ventilateur_Soufflage_Partie_I();
            Calcul_Pretraitement_Air_Saison_Chauffage_Partie_I();
            Calcul_Pretraitement_Air_Saison_Refroidissement_Partie_I();
            Calcul_Rafraichissement_Evaporatif_Partie_I();
            Calcul_Temperature_Air_Souffle_Locaux_Partie_I();
            Calcul_Consommation_Ventilateur_Et_Pompes_Humidificateur_Partie_I();

            // Shift h-1 into h-2 before storing the new value. Swapping these two lines would make
            // both equal. At the next step, the DAV flow modulation compares the two to tell a
            // rising group temperature from a falling one.
            Theta_groupe_h_2 = Theta_groupe_h_1;
            Theta_groupe_h_1 = Theta_Groupe();
        }
        public bool Is_Partie_II()
        {
            #region Rafnoc à traiter en zoning
            bool Partie_II_CH = false;//Plus le Test de fonctionnement du groupe
            bool Partie_II_CH_1 = false;
            bool Partie_II_FR = false;

            // Flags and sums are rebuilt on every call. Calling this from both Part II methods
            // gives the same answer as long as the vents are unchanged.
            isReport_ch_h_1 = false;
            isReport_fr_h_1 = false;
            IsPartieII = false;

            // Heating or cooling allowed is enough here. Which of the two matters is settled by
            // the test below.
            if (m_Aut_ch == 1 || m_Aut_fr == 1)
            {
                Partie_II_CH = true;
            }
            Sum_Qsys_ch = 0;
            Sum_Qsys_fr = 0;
            foreach (COMETH_Ventil_Specifique_Base_Souffle Vent_Spec_Souff in Ventil_Specifique_Souffle_connectes)// Identique à IBésoin index par index suivat ZNBesoins mais pour le ventil soufflage auquel je rajoute un index position !!!
            {
                Sum_Qsys_ch = Sum_Qsys_ch + Vent_Spec_Souff.Qsys_ch;// Les Qsys sont des statuts
                Sum_Qsys_fr = Sum_Qsys_fr + Vent_Spec_Souff.Qsys_fr;
                if (Vent_Spec_Souff.Is_Gen_report_Ch_h_1 == true)
                {
                    isReport_ch_h_1 = true;
                    Partie_II_CH_1 = true;
                }
                if (Vent_Spec_Souff.Is_Gen_report_Fr_h_1 == true)
                {
                    isReport_fr_h_1 = true;
                    Partie_II_FR = true;
                }
            }

            // Same boost condition as in the flow and fan steps.
            if (m_i_vent == 1 || m_i_relance == true || (m_i_vent_1 == 0 && m_i_besoins_ch == true) || (m_i_vent_1 == 0 && m_i_besoins_fr == true))
            {
                if (Partie_II_CH == true)// Au moins un groupe EN FONCTIONNEMENT relié chauffé/refroidit
                {
                    // In C#, | binds tighter than && and && tighter than ||, so this reads
                    // ((Sum_Qsys_fr < 0 | Partie_II_FR) && Is_Prefroid) || ((Sum_Qsys_ch > 0 |
                    // Partie_II_CH_1) && Is_Prechaud). A cooling need, current or carried over,
                    // counts only with a pre-cooling coil. A heating need, current or carried
                    // over, counts only with a pre-heating coil. Any added parentheses must keep
                    // this pairing.
                    if (Sum_Qsys_fr < 0 | Partie_II_FR == true && Is_Prefroid == true || Sum_Qsys_ch > 0 | Partie_II_CH_1 == true && Is_Prechaud == true)// Qsys_fr et Qsys_ch sont des statuts
                    {
                        IsPartieII = true;
                    }
                }
            }
            // Night overventilation cancels Part II in every case.
            if (i_rafnoc_active == 1) { IsPartieII = false; }
            #endregion
            return IsPartieII;
        }
        public override void Run_PartieII_Init()
        {
            // This local shadows the IsPartieII property. The property is set inside Is_Partie_II,
            // and it is the value T_melange and the hourly export read.
            bool IsPartieII = Is_Partie_II();
            // Part II is skipped while direct evaporative cooling runs with cooling allowed. Only
            // DAC_TV and DAV units are recalculated.
            if (!((Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct && m_Aut_fr == 1)) && IsPartieII == true)
            {
                if ((Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV || Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV))
                {
                    // Étape 1 du bloc Partie 2
                    Calcul_Apport_Deperdition_Ventilation_ZN_Partie_II();
                    // Étape 2 du bloc Partie 2 (en Th-V-CA COMETH, je fais toutes les étapes 2)
                    Calcul_Debits_Massiques_Souf_Partie_II();
                    // Étape 3 du bloc Partie 2
                    Calcul_Debits_Massiques_Air_Repris_Partie_II();
                    // Étape 4 du bloc Partie 2
                    Calcul_Debits_Massiques_Air_Neuf_Partie_II();
                    // Étape 5 du bloc Partie 2
                    Calcul_Debits_Massiques_Air_Rejete_Partie_II();

                    // Same hand-over to the wells as in Init, now with the Part II fresh-air flow.
                    if (m_COMETH_Puits_Climatique_connecte != null)
                    {
                        m_COMETH_Puits_Climatique_connecte.Ventil_Specifique_Souffle_Collection[0].Aut_Ch_Int = m_Aut_ch;// ICI LES DEBIT DE LA CENTRALE SONT CORRECTS DANS LE PUITS CLIM
                        m_COMETH_Puits_Climatique_connecte.Ventil_Specifique_Souffle_Collection[0].Temp_Int = Theta_Groupe();// ICI LES DEBIT DE LA CENTRALE SONT CORRECTS DANS LE PUITS CLIM
                        m_COMETH_Puits_Climatique_connecte.from_CTA = true;// Le puits sait que l'appel du happelant est de la centrale dont on gère les débits

                        if (Qm_air_neuf_tot_recalc > System.Math.Pow(10, -5))
                        {
                            m_COMETH_Puits_Climatique_connecte.m_air = Qm_air_neuf_tot_recalc;
                        }
                        else
                        {
                            m_COMETH_Puits_Climatique_connecte.m_air = System.Math.Pow(10, -5);
                        }
                    }
                    if (m_COMETH_Puits_Hydraulique_connecte != null)
                    {
                        if (Qm_air_neuf_tot_recalc > System.Math.Pow(10, -5))
                        {
                            m_COMETH_Puits_Hydraulique_connecte.m_air = Qm_air_neuf_tot_recalc;
                        }
                        else
                        {
                            m_COMETH_Puits_Hydraulique_connecte.m_air = System.Math.Pow(10, -5);
                        }
                    }
                }
            }
        }
        public override void Run_PartieII_Run()
        {
            bool IsPartieII = Is_Partie_II();
            if (!( Type_HR_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct && m_Aut_fr == 1 ) && IsPartieII==true)
            {
                if( (Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV || Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV))
                {
                    // Étape Partie 2 toutes les étapes 6.5
                    Calcul_Masse_Volumique_AN_Et_Air_Repris_Partie_II();
                    // Étape Partie 2 toutes les étapes 11.5
                    Calcul_Puissances_Ventilateurs_Partie_II();
                    // Étape Partie 2 toutes les étapes 12.5
                    Calcul_Temperature_Et_Humidite_Reprise_Partie_II();
                    // Étape Partie 2 toutes les étapes 13.5
                    Calcul_Echangeur_Et_Regulation_Partie_II();
                    // Étape Partie 2 toutes les étapes 14.5
                    Calcul_Boite_De_Melange_Partie_II();
                    // Étape Partie 2 toutes les étapes 14.5
                    Calcul_Ventilateur_Soufflage_Partie_II();
                    // Étape Partie 2 toutes les étapes 18.5
                    Calcul_Temperature_Air_Souffle_Bouches_Partie_II();
                    // Étape Partie 2 toutes les étapes 19.5
                    Calcul_Temperature_Air_Souffle_Sortie_Centrale_Partie_II();
                    // Étape Partie 2 toutes les étapes 21.5
                    Calcul_Prise_En_Compte_Chauffage_Partie_II();
                    // Étape Partie 2 toutes les étapes 22.5
                    Calcul_Prise_En_Compte_Refroidissement_Partie_II();
                    // Étape Partie 2 toutes les étapes 23.5
                    Calcul_Temperature_Humidite_Air_Souffle_Partie_II();
                    // Étape Partie 2 toutes les étapes 24.5
                    Calcul_Consommations_Energie_Auxiliaires_Par_Groupe_Partie_II();
                }
            }
        }
        #region Spécialisation des propriétés génériques et interfaces
        protected List<COMETH_Ventil_Specifique_Base_Repris> Ventil_Specifique_Repris_connectes { get; set; } = new List<COMETH_Ventil_Specifique_Base_Repris>();
        public List<COMETH_Ventil_Specifique_Base_Souffle> Ventil_Specifique_Souffle_connectes { get; set; } = new List<COMETH_Ventil_Specifique_Base_Souffle>();
        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        public override int Id_Et { get; set; }
        public override float[] Ivent { get; set; }
        public override double H_vent { get; set; }
        public override double T_Extrait { get; }
        public override double Qm_Air_Extrait { get; }

        public override double T_air_int_moy { get; }

        public override double T_melange
        {
            get
            {
                // After a Part II step, the exposed mixing temperature is the recalculated one.
                if (IsPartieII)
                {
                    return Theta_souf_mel_recalc;
                }
                else
                {
                    return Theta_souf_mel;
                }
            }
        }

        public override int Aut_Ch { get; }
        public override int Aut_Fr { get; }
        public override double Q_Chaud { get; }
        public override double Q_Froid { get; }
        public override double Q_Chaud_Antigel { get; }
        public override double Q_Chaud_Humidificateur { get; }
        public override double Q_Chaud_Prechaud { get; }
        public override double B2nd { get; set; }
        public override int Aut_Fr_pro { get; }
        public override double Theta_op_act { get; }
        public override double Theta_op_desact { get; }
        public override double Q_recup_echangeur_ventil_recalc_annuel { get; set; }

        public override double Cef_ven_souf_recalc_annuel { get; set; }

        public override void Run_System()// Utile pour passer T_air_in_Prev_Comp etc...
        {
        }
        public override double T_air_out()
        {
            return -999;
        }
        public override double W_air_out()
        {
            return -999;
        }
        public override double T_air_in_Prev_Comp()
        {
            return -999;
        }
        public override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
        }
        #endregion
        #endregion
    }
}
