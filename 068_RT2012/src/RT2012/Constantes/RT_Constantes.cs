/*
 * Gathers fixed numeric parameters into one class of public constants that other code reads by
 * name; the class holds no state and no methods, so nothing needs to be created or called in any
 * order.
 */
namespace RT2012.Constantes
{
    /// <summary>
    /// Every member is const, so the compiler copies each value into the code that uses it; after a
    /// value changes, every assembly that reads it must be rebuilt to see the new number.
    /// </summary>
    public class RT_Constantes
    {
        #region Constantes

        // Généraux
        public const double m_DeltaP_Ref2 = 4.0;
        public const double m_RhEA = 0.92;
        public const double m_Part_Apport_Interne_Convectif = 0.5;

        // surface reference
        public const double m_Hri = 5.5;
        public const double m_Hci = 2.5;
        public const double m_Hrs = 6.6;
        public const double m_His = 9.1;
        public const double m_Hre = 5.5;

        public const double m_He = 25;
        public const double m_Alb = 0.2;
        public const double m_Alb_ecl = 0.2;

        public const double m_Rho_Ref = 1.2;
        public const double m_Temp_Ref = 19;

        public const double m_DeltaP_Ref1 = 20;
        public const double m_Cd = 0.68;

        public const double m_Beta1 = 30;
        public const double m_Beta2 = 60;
        public const double m_Beta3 = 120;
        public const double m_Beta4 = 150;

        public const double m_Cw = 0.001;
        public const double m_Cst = 0.0035;

        public const double m_Alpha1 = 2;
        public const double m_Alpha2 = 2;

        public const double m_Beta = 5;

        public const double m_Ratio_parois_interne = 4.5;

        /// <summary>
        /// Unlike the other members this one is a float, so double arithmetic widens it to double;
        /// 0.5 is exact in both types, so no rounding enters.
        /// </summary>
        public const float m_AlphaConv = 0.5f;

        public const double m_Theta_Ext_Reg_Sup = 15;

        public const double m_Theta_Depart_2nd_Ch_Min = 20.0;

        public const double m_Theta_uw = 40.0;

        //'G6
        public const double m_Mod_Circ_Vitvar = 0.5;

        //'6.7.3
        public const double m_Theta_Amb_Ch = 19.0;
        public const double m_Theta_Amb_Fr = 26.0;

        ///'6.7.3.3
        public const double m_Pel = 0.8;

        ///'6.7.3.2
        public const double m_Pcirc_recuperable = 0.5;


        public const double m_n_app_sol_et = 0.8;

        public const double m_n_att_Sw = 0.9;
        public const double m_n_att_Tl = 0.9;

        public const double m_Seuil_auto_lumi = 300.0;

        #endregion Constantes
    }
}
