/*
 * Merges the automatic and manual protection controllers' results for one window into the values
 * used downstream: closure of the first protection (Rprot1_b), closure of the second (Rprot2_b),
 * the share of the first protection that is fully closed, and the venetian-blind slat angle. The
 * constructor uses a delegate to fix which fully-closed-share formula applies, based on the
 * protection type. On each step, Calcul_Ratio_Fermeture runs the automatic controller only when
 * Is_Auto is true and always runs the manual one. It copies their outputs into temporaries and
 * then chains four calculations, where later ones read the outputs of earlier ones. The manual
 * controller, and the automatic one when Is_Auto is true, must be assigned through their
 * properties before the first call.
 */
using RE2020.Core.Enums;

namespace RE2020.Core.Engine
{
    internal class COMETH_CTRL_Assemblage_Gestion_PM : COMETH_Objet
    {
        #region Variables 
        private E_Saison m_SaisonGroupe;
        private E_Type_PM m_Type_PM;
        private E_Type_GPM_SE_V m_Type_GPM_SE_V;
        private E_Type_GPM_SV m_Type_GPM_SV;
        private bool m_Is_PM2;

        private NORBEMEX_CTRL_Gestion_Auto_PM m_COMETH_CTRL_Gestion_Auto;
        private NORBEMEX_CTRL_Gestion_Manu_PM m_COMETH_CTRL_Gestion_Manu;

        /// <summary>
        /// Bound once in the constructor to one of the two fully-closed-share methods below, and
        /// called on every step.
        /// </summary>
        private Calcul_Part_PM1_100Pourcent calcul_Part_PM1_100Pourcent;
        #endregion

        #region Variables Temporaires
        private double m_Part_GPM_manu;
        private double m_Rprot1_manu_b;
        private double m_alpha_manu;

        private double m_Rprot2_manu_b;
        /// <summary>
        /// This field and m_alpha_sys_auto change only on automatic runs, so otherwise they keep
        /// their last value, which is 0 before any automatic run.
        /// </summary>
        private double m_Rprot1_auto_b;
        private double m_alpha_sys_auto;

        private bool m_Is_Auto;
        /// <summary>
        /// Occupancy indicator per simulation step, read at Cadenceur.T_Simul.Valeur and cast to
        /// int before it is passed to the automatic controller.
        /// </summary>
        private double[] m_Ind_Occ;
        #endregion

        #region Variables de sorties
        private double m_Rprot1_b;
        private double m_Rprot2_b;
        private double m_Part_PM1_100_Pourcent;
        private double m_Alpha_SV;
        #endregion

        #region Getter & Setter
        public E_Saison SaisonGroupe { get => m_SaisonGroupe; set => m_SaisonGroupe = value; }
        public bool Is_PM2 { get => m_Is_PM2; set => m_Is_PM2 = value; }
        public E_Type_PM Type_PM { get => m_Type_PM; set => m_Type_PM = value; }
        public NORBEMEX_CTRL_Gestion_Auto_PM COMETH_CTRL_Gestion_Auto { get => m_COMETH_CTRL_Gestion_Auto; set => m_COMETH_CTRL_Gestion_Auto = value; }
        public NORBEMEX_CTRL_Gestion_Manu_PM COMETH_CTRL_Gestion_Manu { get => m_COMETH_CTRL_Gestion_Manu; set => m_COMETH_CTRL_Gestion_Manu = value; }
        public bool Is_Auto { get => m_Is_Auto; set => m_Is_Auto = value; }
        public double Rprot1_b { get => m_Rprot1_b; set => m_Rprot1_b = value; }
        public double Rprot2_b { get => m_Rprot2_b; set => m_Rprot2_b = value; }
        public double Part_PM1_100_Pourcent { get => m_Part_PM1_100_Pourcent; set => m_Part_PM1_100_Pourcent = value; }
        public double Alplha_SV { get => m_Alpha_SV; set => m_Alpha_SV = value; }
        #endregion

        #region constructeur
        public COMETH_CTRL_Assemblage_Gestion_PM(E_Type_PM a_Type_PM, E_Type_GPM_SE_V a_Type_GPM_SE_V, E_Type_GPM_SV a_Type_GPM_SV, bool a_Is_PM2, double[] a_Ind_occ)
        {
            m_Type_PM = a_Type_PM;
            m_Type_GPM_SV = a_Type_GPM_SV;
            m_Type_GPM_SE_V = a_Type_GPM_SE_V;
            m_Is_PM2 = a_Is_PM2;
            m_Ind_Occ = a_Ind_occ;

            // Venetian blinds get the slat-aware formula; every other type, including Volet and
            // Store_Enroulable, gets the roller/shutter formula.
            if (m_Type_PM == E_Type_PM.Store_Venitien)
            {
                calcul_Part_PM1_100Pourcent = Calcul_Part_PM1_100Pourcent_store_venitien;

            }
            else { calcul_Part_PM1_100Pourcent = Calcul_Part_PM1_100Pourcent_Store_Volet; }
        }
        #endregion

        #region Méthodes

