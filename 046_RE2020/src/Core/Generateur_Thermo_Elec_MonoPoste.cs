#nullable enable
#pragma warning disable CS0219
using System;

using RE2020.Core.Enums;

namespace RE2020.Core
{
    /// <summary>
    /// Base for single-stage electric heat-pump generators. Full-load COP and absorbed power are
    /// bilinear interpolations in tables indexed by downstream (row) and upstream (column)
    /// temperature.
    /// </summary>
    internal abstract class Generateur_Thermo_Elec_MonoPoste : Moteur_Object_Base, IMoteur_Generateur_Thermodynamique, IMoteur_Generateur
    {
        // Variables
        protected int m_I_Theta_Am_1;                              // Indice (dans la matrice, de la température ambiante amont immédiatement inférieure à la température calculée)
        protected int m_I_Theta_Am_2;                              // Indice (dans la matrice, de la température ambiante amont immédiatement supérieure à la température calculée)
        protected double m_Theta_Am_1;                             // Température ambiante amont immédiatement inférieure à la température calculée
        protected double m_Theta_Am_2;                             // Température ambiante amont immédiatement supérieure à la température calculée
        protected int m_Nb_Theta_Amont;                            // Nombre de températures amont différentes possibles
        protected double m_CTheta_Am;                              // Fraction de Température ambiante amont
        protected double m_Theta_Av_1;                             // Température aval immédiatement inférieure à la température calculée
        protected double m_Theta_Av_2;                             // Température aval immédiatement supérieure à la température calculée
        protected int m_Nb_Theta_Aval;                             // Nombre de températures aval différentes possibles
        protected int m_I_Theta_Av_1;                              // Indice (dans la matrice de la température aval immédiatement inférieure à la température calculée)
        protected int m_I_Theta_Av_2;                              // Indice (dans la matrice de la température aval immédiatement supérieure à la température calculée)
        protected double m_CTheta_Av;                              // Fraction de Température aval
        protected double m_Pabs_pc;                                // Puissance absorbée à pleine charge. Tenir compte du Fonctionnement en Boucle puis en marche force pour chauffage en charge partielle  (COMETH p95)
        protected double m_Pfou_pc;                                // Puissance fournie à pleine charge  (COMETH p95)
        protected double m_Pcomp_pc;                               // Puissance électrique compresseur à pleine charge (COMETH p95)
        protected double m_Pfou_LR;                                // Puissance fournie en charge partielle (COMETH p96)
        protected double m_LR;                                     // Taux de charge en charge partielle (COMETH p96)
        protected double m_Pcomp_LR;                               // Puissance électrique compresseur en charge partielle (COMETH p97)
        protected double m_Pcompma;                                // Puissance électrique moyenne consommée en mode cyclé dû au compresseur (COMETH p97)
        protected double m_COP_LR;                                 // COP en charge partielle, cas d'un chauffage ou d'une ECS avec ballon d'ECS en arrêt forcé, ballon de chauffage compris si double service  (S7.4 p80)
        protected double m_Pabs_LR;                                // Puissance absorbée en charge partielle (COMETH p96)
        protected double m_Paux;                                   // Puissance électrique totale des auxiliaires
        protected double m_COP_pc;                                 // Coefficient de performance à pleine charge dans la configuration considérée (COMETH p97)
        protected Double[] m_Val_Theta_Amont;                      // Températures ambiantes palière côté amont
        protected Double[] m_Val_Theta_Aval;                       // Températures ambiantes palière côté aval
        protected Double[,] m_Matrice_Performances;                // Performance en mode Chaud
        protected Double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge; // Puissance absorbée à pleine charge

        protected abstract void Calcul_Differencie(Double aQreq, Double aTheta_aval, Double aRat_puiDispo);
        protected abstract void Calcul_Final_Donnees_Sortie(Double aQreq);
        public abstract RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }

