/*
 * Provides the shared core of single-station thermodynamic electric generators: the temperature
 * grids, the COP and absorbed-power matrices indexed by downstream then upstream position, and the
 * full-load COP interpolation. Calcul_Performance_Pleine_Charge finds the bracketing grid points
 * for each temperature, turns them into weights, then combines four matrix cells. A subclass fills
 * the grids, matrices and counts first and implements the part-load and output steps. All working
 * values are protected fields shared by the whole call chain, so one instance serves one sequence
 * of calls at a time.
 */
using RE2020.Extensions ;


namespace RE2020.Entree.Gen
{
    using static RE2020.Extensions.Enums ;

    internal abstract class Generateur_Thermo_Elec_MonoPoste : Moteur_Object_Base, IMoteur_Generateur_Thermodynamique, IMoteur_Generateur
    {
        /// <summary>
        /// Auxiliary power for the current call; subclasses write it, and it stays set between
        /// calls.
        /// </summary>
        protected double m_Paux ;
        protected double[] m_Val_Theta_Amont ;
        protected double[] m_Val_Theta_Aval ;
        /// <summary>
        /// Rows follow the downstream grid and columns the upstream grid, both addressed with
        /// 1-based indices minus one.
        /// </summary>
        protected double[,] m_Matrice_Performances ;
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge ;

