/*
 * Gathers fixed numeric parameters as internal compile-time constants, visible only inside this
 * assembly and substituted into each expression that reads them.
 */
using System.Xml.Serialization;

namespace RE2020
{
    internal class RT_Constantes
    {
        internal const double m_DeltaP_Ref2 = 4;
        internal const double m_RhEA = 0.92;
        internal const double m_Part_Apport_Interne_Convectif = 0.5;
        internal const double m_Rho_Ref = 1.2;
        internal const double m_Temp_Ref = 19;
        internal const double m_Cd = 0.68;
        /// <summary>
        /// The four Beta values ascend 30, 60, 120, 150.
        /// </summary>
        internal const double m_Beta1 = 30;
        internal const double m_Beta2 = 60;
        internal const double m_Beta3 = 120;
        internal const double m_Beta4 = 150;
        internal const double m_Cw = 0.001;
        internal const double m_Cst = 0.0035;
        internal const double m_Alpha1 = 2;
        internal const double m_Alpha2 = 2;
        internal const double m_Beta = 5;
        internal const double m_Ratio_parois_interne = 4.5;
        /// <summary>
        /// The only float here; 0.5f widens exactly to 0.5 in double arithmetic.
        /// </summary>
        internal const float m_AlphaConv = 0.5f;
        internal const double m_Theta_Ext_Reg_Sup = 15;
        internal const double m_Theta_Depart_2nd_Ch_Min = 20;
        internal const double m_Theta_uw = 40;
        internal const double m_Mod_Circ_Vitvar = 0.5;
        /// <summary>
        /// Same value as m_Temp_Ref (19), but a separate constant, so changing one leaves the other
        /// as it is.
        /// </summary>
        internal const double m_Theta_Amb_Ch = 19;
        internal const double m_Theta_Amb_Fr = 26;
        internal const double m_Pel = 0.8;
        internal const double m_Pcirc_recuperable = 0.5;
        internal const double m_n_app_sol_et = 0.8;
        internal const double m_n_att_Sw = 0.9;
        internal const double m_n_att_Tl = 0.9;
        internal const double m_Seuil_auto_lumi = 300;
        internal const double m_Part_resid_grad = 0.15;
    }
}