        public Int32 Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// Null when Data is any other type. The ECS subclass reads all product data through it.
        /// </summary>
        protected BRAROTO_Appoint_Thermodynamique_ECS_Data pData => Data as BRAROTO_Appoint_Thermodynamique_ECS_Data;
        protected Double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            get => m_Matrice_Puissance_Absorbee_Pleine_Charge;
            set => m_Matrice_Puissance_Absorbee_Pleine_Charge = value;
        }

        protected Double[,] Matrice_Performances
        {
            get => m_Matrice_Performances;
            set => m_Matrice_Performances = value;
        }

        protected Double Taux { get; set; }

        protected Double Pabs_Nom { get; set; }

        protected Double Qreqact { get; set; }

        public double Paux { get => m_Paux; }

        protected Double[] Val_Theta_Amont
        {
            get => m_Val_Theta_Amont;
            set => m_Val_Theta_Amont = value;
        }

        protected Double[] Val_Theta_Aval
        {
            get => m_Val_Theta_Aval;
            set => m_Val_Theta_Aval = value;
        }

        protected double Theta_Max_Av { get; set; }
        protected E_Lim_T Lim_Theta { get; set; }
        protected double Theta_Min_Am { get; set; }

        public double Phi_Vc_Gen { get => Phi_vc; }

        #region IMoteur_Generateur_Thermodynamique
        public Double Q_fou { get; set; }
        public Double Eta_eff { get; protected set; }
        #endregion

        #region Fonctions Diverses
        /// <summary>
        /// Resets the per-call values, so a stopped hour reports zero rather than the previous
        /// results.
        /// </summary>
        protected void Init_Variables()
        {
            Q_cons = 0;
            Phi_vc = 0;
            m_Pcomp_pc = 0;
            m_Pfou_LR = 0;
            m_LR = 0;
            m_Pfou_pc = 0;
            m_Pabs_LR = 0;
            Qreqact = 0;
        }
        #endregion

        #region Interface IMoteur_Generateur
        protected Generateur_Thermo_Elec_MonoPoste()
        {
        }

        public IMoteur_Source_Amont Source_Amont { get; set; }

        public double Theta_amont { get; set; }

        public double Waux_Am { get; set; }

        /// <summary>
        /// Clears the hourly outputs before a new hour is calculated.
        /// </summary>
        public void Init_OnNewHour()
        {
            Q_fou = 0;
            Qrest = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Qprelec = 0;
            Taux_Charge = 0;
            Waux_Am = 0;
        }

        public NORBEMEX_Data_Generateur Data { get; set; }

        public double Theta_amb { get; set; }
        #endregion

        #region IGenerateur_Getters
        public E_Id_En_Gen Id_En_Gen { get => E_Id_En_Gen.Electricite; }
        #endregion

        #region IMoteur_Production_Getters
        public Double Phi_Rejet
        {
            get;
            protected set;
        }

        public Double Qrest
        {
            get;
            protected set;
        }

        public Double Phi_vc
        {
            get;
            protected set;
        }

        public Double Qprelec
        {
            get;
            protected set;
        }

        public Double Waux_Pro
        {
            get;
            protected set;
        }

        public Double Pmax
        {
            get;
            protected set;
        }

        public Double Q_cons
        {
            get;
            protected set;
        }

        public Double Taux_Charge
        {
            get;
            protected set;
        }
        #endregion

        protected void Calcul_Performance_Pleine_Charge(Double aTheta_aval)
        {
            Calcul_Theta_Amont();
            Calcul_Theta_Aval(aTheta_aval);
            Calcul_Coefficients_interpolation(aTheta_aval);
            Calcul_Performance_Pleine_Charge_Final();
        }

        protected void Calcul_Theta_Amont()
        {
            // Below the table both indices point at the first column and the later weight is 0.
            // The value is clamped to the edge instead of extrapolated.
            if (Theta_amont < Val_Theta_Amont[0])
            {
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
                m_Theta_Am_1 = Theta_amont;
                m_Theta_Am_2 = Val_Theta_Amont[0];
                return;
            }

            // Above the table the later weight is 1 on the last column, which again clamps rather
            // than extrapolates.
            if (Theta_amont > Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                m_I_Theta_Am_1 = m_Nb_Theta_Amont;
                m_I_Theta_Am_2 = m_Nb_Theta_Amont;
                m_Theta_Am_1 = Val_Theta_Amont[m_Nb_Theta_Amont - 1];
                m_Theta_Am_2 = Theta_amont;
                return;
            }

            // With a single value both indices point at the same column. Bounds left from an
            // earlier call cannot change the result, since the weights sum to 1.
            if (m_Nb_Theta_Amont == 1)
            {
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
                return;
            }
            // Requires ascending temperatures and picks the first value not below the input.
            // Indices are 1-based. Example: {-7, 2, 7} with 5 gives indices 2 and 3 and weight (5
            // − 2) / 5 = 0.6.
            for (Int32 I = 2; I <= m_Nb_Theta_Amont; I += 1)
            {
                if (Theta_amont <= Val_Theta_Amont[I - 1])
                {
                    m_I_Theta_Am_1 = I - 1;
                    m_I_Theta_Am_2 = I;
                    m_Theta_Am_1 = Val_Theta_Amont[m_I_Theta_Am_1 - 1];
                    m_Theta_Am_2 = Val_Theta_Amont[m_I_Theta_Am_2 - 1];
                    return;
                }
            }
        }

        protected void Calcul_Theta_Aval(Double aTheta_aval)
        {
            // Same bracketing as on the upstream side, applied to the downstream temperature.
            if (aTheta_aval < m_Val_Theta_Aval[0])
            {
                m_I_Theta_Av_1 = 1;
                m_I_Theta_Av_2 = 1;
                m_Theta_Av_1 = aTheta_aval;
                m_Theta_Av_2 = m_Val_Theta_Aval[0];
                return;
            }

            if (aTheta_aval > m_Val_Theta_Aval[m_Nb_Theta_Aval - 1])
            {
                m_I_Theta_Av_1 = m_Nb_Theta_Aval;
                m_I_Theta_Av_2 = m_Nb_Theta_Aval;
                m_Theta_Av_1 = m_Val_Theta_Aval[m_Nb_Theta_Aval - 1];
                m_Theta_Av_2 = aTheta_aval;
                return;
            }

            if (m_Nb_Theta_Aval == 1)
            {
                m_I_Theta_Av_1 = 1;
                m_I_Theta_Av_2 = 1;
                return;
            }
            for (Int32 I = 2; I <= m_Nb_Theta_Aval; I += 1)
            {
                if (aTheta_aval <= m_Val_Theta_Aval[I - 1])
                {
                    m_I_Theta_Av_1 = I - 1;
                    m_I_Theta_Av_2 = I;
                    m_Theta_Av_1 = m_Val_Theta_Aval[m_I_Theta_Av_1 - 1];
                    m_Theta_Av_2 = m_Val_Theta_Aval[m_I_Theta_Av_2 - 1];
                    return;
                }
            }
        }

        protected void Calcul_Coefficients_interpolation(Double aTheta_aval)
        {
            // Equal bounds mean a single cell is used; weight 0 avoids a division by zero.
            if (m_Theta_Am_2 == m_Theta_Am_1)
            {
                m_CTheta_Am = 0;
            }
            else
            {
                m_CTheta_Am = (Theta_amont - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1);
            }

            if (m_Theta_Av_2 == m_Theta_Av_1)
            {
                m_CTheta_Av = 0;
            }
            else
            {
                m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1);
            }
        }

        protected void Calcul_Performance_Pleine_Charge_Final()
        {
            Double m_CTheta_Av_compl = 1 - m_CTheta_Av;
            Double m_CTheta_Am_compl = 1 - m_CTheta_Am;

            // The weights (1 − c)(1 − d), (1 − c)d, c(1 − d) and cd sum to 1. Indices are 1-based,
            // hence the − 1.
            m_COP_pc = m_CTheta_Av_compl * m_CTheta_Am_compl * Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                m_CTheta_Av_compl * m_CTheta_Am * Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                m_CTheta_Av * m_CTheta_Am_compl * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                m_CTheta_Av * m_CTheta_Am * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        protected void Calcul_Puissance_Fournie_Pleine_Charge()
        {
            // Needs both the interpolated absorbed power and the interpolated COP to be computed
            // first.
            m_Pfou_pc = m_Pabs_pc * m_COP_pc;
        }
    }
}
