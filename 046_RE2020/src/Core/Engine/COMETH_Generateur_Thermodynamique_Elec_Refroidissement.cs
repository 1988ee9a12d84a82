/*
 * Models an electric chiller that delivers cooling on each simulated step, on top of the mono-post
 * electric generator. Run_Fr clears the consumption record and resets inherited state. It then
 * runs the base differentiated and final calculations, books electricity as load-ratio absorbed
 * power times Data.Rdim, adds delivered cooling to the output, and stores the full-load EER for
 * the step. The overrides supply the base sequence with full-load EER and absorbed power, both
 * interpolated bilinearly from matrices indexed by downstream and upstream temperature. Full-load
 * output is capped by the upstream source and cut by temperature limits.
 */
using System;
using static System.Math;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_Elec_Refroidissement : COMETH_Generateur_Thermodynamique_Elec_MonoPoste, IMoteur_Service_Refroidissement 
    {
        #region Variables locales
        double m_Theta_Min_Av;
        double m_Theta_Max_Am;
        /// <summary>
        /// Full-load EER set by Calcul_Performance_Pleine_Charge_Final; it also feeds the output
        /// cap and the O_Eer_Fr output.
        /// </summary>
        public double m_EER_pc;
        #endregion

        #region Constructeur
        public COMETH_Generateur_Thermodynamique_Elec_Refroidissement(

        COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement aGenerateur_Thermodynamique_Algo_RT,
        COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
        int aPos_Gen,
        int aId_raccord_gnr

            ) : base(aGenerateur_Thermodynamique_Algo_RT, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Algo_RT);
            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Algo_RT.Id_Parent_Production_Stockage;
            Q_Cef_Fr = new RT_Consommations_Energies();
        }
        #endregion



        #region Properties
        public RT_Consommations_Energies  Q_Cef_Fr { get; private set; }
        public double Pn_Gen_Fr { get => m_Pn_Gen;  }
        
        public double Theta_Min_Av { get => m_Theta_Min_Av; }
        public double Theta_Max_Am { get => m_Theta_Max_Am; }
        #endregion


        #region Methods
        private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement aGenerateur_Thermodynamique_Algo_RT)
        {
            m_Theta_Min_Av = aGenerateur_Thermodynamique_Algo_RT.Theta_Min_Av;
            m_Theta_Max_Am =aGenerateur_Thermodynamique_Algo_RT.Theta_Max_Am;
        }
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            /*#### Appel de la méthode associée à un Générateur ####*/
            var t_Simul = this.Cadenceur.T_Simul.Valeur;
            Q_Cef_Fr.Clear();

            Init_Variables();

            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            Calcul_Final_Donnees_Sortie(aQreq);
            // Electricity consumed is absorbed power at load ratio scaled by Data.Rdim.
            Q_Cef_Fr[Id_En_Gen] = m_Pabs_LR*Data.Rdim;
            m_Data_Sortie_Generateur.O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            
            m_Data_Sortie_Generateur.O_Q_fou_Fr[t_Simul] += m_Q_fou;


            // Assigned rather than added, so a later call in the same step overwrites the stored
            // EER.
            m_Data_Sortie_Generateur.O_Eer_Fr[t_Simul] = m_EER_pc;

            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aTheta_aval, double aRat_puiDispo)
        {

            // Raw full-load cooling, e.g. ratio 0.5 × 10 absorbed × EER 3 = 15.
            m_Pfou_pc_brut = aRat_puiDispo * m_Pabs_pc * m_EER_pc;

            // Cooling is capped by the source's maximum, which gets the ratio of cooling to
            // rejected heat (cooling plus absorbed power): EER 3 gives 3/4 = 0.75.
            m_Pfou_pc = aRat_puiDispo * Min(m_Pabs_pc * m_EER_pc, mSourceAmont.Calcul_Puissance_Fournie_Maximale(Data.Rdim, m_EER_pc / (m_EER_pc + 1), RT_Types_Fonctionnements_Generateur.Refroidissement));

            // In the "or" mode either limit alone zeroes output; in the "and" mode both must be
            // crossed.
            if (m_Type_Lim_T==E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
              if( m_Theta_amont > m_Theta_Max_Am || aTheta_aval< m_Theta_Min_Av)
              m_Pfou_pc=0;
            }
            else
            {
                if (m_Type_Lim_T==E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
              if(m_Theta_amont > m_Theta_Max_Am && aTheta_aval< m_Theta_Min_Av)
              m_Pfou_pc = 0;
            }


        }

        /// <summary>
        /// Bilinear interpolation between the two bracketing downstream rows and upstream columns;
        /// the indices are 1-based, hence the −1. With downstream weight 0.25 and upstream weight
        /// 0.5, the four corners get 0.375, 0.375, 0.125 and 0.125, summing to 1.
        /// </summary>
        protected override void Calcul_Performance_Pleine_Charge_Final()
        {
            // G14=(1-CTauxAmont)*(1-CTauxAval)*S23+(1-CTauxAmont)*CTauxAval*T23+CTauxAmont*(1-CTauxAval)*S24+CTauxAmont*CTauxAval*T24
            double x = 1 - m_CTheta_Av; //For pour la temp aval
            double z = 1 - m_CTheta_Am; //For pour la temp amont

            m_EER_pc = x * z * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                    + x * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                    + m_CTheta_Av * z * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                    + m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        protected override void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            double x = 1 - m_CTheta_Av; //For pour la temp aval
            double z = 1 - m_CTheta_Am; //For pour la temp amont

            // Uses the same weights and indices as the EER, so power and EER come from the same
            // operating point.
            m_Pabs_pc = x * z * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                    + x * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                    + m_CTheta_Av * z * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                    + m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }
        protected override void Calcul_Rejet()
        {
            // Rejected heat is compressor power, the second compressor term and delivered cooling,
            // scaled by Data.Rdim.
            m_Phi_Rejet = (m_Pcomp_LR + m_Pcompma_LR + m_Pfou_LR) * Data.Rdim;
        }
        internal override void Calcul_Rat_Fonct_ECS()
        {
            m_Rat_Fonct_ECS = 0;

        }
        #endregion
    }
}
