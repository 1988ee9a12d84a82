using System;

using RT2012.Extensions;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// Shared temperature lookup and bilinear interpolation for single-station gas heat pumps.
    /// Subclasses supply the part-load model and the outputs.
    /// </summary>
    abstract class Generateur_Thermo_Gaz_MonoPoste : Moteur_Object_Base, RT2012.Extensions.IMoteur_Generateur_Thermodynamique, RT2012.Extensions.IMoteur_Generateur
    {
        #region fields
        // Indices "avant"
        protected int m_I_Theta_Am_1;
        protected int m_I_Theta_Am_2;
        // Température "avant"
        protected double m_Theta_Am_1;
        protected double m_Theta_Am_2;
        // Taille du tableau des températures avant
        protected int m_Nb_Theta_Amont;
        // Coefficient Avant
        protected double m_CTheta_Am;

        // Température "aval"
        protected double m_Theta_Av_1;
        protected double m_Theta_Av_2;
        // Taille du tableau des températures aval
        protected int m_Nb_Theta_Aval;
        // Indices "aval"
        protected int m_I_Theta_Av_1;
        protected int m_I_Theta_Av_2;
        // Coefficient "aval"
        protected double m_CTheta_Av;
        // Puissances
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
        // Tableau des températures avant
        protected double[] m_Val_Theta_Amont;
        // Tableau des températures aval
        protected double[] m_Val_Theta_Aval;
        // Tableau de la matrice des performances
        protected double[,] m_Matrice_Performances;
        // Tableau de la matrice des auxiliaires
        protected double[,] m_Matrice_Auxiliaires;
        // Tableau de la matrice de la puissance consommée en gaz à pleine charge
        protected double[,] m_Matrice_Pconsommation_gaz_Pleine_Charge;
        #endregion //fields

        #region delegates
        protected abstract void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo);
        protected abstract void Calcul_Final_Donnees_Sortie(double aQreq);
        public abstract RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }
        #endregion //delegates

        #region properties
        /// <summary>
        /// Un accesseur à l'objet des données qui est en "Object" dans la classe mère
        /// </summary>
        protected new T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data pData
        {
            get
            {
                // Null when Data is not of the hot-water gas type, and every pData access would
                // then fail.
                return Data as T5_ELTEDOR_MYRIADE_Appoint_Thermodynamique_gaz_ECS_Data;
            }
        }
        /// <summary>
        /// Matrice_Puissance_Absorbee_Pleine_Charge
        /// </summary>
        protected double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            get { return m_Matrice_Pconsommation_gaz_Pleine_Charge; }
            set { m_Matrice_Pconsommation_gaz_Pleine_Charge = value; }
        }
        /// <summary>
        /// Matrice_Performances
        /// </summary>
        protected double[,] Matrice_Performances
        {
            get { return m_Matrice_Performances; }
            set { m_Matrice_Performances = value; }
        }
        /// <summary>
        /// Matrice_Auxiliaires
        /// </summary>
        protected double[,] Matrice_Auxiliaires
        {
            get { return m_Matrice_Auxiliaires; }
            set { m_Matrice_Auxiliaires = value; }
        }
        /// <summary>
        /// Taux
        /// </summary>
        protected double Taux { get; set; }
        /// <summary>
        /// Pconsogaz_Nom
        /// </summary>
        protected double Pconsogaz_Nom { get; set; }
        /// <summary>
        /// Q_Req_Act
        /// </summary>
        protected double Qreqact { get; set; }
        /// <summary>
        /// Paux
        /// </summary>
        public double Paux { get { return m_Paux; } }
        /// <summary>
        /// Val_Theta_Amont
        /// </summary>
        protected double[] Val_Theta_Amont
        {
            get { return m_Val_Theta_Amont; }
            set { m_Val_Theta_Amont = value; }
        }
        /// <summary>
        /// Val_Theta_Aval
        /// </summary>
        protected double[] Val_Theta_Aval
        {
            get { return m_Val_Theta_Aval; }
            set { m_Val_Theta_Aval = value; }
        }
        /// <summary>
        /// Theta_Max_Av
        /// </summary>
        protected double Theta_Max_Av { get; set; }
        /// <summary>
        /// Lim_Theta
        /// </summary>
        protected E_Lim_T Lim_Theta { get; set; }
        /// <summary>
        /// Theta_Min_Am
        /// </summary>
        protected double Theta_Min_Am { get; set; }
        #endregion //properties

        #region RT2012
        /// <summary>
        /// Theta_amont
        /// </summary>
        public double Theta_amont { get; set; }
        /// <summary>
        /// Waux_Am
        /// </summary>
        public double Waux_Am { get; set; }
        /// <summary>
        /// Data
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get; set; }
        /// <summary>
        /// Theta_amb
        /// </summary>
        public double Theta_amb { get; set; }
        /// <summary>
        /// Id_En_Gen
        /// </summary>
        public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Gaz; } }
        /// <summary>
        /// Source_Amont
        /// </summary>
        public RT2012.Extensions.IMoteur_Source_Amont Source_Amont { get; set; }
        #endregion //RT2012

        #region OUTPUT_IMoteur_Generateur_Thermodynamique_Ecs
        /// <summary>
        /// Phi_Rejet
        /// </summary>
        public double Phi_Rejet { get; protected set; }
        /// <summary>
        /// Qrest
        /// </summary>
        public double Qrest { get; protected set; }
        /// <summary>
        /// Phi_vc
        /// </summary>
        public double Phi_vc { get; protected set; }
        /// <summary>
        /// Qprelec
        /// </summary>
        public double Qprelec { get; protected set; }
        /// <summary>
        /// Waux_Pro
        /// </summary>
        public double Waux_Pro { get; protected set; }
        /// <summary>
        /// Pmax
        /// </summary>
        public double Pmax { get; protected set; }
        /// <summary>
        /// Q_cons
        /// </summary>
        public double Q_cons { get; protected set; }
        /// <summary>
        /// Taux_Charge
        /// </summary>
        public double Taux_Charge { get; protected set; }
        /// <summary>
        /// Phi_Vc_Gen
        /// </summary>
        public double Phi_Vc_Gen { get { return Phi_vc; } }
        #endregion //OUTPUT_IMoteur_Generateur_Thermodynamique_Ecs

        #region methods
        /// <summary>
        /// Per-call reset. Init_OnNewHour resets the hourly outputs separately.
        /// </summary>
        protected void Init_Variables()
        {
            Q_cons = 0;
            Phi_vc = 0;
            m_Pcomp_pc = 0;
            m_Pfou_LR = 0;
            m_LR = 0;
            m_Pfou_pc = 0;
            m_Pconsogaz_LR = 0;
            Qreqact = 0;
        }
        /// <summary>
        /// Init_OnNewHour = Init_Variables_Horaires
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

        /// <summary>
        /// Calcul_Performance_Pleine_Charge
        /// </summary>
        /// <param name="aTheta_aval"></param>
        protected void Calcul_Performance_Pleine_Charge(double aTheta_aval)
        {
            Calcul_Theta_Amont();
            Calcul_Theta_Aval(aTheta_aval);
            Calcul_Coefficients_interpolation(aTheta_aval);
            Calcul_Performance_Pleine_Charge_Final();
        }
        /// <summary>
        /// Calcul_Theta_Amont
        /// </summary>
        protected void Calcul_Theta_Amont()
        {
            // Theta_amont < valeur miminale
            if (Theta_amont < Val_Theta_Amont[0])
            {
                // Below the first grid value both indices point at the first column. The weight
                // computed later is then 0, so the table is clamped, not extrapolated.
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
                m_Theta_Am_1 = Theta_amont;
                m_Theta_Am_2 = Val_Theta_Amont[0];
                return;
            }
            // Theta_amont supérieur à la valeur maximale
            if (Theta_amont > Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                // Above the last value both indices are the last column. The weight becomes 1 but
                // both corners are equal, which clamps again.
                m_I_Theta_Am_1 = m_Nb_Theta_Amont;
                m_I_Theta_Am_2 = m_Nb_Theta_Amont;
                m_Theta_Am_1 = Val_Theta_Amont[m_Nb_Theta_Amont - 1];
                m_Theta_Am_2 = Theta_amont;
                return;
            }
            // With a single value only an exact match reaches this point. The bounding
            // temperatures are not updated here.
            if (m_Nb_Theta_Amont == 1)
            {
                m_I_Theta_Am_1 = 1;
                m_I_Theta_Am_2 = 1;
                return;
            }
            // Sinon on rentre dans la matrice de dégradations de charge, ici on récupère les nouvelles valeurs
            // pour les nouveaux indices et les obtenir les coefs de dégrad
            for (int Am = 2; Am <= m_Nb_Theta_Amont; Am++)
            {
                if (Theta_amont <= Val_Theta_Amont[Am - 1])
                {
                    m_I_Theta_Am_1 = Am - 1;
                    m_I_Theta_Am_2 = Am;
                    m_Theta_Am_1 = Val_Theta_Amont[m_I_Theta_Am_1 - 1];
                    m_Theta_Am_2 = Val_Theta_Amont[m_I_Theta_Am_2 - 1];
                    return;
                }
            }
        }
        /// <summary>
        /// Calcul_Theta_Aval
        /// </summary>
        /// <param name="aTheta_aval"></param>
        protected void Calcul_Theta_Aval(double aTheta_aval)
        {
            // Thêta_Aval inférieur à la valeur minimale
            if (aTheta_aval < m_Val_Theta_Aval[0])
            {
                // Same clamping as on the amont axis.
                m_I_Theta_Av_1 = 1;
                m_I_Theta_Av_2 = 1;
                m_Theta_Av_1 = aTheta_aval;
                m_Theta_Av_2 = m_Val_Theta_Aval[0];
                return;
            }
            // Thêta_Aval supérieure à la valeur maximale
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
            // Sinon on rentre dans la matrice de dégradations de charge, ici on récupère les nouvelles valeurs
            // pour les nouveaux indices et les obtenir les coefs de dégrad
            for (int Av = 2; Av <= m_Nb_Theta_Aval; Av++)
            {
                // Ascending axis required. The first grid value at or above the temperature closes
                // the bracket.
                if (aTheta_aval <= m_Val_Theta_Aval[Av - 1])
                {
                    m_I_Theta_Av_1 = Av - 1;
                    m_I_Theta_Av_2 = Av;
                    m_Theta_Av_1 = m_Val_Theta_Aval[m_I_Theta_Av_1 - 1];
                    m_Theta_Av_2 = m_Val_Theta_Aval[m_I_Theta_Av_2 - 1];
                    return;
                }
            }
        }

        /// <summary>
        /// Calcul_Coefficients_interpolation
        /// </summary>
        /// <param name="aTheta_aval"></param>
        protected void Calcul_Coefficients_interpolation(double aTheta_aval)
        {
            // Encadrement température amont déjà réalisée
            if (m_Theta_Am_2 == m_Theta_Am_1)
            {
                // Equal bounds would divide by zero, so the weight is set to 0.
                m_CTheta_Am = 0.0;
            }
            else
            {   // Température amont doit vérifier cette inéquation m_Theta_Am_1 < Theta_amont < m_Theta_Am_2
                // Example: bounds 35 and 45 with 40 give a weight of 0.5.
                m_CTheta_Am = (Theta_amont - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1);
            }
            // Encadrement température aval déjà réalisée
            if (m_Theta_Av_2 == m_Theta_Av_1)
            {
                m_CTheta_Av = 0.0;
            }
            else
            {   // Température aval doit vérifier cette inéquation m_Theta_Av_1 < aTheta_aval < m_Theta_Av_2
                // Same linear weight on the aval axis.
                m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1);
            }
        }
        /// <summary>
        /// Calcul_Performance_Pleine_Charge_Final
        /// </summary>
        protected void Calcul_Performance_Pleine_Charge_Final()
        {
            // Angle complémentaire
            double CTheta_Av_1 = 1.0 - m_CTheta_Av;
            double CTheta_Am_1 = 1.0 - m_CTheta_Am;
            // Calcul de la performance à pleine charge par interpolation
            m_GUE_pc = CTheta_Av_1 * CTheta_Am_1 * Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                          CTheta_Av_1 * m_CTheta_Am * Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                          m_CTheta_Av * CTheta_Am_1 * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                          m_CTheta_Av * m_CTheta_Am * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Calcul_Puissance_Fournie_Pleine_Charge
        /// </summary>
        protected void Calcul_Puissance_Fournie_Pleine_Charge()
        {
            // Full-load output is gas input times efficiency at the same interpolated point.
            m_Pfou_pc = m_Pconsogaz_pc * m_GUE_pc;
        }

        /// <summary>
        /// Q_fou Qfou pour les calculs du BBio Ecs
        /// </summary>
        public double Q_fou { get; protected set; }
        /// <summary>
        /// Eta_eff Rdt
        /// </summary>
        public double Eta_eff { get; protected set; }
        #endregion //methods
    }
}
