/*
 * Adapts an electric heat pump to the heating service. Run_Ch clears its consumption record,
 * resets variables and runs the base calculation chain. It books the part-load electric input,
 * scaled by Data.Rdim, as the single consumption entry and adds it with the delivered heat to the
 * current tick's outputs. The overrides here interpolate COP and absorbed power bilinearly over
 * matrices indexed by downstream and upstream temperatures. They also cap full-load output by what
 * the upstream source can provide and cut it to zero when the temperature limits forbid operation.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_Elec_Chauffage : COMETH_Generateur_Thermodynamique_Elec_MonoPoste, IMoteur_Service_Chauffage
    {
        private double m_Theta_Max_Av = 0;
        private double m_Theta_Min_Am = 0;

        public COMETH_Generateur_Thermodynamique_Elec_Chauffage(
            COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage aGenerateur_Thermodynamique_Algo_RT,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
             int aPos_Gen,
              int aId_raccord_gnr) : base(aGenerateur_Thermodynamique_Algo_RT, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Algo_RT);
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        public double Theta_Max_Av
        {
            get
            {
                return m_Theta_Max_Av;
            }
        }

        public double Theta_Min_Am
        {
            get
            {
                return m_Theta_Min_Am;
            }
        }

        public double Pn_Gen_Ch
        {
            get
            {
                return m_Pn_Gen;
            }
        }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage aGenerateur_Thermodynamique_Algo_RT)
        {
            m_Theta_Max_Av = aGenerateur_Thermodynamique_Algo_RT.Theta_Max_Av;
            m_Theta_Min_Am = aGenerateur_Thermodynamique_Algo_RT.Theta_Min_Am;
        }
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            Init_Variables();

            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);


            Calcul_Final_Donnees_Sortie(aQreq);

            // Only one entry is filled, keyed by the generator's energy type; unlike the gas
            // variants, no separate auxiliary electricity entry is written.
            Q_Cef_Ch[Id_En_Gen] = m_Pabs_LR * Data.Rdim;

            int tick = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[tick].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_fou_Ch[tick] += m_Q_fou;

            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aTheta_aval, double aRat_puiDispo)
        {
            m_Pfou_pc_brut = aRat_puiDispo * m_Pabs_pc * m_COP_pc;
            // The availability ratio scales both values, and only the second is capped. Usable
            // output is the lesser of Pabs times COP and the source maximum, which receives
            // COP/(COP-1). For example, Pabs 10 and COP 3 give 30, the source is passed 1.5, and a
            // source maximum of 25 yields 25 times the ratio.
            m_Pfou_pc = aRat_puiDispo * Math.Min(m_Pabs_pc * m_COP_pc, mSourceAmont.Calcul_Puissance_Fournie_Maximale(Data.Rdim, m_COP_pc / (m_COP_pc - 1), RT_Types_Fonctionnements_Generateur.Chauffage));


            // The or-limit forbids operation when either temperature bound is crossed, and the
            // and-limit only when both are. Only m_Pfou_pc is zeroed, so the gross value keeps its
            // figure, and any other limit type keeps the capped output.
            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                if (m_Theta_amont < m_Theta_Min_Am || aTheta_aval > m_Theta_Max_Av)
                {
                    // fonctionnement interdit
                    m_Pfou_pc = 0;
                    return;
                }
            }
            else if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
            {
                if (m_Theta_amont < m_Theta_Min_Am && aTheta_aval > m_Theta_Max_Av)
                {
                    // fonctionnement interdit
                    m_Pfou_pc = 0;
                    return;
                }
            }
        }

        protected override void Calcul_Performance_Pleine_Charge_Final()
        {
            // Bilinear interpolation: the four weights (1-CAv)(1-CAm), (1-CAv)CAm, CAv(1-CAm) and
            // CAv·CAm sum to one and apply to the surrounding cells. Those cells have 1-based
            // indices, so each is shifted down by one for the array. For example, CTheta_Av 0.25
            // and CTheta_Am 0.5 give weights of 0.375, 0.375, 0.125 and 0.125.
            double lx = 1 - m_CTheta_Av;
            double ly = 1 - m_CTheta_Am;
            // Cas d'un fonctionnement entre les bornes recherché
            m_COP_pc = lx * ly * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
              lx * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
              m_CTheta_Av * ly * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
              m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        // 671
        protected override void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            // Same weights and indices as the COP interpolation, applied to the full-load absorbed
            // power matrix, so both values come from one set of interpolation coefficients.
            double lx = 1 - m_CTheta_Av;
            double ly = 1 - m_CTheta_Am;

            // Cas d'un fonctionnement entre les bornes recherché
            m_Pabs_pc = lx * ly * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
              lx * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
              m_CTheta_Av * ly * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
              m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        protected override void Calcul_Rejet()
        {
            // Here Rdim scales before the clipping, and the two compressor power terms take the
            // place of gas input; the result is never positive.
            m_Phi_Rejet = Math.Min(0d, (m_Pcomp_LR + m_Pcompma_LR - m_Pfou_LR) * Data.Rdim);
        }

        internal override void Calcul_Rat_Fonct_ECS()
        {
            m_Rat_Fonct_ECS = 0d;
        }
    }
}