        #region public
        public void Calcul_Ratio_Fermeture(COMETH_Baie aBaie)
        {
            if (m_Is_Auto == true)
            {
                // The season enum is passed as its integer value, along with the wind, the
                // window's irradiance and temperatures, and the horizon correction for the
                // window's orientation.
                m_COMETH_CTRL_Gestion_Auto.Calcul_Position_Protection_Mobile((int)m_SaisonGroupe, Climat.Vent.Valeur, aBaie.m_Etp, aBaie.m_Isr,
            EnvironnementProcheDuProjet.Hs_Cor_Baie[aBaie.Id_Ori], aBaie.m_Temp_op_h_1, aBaie.m_Temp_op_h_2, Climat.Is_Conf_Adapt, (int)m_Ind_Occ[Cadenceur.T_Simul.Valeur]);

                m_alpha_sys_auto = m_COMETH_CTRL_Gestion_Auto.Alpha_SV_Auto;
                m_Rprot1_auto_b = m_COMETH_CTRL_Gestion_Auto.Rprot1_Auto_b;
            }

            // The manual controller runs even in automatic mode, because the manual share weights
            // both the automatic and manual closures below.
            m_COMETH_CTRL_Gestion_Manu.Calcul_Position_Protection_Mobile(aBaie.m_Etp, m_SaisonGroupe, aBaie.m_Temp_op_h_1);
            m_Part_GPM_manu = m_COMETH_CTRL_Gestion_Manu.Part_GPM_manu;
            m_Rprot1_manu_b = m_COMETH_CTRL_Gestion_Manu.Rprot1_manu_b;
            m_alpha_manu = m_COMETH_CTRL_Gestion_Manu.Alpha_manu;
            m_Rprot2_manu_b = m_COMETH_CTRL_Gestion_Manu.Rprot2_manu_b;


            // The order matters: the fully-closed share reads m_Rprot1_b in its manual cases, so
            // Rprot1 must be computed first.
            Calcul_Ratio_Fermeture_Rprot1();
            Calcul_Ratio_Fermeture_Rprot2();
            calcul_Part_PM1_100Pourcent();
            Calcul_Inclinaison_Lames_Store_Venitien();

        }

        public void Calcul_Ratio_Fermeture_Rprot1()
        {
            m_Rprot1_b = 0;
            if (m_Type_PM != E_Type_PM.Volet)
            {
                // Blends the manual and automatic closures by the manual share; for example, a
                // share of 0.3, a manual closure of 0.5 and an automatic closure of 1 give 0.15 +
                // 0.7 = 0.85. Volet leaves this at 0.
                m_Rprot1_b = m_Part_GPM_manu * m_Rprot1_manu_b + (1 - m_Part_GPM_manu) * m_Rprot1_auto_b;
            }


        }

        public void Calcul_Ratio_Fermeture_Rprot2()
        {
            m_Rprot2_b = 0;
            if (Is_PM2 == true)
            {
                // The second protection acts only on the part the manual first protection leaves
                // open: share 0.5, Rprot1 0.4 and Rprot2 0.8 give 0.5 × 0.6 × 0.8 = 0.24.
                m_Rprot2_b = m_Part_GPM_manu * (1 - m_Rprot1_manu_b) * m_Rprot2_manu_b;
            }
        }

        public void Calcul_Part_PM1_100Pourcent_Store_Volet()
        {
            // Any other type leaves the previous value of m_Part_PM1_100_Pourcent untouched.
            if (m_Type_PM != E_Type_PM.Store_Enroulable && m_Type_PM != E_Type_PM.Volet)
            {
                return;
            }

            m_Part_PM1_100_Pourcent = 0;
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee || m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee)
            {
                m_Part_PM1_100_Pourcent = m_Rprot1_b;
                return;
            }

            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Automatique)
            {
                // The whole automatic share counts as fully closed only when the automatic closure
                // is exactly 1: a share of 0.2 with a manual closure of 0.5 gives 0.1 + 0.8 = 0.9,
                // otherwise only 0.1.
                if (m_Rprot1_auto_b == 1)
                {
                    m_Part_PM1_100_Pourcent = m_Part_GPM_manu * m_Rprot1_manu_b + (1 - m_Part_GPM_manu);
                    return;
                }

                m_Part_PM1_100_Pourcent = m_Part_GPM_manu * m_Rprot1_manu_b;
            }

        }

        public void Calcul_Part_PM1_100Pourcent_store_venitien()
        {
            m_Part_PM1_100_Pourcent = 0;
            // The value stays 0 unless the manual slat angle is exactly 90.
            if (m_alpha_manu != 90)
            {
                return;
            }

            if (m_Type_PM != E_Type_PM.Store_Venitien)
            {
                return;
            }

            if (m_Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe)
            {
                m_Part_PM1_100_Pourcent = m_Rprot1_b;
                return;
            }

            // Same rule as the roller/shutter case: the automatic share is added only when the
            // automatic closure equals 1.
            if (m_Type_GPM_SV == E_Type_GPM_SV.Automatique_45 || m_Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
            {
                if (m_Rprot1_auto_b == 1)
                {
                    m_Part_PM1_100_Pourcent = m_Part_GPM_manu * m_Rprot1_manu_b + (1 - m_Part_GPM_manu);
                    return;
                }

                m_Part_PM1_100_Pourcent = m_Part_GPM_manu * m_Rprot1_manu_b;
            }
        }

        public void Calcul_Inclinaison_Lames_Store_Venitien()
        {
            if (m_Type_PM != E_Type_PM.Store_Venitien)
            {
                return;
            }

            // Automatic slat types take the angle from the automatic controller, fixed-slat takes
            // the manual angle, and any other type keeps the previous m_Alpha_SV.
            if (m_Type_GPM_SV == E_Type_GPM_SV.Automatique_45 || m_Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
            {
                m_Alpha_SV = m_alpha_sys_auto;
                return;
            }

            if (m_Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe)
            {
                m_Alpha_SV = m_alpha_manu;
            }

        }




        #endregion

        #region Private
        /// <summary>
        /// Signature shared by the two fully-closed-share methods, so either can be stored in
        /// calcul_Part_PM1_100Pourcent.
        /// </summary>
        private delegate void Calcul_Part_PM1_100Pourcent();

        #endregion

        #endregion


    }


}
