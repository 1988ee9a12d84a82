namespace COMETH.Moteur.Constantes
{
    using COMETH.Extensions.Enums;

    using RT2012.Extensions.Enums;

    /// <summary>
    /// Physical and conventional constants shared by the engine. Units in the comments are to be
    /// checked against each formula.
    /// </summary>
    public class COMETH_Constantes
    {
        internal const int m_Niveau_Arrondi = 1;

        public const double m_Cv = 1830;      //Capacité thermique isobare de la vapeur d'eau [J.kg-1.K-1]=  [Wh.kg-1.K-1]
        public const double m_Ca = 1006;      //Capacité thermique isobare de l’air sec à 20°C [J.kg-1.K-1] [Wh.kg-1.K-1]
        public const double m_Ce = 4190;      //Capacité thermique isobare de l’eau [J.kg-1.K-1] [Wh.kg-1.K-1]
        public const double m_Hfg = 2.5e+6;   //Chaleur latente de vaporisation de l’eau à 0°C [J.kg-1.K-1] [Wh.kg-1.K-1]
        public const double m_g = 9.81;       //Accélération de la gravité (m.s-2)
        public const double m_Ma = 28.976;    //Masse molaire de l'air (g.mol-1)
        public const double m_Mw = 18;       //Masse molaire de la vapeur d'eau (g.mol-1)
        public const double m_Rho_Eau = 998;     //Masse volumique de l'eau (kg/m3)
        public const double m_Cp_Eau = 1.163;   //Chaleur volumique de l'eau (Wh/m3/K)
        public const double m_Rho_Air = 1.22;      //Masse volumique de l'air (kg/m3)
        /// <summary>
        /// 1/3.6: converts kJ to Wh.
        /// </summary>
        public const double m_K_Kj_Wh = 0.277_777_777_777_777_8;  //COefficient de conversion Kj en Wh
        public const double m_Lv_eau = 2500;           //Chaleur latente de vaporisation de l’eau (en J.g-1)
        public const double m_Rho_EauGlycolee = 1040;  //Masse volumique de l'eau glycolée (kg/m3)
        public const double m_Lambda_EauGlycolee = 0.496; // Conductivité thermique de l'eau glycoléedu réseau (W/m/K)
        public const double m_Mu_EauGlycolee = 0.001516;   // Viscosité dynamique de l'eau glycolée à 5°C (N.s/m²)
        public const double m_Cp_EauGlycolee = 3751;      // Capacité calorifique massique de l'eau glycolée (J/(kg.K))
        public const double m_Temp_Initial = 18; //Température initiale en x et y
        public const double m_Hri = 5.5;            // Coefficient d'échanges superficiels sur les parois internes DTU K5 03
        public const double m_Hci = 2.5;            // Coefficient d'échanges superficiels sur les parois internes DTU K5 03
        public const double m_Hrs = 6.6;            // Coefficient d'échanges superficiels sur les parois internes DTU K5 03 RAYONNEMENT DE LA LAME
        public const double m_His = 9.1;            // Coefficient d'échanges superficiels sur les parois internes DTU K5 03 CONVECTION DE LA LAME
        public const double m_Hre = 5.5;            // Coefficient d'échanges superficiels sur les parois conduit
        public const double m_He = 25;              // Coefficient superficiel extérieur (W/°C/m²)
        public const double m_Ratio_parois_interne = 4.5;   // Surface vitrée / Surface de la Parois
        public const double m_Rho_Ref = 1.2;    // Masse volumique de l'air
        public const double m_Temp_Ref = 19; //Température de référence
        public const double m_Cw = 0.001;                // Conductivité thermique de l'eau (W/(m.K))
        public const double m_Cst = 0.0035;              // Conductivité thermique de l'acier inoxydable (W/(m.K))
        public const double m_Pel = 0.80;                // Emissivité IR de l'acier galvanisé = 0.8
        public const double m_Theta_uw = 40;             // Température de puisage (°C)
        public const double m_Theta_Ext_Reg_Sup = 15;   // Température extérieure base regulation supérieure
        public const double m_Beta1 = 30;               // Orientation conventionnelle du diffuseur (°C)
        public const double m_Beta2 = 60;               // Orientation conventionnelle du diffuseur (°C)
        public const double m_Beta3 = 120;              // Orientation conventionnelle du diffuseur (°C)
        public const double m_Beta4 = 150;              // Orientation conventionnelle du diffuseur (°C)
        public const float m_AlphaConv = 0.5f;
        public const double m_Alb = 0.2;                  // Albedo
        public const double m_Alb_ecl = 0.2;              // Albedo eclaire
        public const double m_Theta_Amb_Ch = 20;        // Conventionnel Chauffage
        public const double m_Theta_Amb_Fr = 26;        // Conventionnel Refroidissement
        public const double m_DeltaP_Ref1 = 20;           // Diférence de Température de référence pour les réseaux secondaire
        public const double m_Cd = 0.68;                  // coefficient de débit sur une section du puits
        public const double m_n_app_sol_et = 0.8;          // app = "indice d’appariement" // Calcul des apports solaires
        public const double m_n_att_Sw = 0.9;              // atténuation des chassis
        public const double m_n_att_Tl = 0.9;              // atténuation des toiture lucarne

        // Table des coefficients EP en fonction du mode de génération
        private static double[] Coef_EP = new double[6] { 1, // E_Id_Gen_Bois = 10,
                                                          1,// E_Id_Gen_Gaz = 20,
                                                          1,// E_Id_Gen_Electricite = 30,
                                                          1,// E_Id_Gen_Autre = 40,
                                                          2.58,// E_Id_Gen_Solaire_Therm = 50,
                                                          1 }; //E_Id_Gen_Autre_EnRN1  = 60

        private static double[,] Taplp_coge_appoint_integre = new double[2, 4] { { 1, 5, 0.4, 0.02 }, { 1, 5, 0.4, 0.02 } };

        private static double[,] Taplp_coge_appoint_separe = new double[2, 4] { { 1, 5, 0.4, 0.02 }, { 1, 5, 0.4, 0.02 } };

        /// <summary>
        /// Indexed by the integer value of E_Cogeneration_Appoint_Separe_Integre; only 0 and 1 are
        /// valid.
        /// </summary>
        private static double[][,] Taplp_coge = new double[2][,] { Taplp_coge_appoint_integre, Taplp_coge_appoint_separe };

        /// <summary>
        /// These three are mutable statics, so any change affects every simulation in the process.
        /// </summary>
        public static double m_corr_alt_Theta_ext = 0.005; // Correction en fonction de l'altitude sur la température extérieure (°C)
        public static double m_corr_alt_Wesite = 0.002_5;   // Correction en fonction de l'altitude sur l'humidité absolue extérieure (g/kg)
        public static double m_corr_alt_Teau = 0.005;  // Correction en fonction de l'altitude sur la température extérieure (°C)

        /// <summary>
        /// 13 plus one extra day.
        /// </summary>
        internal static readonly int Nbj_seq_conventionnel = 13 + 1;

        public static double m_Coef_EP(E_Id_En_Gen aId_En_Gen)
        {
            // Expects an enum value that is a multiple of 10 from 10 to 60; anything else gives a
            // wrong slot or IndexOutOfRangeException.
            return Coef_EP[(int)aId_En_Gen / 10 - 1];
        }
        public static double m_Coef_EP(int aId_En_Gen)
        {
            // Unlike the enum overload, this takes the array slot directly (0 to 5), not the
            // generator id.
            return Coef_EP[aId_En_Gen];
        }
        public static double[,] m_Taplp_coge(E_Cogeneration_Appoint_Separe_Integre aCoge_Appoint_Separe_Integre)
        {
            return Taplp_coge[(int)aCoge_Appoint_Separe_Integre];
        }
    }
}