        protected abstract void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo) ;
        protected abstract void Calcul_Final_Donnees_Sortie(double aQreq) ;
        public abstract RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get ; }

        /// <summary>
        /// Data must be a BRAROTO_Appoint_Thermodynamique_ECS_Data. With any other type the as
        /// cast yields null and every pData access throws.
        /// </summary>
        protected BRAROTO_Appoint_Thermodynamique_ECS_Data pData => Data as BRAROTO_Appoint_Thermodynamique_ECS_Data ;
        protected double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            get => m_Matrice_Puissance_Absorbee_Pleine_Charge ;
            set => m_Matrice_Puissance_Absorbee_Pleine_Charge = value ;
        }
        protected double[,] Matrice_Performances
        {
            get => m_Matrice_Performances ;
            set => m_Matrice_Performances = value ;
        }

        protected double Taux        { get; set ; }
        protected double Pabs_Nom    { get; set ; }
        /// <summary>
        /// Demand for the current call in per-unit terms, zeroed by Init_Variables.
        /// </summary>
        protected double Qreqact     { get; set ; }
        public    double Paux        => m_Paux ;

        protected double[] Val_Theta_Amont
        {
            get => m_Val_Theta_Amont ;
            set => m_Val_Theta_Amont = value ;
        }

        protected double[] Val_Theta_Aval
        {
            get => m_Val_Theta_Aval ;
            set => m_Val_Theta_Aval = value ;
        }

        protected double               Theta_Max_Av { get; set ; }
        protected E_Lim_T              Lim_Theta    { get; set ; }
        protected double               Theta_Min_Am { get; set ; }
        public    double               Phi_Vc_Gen   => Phi_vc ;  
        public int                     Id_Parent_Production_Stockage   { get ; set ; }
        public    double               Q_fou        { get; set ; }
        public    double               Eta_eff      { get; protected set ; }

        #region G_Appoint_Gene_MonoPoste
        /// <summary>
        /// Zeroes per-call working values; Run_Ecs calls it at the start of every call, before
        /// computing Qreqact.
        /// </summary>
        protected void Init_Variables()
        {
            Q_cons      = 0 ;
            Phi_vc      = 0 ;
            m_Pcomp_pc  = 0 ;
            m_Pfou_LR   = 0 ;
            m_LR        = 0 ;
            m_Pfou_pc   = 0 ;
            m_Pabs_LR   = 0 ;
            Qreqact     = 0 ;
        }

        /// <summary>
        /// Resets the hourly output quantities, a separate set from those Init_Variables clears.
        /// </summary>
        public void Init_OnNewHour()
        {
            Q_fou       = 0 ;
            Qrest       = 0 ;
            Waux_Pro    = 0 ;
            Eta_eff     = 0 ;
            Qprelec     = 0 ;
            Taux_Charge = 0 ;
            Waux_Am           = 0 ;
        }

        /// <summary>
        /// Must run in this order: each search sets indices and bounds that the weights read, and
        /// the final step reads both.
        /// </summary>
        protected void Calcul_Performance_Pleine_Charge(double aTheta_aval)
        {
            Calcul_Theta_Amont() ;
            Calcul_Theta_Aval(aTheta_aval) ;
            Calcul_Coefficients_interpolation(aTheta_aval) ;
            Calcul_Performance_Pleine_Charge_Final() ;
        }

        #endregion
        #region Calcul_Performances_Pleine_Charge_Methodes
        /// <summary>
        /// Finds the 1-based indices of the two upstream grid points around Theta_amont. Outside
        /// the grid both indices point at the edge point, so the edge value is used unchanged
        /// (constant extrapolation).
        /// </summary>
        protected void Calcul_Theta_Amont()
        {
            if(Theta_amont < Val_Theta_Amont[0])
            {
                m_I_Theta_Am_1 = 1 ;
                m_I_Theta_Am_2 = 1 ;
                m_Theta_Am_1   = Theta_amont ;
                m_Theta_Am_2   = Val_Theta_Amont[0] ;
            }
            else if(Theta_amont > Val_Theta_Amont[m_Nb_Theta_Amont - 1])
            {
                m_I_Theta_Am_1 = m_Nb_Theta_Amont ;
                m_I_Theta_Am_2 = m_Nb_Theta_Amont ;
                m_Theta_Am_1   = Val_Theta_Amont[m_Nb_Theta_Amont - 1] ;
                m_Theta_Am_2   = Theta_amont ;
            }
            else
            {
                var flag         = 2;

                // For a one-point grid only an exact match reaches here; the bounds keep their
                // previous values, but equal indices make the weight irrelevant.
                if(m_Nb_Theta_Amont == 1)
                {
                    m_I_Theta_Am_1 = 1 ;
                    m_I_Theta_Am_2 = 1 ;
                }
                else
                    while(flag <=
                          m_Nb_Theta_Amont)
                    {
                        // With grid {−7, 2, 7} and Theta_amont 5, flag 3 is the first point not
                        // below 5, giving indices 2 and 3 and bounds 2 and 7.
                        if(Theta_amont <= Val_Theta_Amont[flag - 1])
                        {
                            m_I_Theta_Am_1 = flag - 1 ;
                            m_I_Theta_Am_2 = flag ;
                            m_Theta_Am_1   = Val_Theta_Amont[m_I_Theta_Am_1 - 1] ;
                            m_Theta_Am_2   = Val_Theta_Amont[m_I_Theta_Am_2 - 1] ;
                            break ; //On sort de la boucle
                        }

                        flag++ ;
                    }
            }
        }

        /// <summary>
        /// Same search as Calcul_Theta_Amont, applied to the downstream temperature and the
        /// downstream grid.
        /// </summary>
        protected void Calcul_Theta_Aval(double aTheta_aval)
        {
            if(aTheta_aval < m_Val_Theta_Aval[0])
            {
                m_I_Theta_Av_1 = 1 ;
                m_I_Theta_Av_2 = 1 ;
                m_Theta_Av_1   = aTheta_aval ;
                m_Theta_Av_2   = m_Val_Theta_Aval[0] ;
            }
            else if(aTheta_aval > m_Val_Theta_Aval[m_Nb_Theta_Aval - 1])
            {
                m_I_Theta_Av_1 = m_Nb_Theta_Aval ;
                m_I_Theta_Av_2 = m_Nb_Theta_Aval ;
                m_Theta_Av_1   = m_Val_Theta_Aval[m_Nb_Theta_Aval - 1] ;
                m_Theta_Av_2   = aTheta_aval ;
            }
            else
            {
                var flag         = 2;

                if(m_Nb_Theta_Aval == 1)
                {
                    m_I_Theta_Av_1 = 1 ;
                    m_I_Theta_Av_2 = 1 ;
                }
                else
                    while(flag <=
                          m_Nb_Theta_Aval)
                    {
                        if(aTheta_aval <= m_Val_Theta_Aval[flag - 1])
                        {
                            m_I_Theta_Av_1 = flag - 1 ;
                            m_I_Theta_Av_2 = flag ;
                            m_Theta_Av_1   = m_Val_Theta_Aval[m_I_Theta_Av_1 - 1] ;
                            m_Theta_Av_2   = m_Val_Theta_Aval[m_I_Theta_Av_2 - 1] ;
                            break ; //On sort de la boucle
                        }

                        flag++ ;
                    }
            }
        }

        /// <summary>
        /// Weight of the upper bound, e.g. (5 − 2)/(7 − 2) = 0.6. Equal bounds give 0 to avoid
        /// dividing by zero.
        /// </summary>
        protected void Calcul_Coefficients_interpolation(double aTheta_aval)
        {
            if(m_Theta_Am_2 == m_Theta_Am_1)
                m_CTheta_Am = 0 ;
            else
                m_CTheta_Am = (Theta_amont - m_Theta_Am_1) / (m_Theta_Am_2 - m_Theta_Am_1) ;

            if(m_Theta_Av_2 == m_Theta_Av_1)
                m_CTheta_Av = 0 ;
            else
                m_CTheta_Av = (aTheta_aval - m_Theta_Av_1) / (m_Theta_Av_2 - m_Theta_Av_1) ;
        }

        /// <summary>
        /// Bilinear combination of the four corners. With weights 0.5 downstream and 0.6 upstream
        /// and corners 2, 3, 4, 5, the COP is 0.2·2 + 0.3·3 + 0.2·4 + 0.3·5 = 3.6.
        /// </summary>
        protected void Calcul_Performance_Pleine_Charge_Final()
        {
            var coef_om1 = 1 - m_CTheta_Av ;
            var coef_om2 = 1 - m_CTheta_Am ;

            m_COP_pc = coef_om1 *
                       coef_om2 *
                       Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                       coef_om1 * m_CTheta_Am * Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                       m_CTheta_Av * coef_om2 * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                       m_CTheta_Av * m_CTheta_Am * Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1] ;
        }

        /// <summary>
        /// Needs m_Pabs_pc, which the subclass interpolates after the COP and before this call.
        /// </summary>
        protected void Calcul_Puissance_Fournie_Pleine_Charge()
        {
            m_Pfou_pc = m_Pabs_pc * m_COP_pc ;
        }
        #endregion
        #region Getters Setters
        public IMoteur_Source_Amont   Source_Amont                  { get ; set ; }
        public double                 Theta_amont                   { get ; set ; }
        public double                 Waux_Am                       { get ; set ; }
        public NORBEMEX_Data_Generateur Data                          { get ; set ; }
        public double                Theta_amb                     { get ; set ; }
        public E_Id_En_Gen            Id_En_Gen                     => E_Id_En_Gen.Aut_Consos ;
        public double                 Phi_Rejet                     { get ; protected set ; }
        public double                 Qrest                         { get ; protected set ; }
        public double                 Phi_vc                        { get ; protected set ; }
        public double                 Qprelec                       { get ; protected set ; }
        public double                 Waux_Pro                      { get ; protected set ; }
        public double                 Pmax                          { get ; protected set ; }
        public double                 Q_cons                        { get ; protected set ; }
        public double                 Taux_Charge                   { get ; protected set ; }



        //Toutes les class utilisatrices
        //reprend ci-dessous les variables VA_T
        //pas Interfacées (sans namespace préfixé) mais inutiles après instanciées mais utiles si on supporte la réentrance
        //sauf utilisation dans les modules autres que CALCUL1H.CPP comme ceux de la vapeur.
        protected int    m_I_Theta_Am_1        = 0 ;
        protected int    m_I_Theta_Am_2        = 0 ;
        protected double m_Theta_Am_1          = 0 ;
        protected double m_Theta_Am_2          = 0 ;
        /// <summary>
        /// Set by the subclass from the grid lengths; the searches read them as the last valid
        /// 1-based index.
        /// </summary>
        protected int    m_Nb_Theta_Amont      = 0 ;
        protected double m_CTheta_Am           = 0 ;
        protected double m_Theta_Av_1          = 0 ;
        protected double m_Theta_Av_2          = 0 ;
        protected int    m_Nb_Theta_Aval       = 0 ;
        protected int    m_I_Theta_Av_1        = 0 ;
        protected int    m_I_Theta_Av_2        = 0 ;
        protected double m_CTheta_Av           = 0 ;
        /// <summary>
        /// Full-load and part-load powers, load ratio and COPs passed from one step to the next
        /// within a call.
        /// </summary>
        protected double m_Pabs_pc             = 0 ;
        protected double m_Pfou_pc             = 0 ;
        protected double m_Pcomp_pc            = 0 ;
        protected double m_Pfou_LR             = 0 ;
        protected double m_LR                  = 0 ;
        protected double m_Pcomp_LR            = 0 ;
        protected double m_Pcompma             = 0 ;
        protected double m_COP_LR              = 0 ;
        protected double m_Pabs_LR             = 0 ;
        protected double m_COP_pc              = 0 ;
        #endregion
    }
}
