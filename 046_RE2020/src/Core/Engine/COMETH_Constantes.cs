#region Using_directives
#endregion

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Classe contenant toutes les constantes utilisées par le moteur de calcul 
    /// </summary>
    internal class COMETH_Constantes
    {
        #region private fields
        #endregion

        #region public property
        //Nb decimal apres la virgule 
        internal const int m_Niveau_Arrondi = 1;
        //Capacité calorifique de la vapeur d'eau (J/kg.K)
        public const double m_Cv = 1830d;

        //Capacité calorifique de l'air a pression constante (J/kg.K)
        public const double m_Ca = 1006d;

        //Capacité calorifique de l'eau (J/kgK)
        public const double m_Ce = 4190d;

        //Chaleur latente de vaporisation a 0 °C (J/Kgeau)
        public const double m_Hfg = 2500000.0;

        //Accélération de la pesanteur (m/s)
        public const double m_g = 9.81d;

        //Masse molaire de l'air humide (g/mol) 
        public const double m_Ma = 28.976d;

        //Masse molaire de l'eau vapeur (g/mol) 
        public const double m_Mw = 18d;

        //densité eau
        public const double m_Rho_Eau = 998d;

        //chaleur eau
        public const double m_Cp_Eau = 1.163d;

        //densité air
        public const double m_Rho_Air = 1.22d;

         //Constante  Kj/Wh
        public const double m_K_Kj_Wh = 0.2777777777777778d;

        //Vaporisation à 100% en J/kg 
        //source : Simulation thermique des surfaces vitrees texte officiel p76
        public const double m_Lv_eau = 2500.0;

        /// <summary>
        /// Masse volumique pour l'eau glycolée (kg/m3) 
        /// </summary>
        public const double m_Rho_EauGlycolee = 1040.0;//refsoft 1028

        //Conductivité thermique de l'eau à 40% d'éthylène glycol à (W/mK)
        public const double m_Lambda_EauGlycolee = 0.496d;

        /// <summary>
        /// Viscosité dynamique pour l'eau glycolée (N.s/m²) 
        /// </summary>
        public const double m_Mu_EauGlycolee = 0.001516;//refsoft 1.139E-03 

        /// <summary>
        /// Chaleur spécifique pour l'eau glycolée (J/kg.K) 
        /// </summary>
        public const double m_Cp_EauGlycolee = 3751.0;//refsoft 3805

        /// <summary>
        /// Chaleur spécifique pour l'air humide (J/kg.K) 
        /// </summary>
        public const double m_Cp_Air = 1004d;

        /// <summary>
        /// Efficacité des éclairages mobiles 
        /// </summary>
        public const double m_Eff_ecl_mob = 1;

        /// <summary>
        /// Chaleur massique de l'eau (Wh/Kg.K) 
        /// </summary>
        public const double Cst_Cp_Eau = 1.163;

        /// <summary>
        /// Masse volumique de l'eau (Kg/m3) 
        /// </summary>
        public const double Cst_Rho_Eau = 1000;

        /// <summary>
        /// Constante pour les noms de fichier d'entrée
        /// </summary>
        public const string Cst_Nom_Fichier_Excel_Resultats = "Res_T5_Elvilio_Mod_Appart";

        /// <summary>
        /// Constante pour id post pro ECS
        /// </summary>
        public const string Cst_Post_Id_ECS_Nom_Fichier_Excel_Resultats = "ECS";

        /// <summary>
        /// Constante pour id post pro ECS + chauffage
        /// </summary>
        public const string Cst_Post_Id_MIXTE_Nom_Fichier_Excel_Resultats = "Mixte";

        /// <summary>
        /// Température initiale d'air dans un local 
        /// </summary>
        public const double m_Temp_Initial = 18;

        /// <summary>
        /// Coefficient d'échange superficiel intérieur rayonnement plancher 
        /// </summary>
        public const double m_Hri = 5.5;

        /// <summary>
        /// Coefficient d'échange superficiel intérieur convection plancher
        /// </summary>
        public const double m_Hci = 2.5;

        /// <summary>
        /// Coefficient d'échange superficiel intérieur rayonnement plafond
        /// </summary>
        public const double m_Hrs = 6.6;

        /// <summary>
        /// Coefficient d'échange superficiel intérieur convection plafond 
        /// </summary>
        public const double m_His = 9.1;

        /// <summary>
        /// Coefficient d'échange superficiel extérieur rayonnement 
        /// </summary>
        public const double m_Hre = 5.5;

        /// <summary>
        /// Coefficient d'échange superficiel extérieur convection 
        /// </summary>
        public const double m_He = 25;

        /// <summary>
        /// Le coefficient est multiplié par 4.5 entre les parois à une face en contact avec le sol et l'extérieur (ISO6946) 
        /// </summary>
        public const double m_Ratio_parois_interne = 4.5;

        //coefficient A p4
        /// <summary>
        /// Masse volumique de référence kg/m3 
        /// </summary>
        public const double m_Rho_Ref = 1.2;

        //température de refs [°C]
        /// <summary>
        /// Température de référence 
        /// </summary>
        public const double m_Temp_Ref = 19;

        //coefficient A p5
        /// <summary>
        /// Coefficient de pression du vent pour des bâtiments sans surpresseur 
        /// </summary>
        public const double m_Cw = 0.001;

        //Coef tenant compte de la vit. du vent et de la haut. du bât.
        /// <summary>
        /// Coefficient de correction de l'effet de cheminée 
        /// </summary>
        public const double m_Cst = 0.0035;

        //Coef de débit des ouvrants
        /// <summary>
        /// Coefficient de débit ouvert 
        /// </summary>
        public const double m_Cd_go = 0.6;

        //Coef. de pression max dû au vent sur les faç.
        /// <summary>
        /// Différence de coefficient de pressison du vent 
        /// </summary>
        public const double m_dCp = 0.75;

        /// <summary>
        /// Vitesse maximale de l'air sur l'ouvrant 
        /// </summary>
        public const double m_Vventmax = 3.0;

        //Coefficient d'échange de taux de renouvellement d'air entre logement et ventilation naturelle.
        /// <summary>
        /// Pourcentage d'échange du taux de renouvellement 
        /// </summary>
        public const double m_Pel = 0.8;

        /// <summary>
        /// Température de référence des uw 
        /// </summary>
        public const double m_Theta_uw = 40;

        //Constantes douches et bains
        public const double lQ_nominal_douches_bains = 480;

        /// <summary>
        /// Public const values are copied into callers when compiled, so a change only takes effect
        /// once every user is rebuilt.
        /// </summary>
        public const double lDelta_t_nominal_douches_bains = 0.083;

        public const double lDeltaTheta_douches_bains = 3.0;// valeur CSTB; Reglementation 19/12/2016


        public const double m_Theta_Ext_Reg_Sup = 15;

        // Fr : traitement de l'impact d'une porte sur les consommations
        public const double m_Beta1 = 30;

        public const double m_Beta2 = 60;

        public const double m_Beta3 = 120;

        public const double m_Beta4 = 150;

        /// <summary>
        /// Declared float, unlike the double constants around it. 0.5 is exact in float, so
        /// promotion to double does not change it.
        /// </summary>
        public const float m_AlphaConv = 0.5f;

        /// <summary>
        /// Coefficient d'absorption du mur [m2K/W] 
        /// </summary>
        public const double m_Alb = 0.2;

        /// <summary>
        /// Coefficient d'absorption des écrans mobiles 
        /// </summary>
        public const double m_Alb_ecl = 0.2;



        public const double m_Theta_Amb_Ch = 20d;

        public const double m_Theta_Amb_Fr = 26d;

        /// <summary>
        /// variation de pression de référence pour test ERO 
        /// </summary>
        public const double m_DeltaP_Ref1 = 20;

        /// <summary>
        /// Coefficient de débit 
        /// </summary>
        public const double m_Cd = 0.68;

        /// <summary>
        /// Facteurs de transmission du singleflux extract air 
        /// </summary>
        public const double m_n_app_sol_et = 0.8;

        /// <summary>
        /// Facteurs de transmission du singleflux supply air 
        /// </summary>
        public const double m_n_att_Sw = 0.9;

        /// <summary>
        /// Facteurs de transmission du circuit d'égout dans le sol 
        /// </summary>
        public const double m_n_att_Tl = 0.9;

        /// <summary>
        /// Température du second échelon de base pour chauffage 
        /// </summary>
        public const double m_Theta_2nd_e = 53.0;

        /// <summary>
        /// Isolation intérieur des tuyaux  
        /// </summary>
        public const double m_Pec_ins_int = 75;

        /// <summary>
        /// Isolation extérieur des tuyaux  
        /// </summary>
        public const double m_Pec_ins_ext = 8;

        //Récupération des rendements de production 

        /// <summary>
        /// Tableau de cronstantes "coefficients en énergie primaire" 
        /// </summary>
        private static double[] Coef_EP = {
            1, // bois
            1, // gaz
            1, // solaire
            1, // électricité
            2.3, // RCU
            1  // Energie de réception de chaleur et/ou de froid
        };


        /// <summary>
        /// Accéssor public en lecture seule
        /// </summary>
        public static double m_Coef_EP(E_Id_En_Gen aId_En_Gen)
        {

            // Index is the enum value / 10 - 1, so values 10, 20 … 60 map to entries 0..5, for
            // example 50 gives index 4 and 2.3. Integer division maps 15 like 10. Values below 10
            // or from 70 up throw IndexOutOfRangeException.
            return (Coef_EP[(int)aId_En_Gen / 10 - 1]);
        }

        public static double m_Coef_EP(int aId_En_Gen)
        {

            // Indexes directly with 0..5, without the /10 scheme. 4 gives 2.3 here, while the enum
            // overload needs 50 for that same entry.
            return (Coef_EP[aId_En_Gen]);
        }


        /// <summary>
        /// Tableau constantes pour le rendement des canalisations coge. 
        /// </summary>
        private static double[,] Taplp_coge_appoint_integre = {
                    { 1, 5, 0.4, 0.02 },
                    { 1, 5, 0.4, 0.02 },
                };

        /// <summary>
        /// Tableau constantes pour le rendement des canalisations coge. 
        /// </summary>
        private static double[,] Taplp_coge_appoint_separe = {
                    { 1, 5, 0.4, 0.02 },
                    { 1, 5, 0.4, 0.02 },
                };

        /// <summary>
        /// Tableau constantes pour le rendement des canalisations coge.   
        /// </summary>
        private static double[][,] Taplp_coge = { Taplp_coge_appoint_integre, Taplp_coge_appoint_separe };

        /// <summary>
        /// Accéssor public en lecture seule
        /// </summary>
        public static double[,] m_Taplp_coge(E_Cogeneration_Appoint_Separe_Integre aCoge_Appoint_Separe_Integre)
        {
            // Enum value 0 selects the integre table and 1 the separe table. The shared array
            // itself is returned, so writing to it changes it for every later caller.
            return Taplp_coge[(int)aCoge_Appoint_Separe_Integre];
        }

        /// <summary>
        /// Variable utilisée en calcul de gains internes sur le chauffe-eau thermoel 
        /// </summary>
        public static double m_corr_alt_Theta_ext = 0.005;

        /// <summary>
        /// Variable utilisée en calcul de gains internes sur le chauffe-eau thermoel 
        /// </summary>
        public static double m_corr_alt_Wesite = 0.0025;

        /// <summary>
        /// Variable utilisée en calcul de gains internes sur le chauffe-eau thermoel   
        /// </summary>
        public static double m_corr_alt_Teau = 0.005;

        //Pour le first week starter on utilise le weeksarter d'une semaine standard
        internal static readonly int Nbj_seq_conventionnel = 14;

        #endregion
        #region Contructors
        #endregion
    }
}
