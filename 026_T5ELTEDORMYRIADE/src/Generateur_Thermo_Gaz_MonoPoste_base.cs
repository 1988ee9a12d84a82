/*
 * Provides the state and full-load interpolation shared by single-service gas generators. A
 * derived class fills the temperature axes and the matrices, which are indexed [downstream,
 * upstream]. Its Calcul_Differencie then calls Calcul_Performance_Pleine_Charge, which brackets
 * both temperatures on the axes, derives the interpolation weights and blends the four surrounding
 * performance values into m_GUE_pc. Bracket indices are 1-based and kept in protected fields, so
 * the derived class can reuse them on other matrices. Init_Variables clears per-call values, and
 * Init_OnNewHour clears the published outputs.
 */
namespace T5_ELTEDOR_MYRIADE
{
    using RT2012.Extensions;
    using System.ComponentModel.Composition;

    /// <summary>
    /// Base de gestion des générateurs mono poste (que chauffage ou que ecs)
    /// </summary>
    internal abstract class Generateur_Thermo_Gaz_MonoPoste_base : Moteur_Object_Base, IMoteur_Generateur_Thermodynamique, IMoteur_Generateur
    {
        #region Variables internes
        protected int m_I_Theta_Am_1;
        protected int m_I_Theta_Am_2;
        protected double m_Theta_Am_1;
        protected double m_Theta_Am_2;
        protected int m_Nb_Theta_Amont;
        protected double m_CTheta_Am;
        protected double m_Theta_Av_1;
        protected double m_Theta_Av_2;
        protected int m_Nb_Theta_Aval;
        protected int m_I_Theta_Av_1;
        protected int m_I_Theta_Av_2;
        protected double m_CTheta_Av;
        protected double m_Pconsogaz_pc;
        protected double m_Pfou_pc;
        protected double m_Pcomp_pc;
        protected double m_Pfou_LR;
        protected double m_LR;
        protected double m_Pgaz_LR;
        protected double m_Pgazma;
        protected double m_GUE_LR;
        protected double m_Pconsogaz_LR;
        protected double m_Paux;
        protected double m_GUE_pc;
        protected double[] m_Val_Theta_Amont;
        protected double[] m_Val_Theta_Aval;
        protected double[,] m_Matrice_Performances;
        protected double[,] m_Matrice_Auxiliaires;
        protected double[,] m_Matrice_Pconsommation_gaz_Pleine_Charge;
        #endregion

        #region Propriétés de la classe
        /// <summary>
        /// Cast of Data to the hot-water data type. A derived class can hide it with its own pData
        /// of another type.
        /// </summary>
        protected T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data pData => Data as T5_ELTEDOR_MYRIADE_Thermodynamique_gaz_ECS_Data;
        #endregion

        #region Méthodes
        protected abstract void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo);

        /// <summary>
        /// Clears per-call intermediates before each run. Clearing m_Pfou_pc makes the zero-output
        /// path report zero full-load output.
        /// </summary>
        protected void Init_Variables()
        {
            Q_cons = 0.0;
            Phi_vc = 0.0;
            m_Pcomp_pc = 0.0;
            m_Pfou_LR = 0.0;
            m_LR = 0.0;
            m_Pfou_pc = 0.0;
            m_Pconsogaz_LR = 0.0;
            Qreqact = 0.0;
        }

        public void Init_OnNewHour()
        {
            Q_fou = 0.0;
            Qrest = 0.0;
            Waux_Pro = 0.0;
            Eta_eff = 0.0;
            Qprelec = 0.0;
            Taux_Charge = 0.0;
            Waux_Am = 0.0;
        }

        /// <summary>
        /// Bracketing must precede the weights, and the weights must precede the blend.
        /// </summary>
        protected void Calcul_Performance_Pleine_Charge(double aTheta_aval)
        {
            Calcul_Theta_Amont();
            Calcul_Theta_Aval(aTheta_aval);
            Calcul_Coefficients_interpolation(aTheta_aval);
            Calcul_Performance_Pleine_Charge_Final();
        }

