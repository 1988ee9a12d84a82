/*
 * Holds fixed numeric parameters of the calculation as public const fields of RT_Constantes, read
 * by name without creating an instance.
 */
namespace RE2020.Constantes
{
    /// <summary>
    /// C# copies const values into each compiled caller, so a change here reaches other assemblies
    /// only after they are rebuilt; every value is a double except m_AlphaConv.
    /// </summary>
    public class RT_Constantes
    {
        public const double m_DeltaP_Ref2 = 4.0;
        public const double m_RhEA = 0.92;
        public const double m_Part_Apport_Interne_Convectif = 0.5;
        public const double m_Rho_Ref = 1.2; // kg/m3
        public const double m_Temp_Ref = 19.0; // °C
        public const double m_Cd = 0.68;
        public const double m_Beta1 = 30.0;
        public const double m_Beta2 = 60.0;
        public const double m_Beta3 = 120.0;
        public const double m_Beta4 = 150.0;
        public const double m_Cw = 0.001;
        public const double m_Cst = 0.0035;
        public const double m_Alpha1 = 2.0;
        public const double m_Alpha2 = 2.0;
        public const double m_Beta = 5.0;
        public const double m_Ratio_parois_interne = 4.5;
        /// <summary>
        /// This is the only float constant in the class; in double arithmetic it is widened, and
        /// 0.5F converts to double exactly.
        /// </summary>
        public const float m_AlphaConv = 0.5F;
        public const double m_Theta_Ext_Reg_Sup = 15.0;
        /// <summary>
        /// Written as the integer literal 20, which is implicitly converted to the double 20.0.
        /// </summary>
        public const double m_Theta_Depart_2nd_Ch_Min = 20;
        public const double m_Theta_uw = 40.0;
        public const double m_Mod_Circ_Vitvar = 0.5;
        public const double m_Theta_Amb_Ch = 19.0;
        public const double m_Theta_Amb_Fr = 26.0;
        public const double m_Pel = 0.8;
        public const double m_Pcirc_recuperable = 0.5;
        public const double m_n_app_sol_et = 0.8;
        public const double m_n_att_Sw = 0.9;
        public const double m_n_att_Tl = 0.9;
        public const double m_Seuil_auto_lumi = 300.0;
        public const double m_Part_resid_grad = 0.15;
    }
}