        /// <summary>
        /// Below the first axis value both indices are 1 and the lower bound is the temperature
        /// itself, so the weight is 0 and the first column is used. Above the last value the weight
        /// is 1 on the last column. Either way the result is clamped to the axis ends.
        /// </summary>
        protected void Calcul_Theta_Amont()
        {
            if (Theta_amont < Val_Theta_Amont[0])
            {
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
                m_Theta_Am_1 = Theta_amont;
                m_Theta_Am_2 = Val_Theta_Amont[0];
            }
            else if (Theta_amont > Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                m_I_Theta_Am_1 = m_Nb_Theta_Amont;
                m_I_Theta_Am_2 = m_Nb_Theta_Amont;
                m_Theta_Am_1 = Val_Theta_Amont[m_Nb_Theta_Amont - 1];
                m_Theta_Am_2 = Theta_amont;
            }
            else
            {
                // With a single-point axis both indices point to one column. The blend then
                // returns that column's value whatever the weight is, because the weights sum to
                // 1.
                if (m_Nb_Theta_Amont == 1)
                {
                    m_I_Theta_Am_1 = 1;
                    m_I_Theta_Am_2 = 1;
                }
                else
                {
                    // Finds the first axis value not below the temperature, so the axis must be
                    // ascending. For example, axis [-7, 2, 7] and 5 give indices 2 and 3, bounds 2
                    // and 7, and a weight of 0.6.
                    for (int k = 2; k <= m_Nb_Theta_Amont; k++)
                    {
                        if (Theta_amont <= Val_Theta_Amont[k - 1])
                        {
                            m_I_Theta_Am_1 = k - 1;
                            m_I_Theta_Am_2 = k;
                            m_Theta_Am_1 = Val_Theta_Amont[m_I_Theta_Am_1 - 1];
                            m_Theta_Am_2 = Val_Theta_Amont[m_I_Theta_Am_2 - 1];
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same bracketing as the upstream axis, applied to the downstream temperature passed in.
        /// </summary>
        protected void Calcul_Theta_Aval(double aTheta_aval)
        {
            if (aTheta_aval < m_Val_Theta_Aval[0])
            {
                m_I_Theta_Av_1 = 1;
                m_I_Theta_Av_2 = 1;
                m_Theta_Av_1 = aTheta_aval;
                m_Theta_Av_2 = m_Val_Theta_Aval[0];
            }
            else if (aTheta_aval > m_Val_Theta_Aval[m_Nb_Theta_Aval - 1])
            {
                m_I_Theta_Av_1 = m_Nb_Theta_Aval;
                m_I_Theta_Av_2 = m_Nb_Theta_Aval;
                m_Theta_Av_1 = m_Val_Theta_Aval[m_Nb_Theta_Aval - 1];
                m_Theta_Av_2 = aTheta_aval;
            }
            else
            {
                if (m_Nb_Theta_Aval == 1)
                {
                    m_I_Theta_Av_1 = 1;
                    m_I_Theta_Av_2 = 1;
                }
                else
                {
                    for (int k = 2; k <= m_Nb_Theta_Aval; k++)
                    {
                        if (aTheta_aval <= m_Val_Theta_Aval[k - 1])
                        {
                            m_I_Theta_Av_1 = k - 1;
                            m_I_Theta_Av_2 = k;
                            m_Theta_Av_1 = m_Val_Theta_Aval[m_I_Theta_Av_1 - 1];
                            m_Theta_Av_2 = m_Val_Theta_Aval[m_I_Theta_Av_2 - 1];
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Equal bounds give a weight of 0, which also avoids dividing by zero.
        /// </summary>
        protected void Calcul_Coefficients_interpolation(double aTheta_aval)
        {
            if (m_Theta_Am_2 == m_Theta_Am_1)
            {
                m_CTheta_Am = 0.0;
            }
            else
            {
                m_CTheta_Am = (Theta_amont - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1);
            }

            if (m_Theta_Av_2 == m_Theta_Av_1)
            {
                m_CTheta_Av = 0.0;
            }
            else
            {
                m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1);
            }
        }

        /// <summary>
        /// Bilinear blend whose four weights always sum to 1. The 1-based bracket indices are
        /// shifted by one to address the matrix.
        /// </summary>
        protected void Calcul_Performance_Pleine_Charge_Final() =>
            m_GUE_pc = (1 - m_CTheta_Av) * (1 - m_CTheta_Am) * Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                + (1 - m_CTheta_Av) * m_CTheta_Am * Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                + m_CTheta_Av * (1 - m_CTheta_Am) * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                + m_CTheta_Av * m_CTheta_Am * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];

        /// <summary>
        /// Full-load output is full-load gas times full-load GUE, for example 10 × 1.5 = 15.
        /// </summary>
        protected void Calcul_Puissance_Fournie_Pleine_Charge() => m_Pfou_pc = m_Pconsogaz_pc * m_GUE_pc;

        public abstract RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }

        protected abstract void Calcul_Final_Donnees_Sortie(double aQreq);
        #endregion

        #region Propriétés

        // Membres communs definie dans le composant

        public IMoteur_Source_Amont Source_Amont { get; set; }

        /// <summary>
        /// Upstream source temperature, set by the caller before each run and read by the
        /// bracketing and the stop test.
        /// </summary>
        public double Theta_amont { get; set; }


        protected double Taux { get; set; }

        protected double Pconsogaz_Nom { get; set; }

        /// <summary>
        /// Demand per unit, that is, the requested energy divided by Rdim.
        /// </summary>
        protected double Qreqact { get; set; }

        public double Paux => m_Paux;

        protected double[] Val_Theta_Amont { get => m_Val_Theta_Amont; set => m_Val_Theta_Amont = value; }

        protected double[] Val_Theta_Aval { get => m_Val_Theta_Aval; set => m_Val_Theta_Aval = value; }

        protected double Theta_Max_Av { get; set; }

        protected E_Lim_T Lim_Theta { get; set; }

        protected double Theta_Min_Am { get; set; }

        /// <summary>
        /// Alias for the full-load gas matrix that the Create_Matrices calls fill through the field
        /// by ref.
        /// </summary>
        protected double[,] Matrice_Puissance_Absorbee_Pleine_Charge { get => m_Matrice_Pconsommation_gaz_Pleine_Charge; set => m_Matrice_Pconsommation_gaz_Pleine_Charge = value; }

        protected double[,] Matrice_Performances { get => m_Matrice_Performances; set => m_Matrice_Performances = value; }

        protected double[,] Matrice_Auxiliaires { get => m_Matrice_Auxiliaires; set => m_Matrice_Auxiliaires = value; }
        #endregion

        #region Interface IMoteur_Generateur

        public double Waux_Am { get; set; }

        public NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }
        #endregion

        #region Interface IMoteur_Generateur_Thermodynamique

        /// <summary>
        /// Gas is the fixed energy type under which consumption is booked.
        /// </summary>
        public RT_Types_Energies Id_En_Gen => RT_Types_Energies.Gaz;

        public double Phi_Rejet { get; protected set; }

        public double Qrest { get; protected set; }

        public double Phi_vc { get; protected set; }

        public double Q_fou { get; protected set; }

        public double Qprelec { get; protected set; }

        public double Waux_Pro { get; protected set; }

        public double Eta_eff { get; protected set; }

        public double Pmax { get; protected set; }

        public double Q_cons { get; protected set; }

        public double Taux_Charge { get; protected set; }

        public double Phi_Vc_Gen => Phi_vc;
        #endregion
    }
}
