/*
 * Models an electric thermodynamic generator serving cooling, one step per Run_Fr call. Its
 * efficiency is an EER interpolated from a matrix, stored in m_EER_pc, which starts at 0. The
 * full-load absorbed power is interpolated in the same way. Both feed the full-load output, which
 * is capped by the upstream source and cut when the temperatures leave the limits. Run_Fr clears
 * the reused consumption record, runs the inherited step sequence, and files the absorbed
 * electricity and the produced cold under the cooling function for the current step.
 */
using System;

using COMETH.Data.Sortie.Gen.Data_Generateur;

using RT2012.Extensions;

namespace COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Refroidissement {

    internal class COMETH_Generateur_Thermodynamique_Elec_Refroidissement : COMETH_Generateur_Thermodynamique_Elec_MonoPoste, IMoteur_Service_Refroidissement {
        private double m_Theta_Min_Av;
        private double m_Theta_Max_Am;
        /// <summary>
        /// Written by Calcul_Performance_Pleine_Charge_Final. Until that runs, any output computed
        /// from it is 0.
        /// </summary>
        protected double m_EER_pc = 0;
        public COMETH_Generateur_Thermodynamique_Elec_Refroidissement(COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement aGenerateur_Thermodynamique_Algo_RT,
                                                                      COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                                      int aPos_Gen, int aId_raccord_gnr) :
                                                                       base(aGenerateur_Thermodynamique_Algo_RT, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr) {

            // Copies the limits before any run reads them.
            Copy(aGenerateur_Thermodynamique_Algo_RT);
            Q_Cef_Fr = new RT_Consommations_Energies();

        }

        /// <summary>Renvoie l'Cef du générateur</summary>
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        public double Pn_Gen_Fr => m_Pn_Gen;
        /// <summary>température min en aval du générateur</summary>
        public double Theta_Min_Av => m_Theta_Min_Av;
        /// <summary>température max en amont du générateur</summary>
        public double Theta_Max_Am => m_Theta_Max_Am;

        private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement aGenerateur_Thermodynamique_Algo_RT) {
            m_Theta_Min_Av = aGenerateur_Thermodynamique_Algo_RT.Theta_Min_Av;
            m_Theta_Max_Am = aGenerateur_Thermodynamique_Algo_RT.Theta_Max_Am;
        }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo) {
            // Clearing first stops entries from the previous call carrying over.
            Q_Cef_Fr.Clear();

            Init_Variables();

            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            //test d'erreur une fois le run de l'algo passé
            Calcul_Final_Donnees_Sortie(aQreq);

            // Only the entry for Id_En_Gen is set: m_Pabs_LR times Data.Rdim.
            Q_Cef_Fr[Id_En_Gen] = m_Pabs_LR * Data.Rdim;
            int lt_T_Simul = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[lt_T_Simul].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            m_Data_Sortie_Generateur.O_Q_Cep[lt_T_Simul].AddToCep(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            // Accumulates across calls made in the same step.
            m_Data_Sortie_Generateur.O_Q_fou_Fr[lt_T_Simul] += m_Q_fou;
            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aTheta_aval, double aRat_puiDispo) {
            // Reads m_EER_pc and m_Pabs_pc as last set. With ratio 1, m_Pabs_pc 3 and EER 4, the
            // raw output is 12.
            m_Pfou_pc_brut = aRat_puiDispo * m_Pabs_pc * m_EER_pc;

            // The source cap takes EER/(EER+1), which is 0.8 for an EER of 4. The smaller of 12
            // and the returned maximum is then scaled by the ratio.
            m_Pfou_pc = aRat_puiDispo * Math.Min(m_Pabs_pc * m_EER_pc,
                                        mSourceAmont.Calcul_Puissance_Fournie_Maximale(Data.Rdim, m_EER_pc / (m_EER_pc + 1), RT_Types_Fonctionnements_Generateur.Refroidissement));

            if(m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin) {
                // For cooling, output stops when the upstream temperature is above the maximum or
                // the downstream temperature is below the minimum.
                if(m_Theta_amont > m_Theta_Max_Am || aTheta_aval < m_Theta_Min_Av) {
                    m_Pfou_pc = 0;
                }
            }
            else if(m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin) {

                // With the "et" rule, both conditions must hold at once to stop output.
                if(m_Theta_amont > m_Theta_Max_Am && aTheta_aval < m_Theta_Min_Av) {
                    m_Pfou_pc = 0;
                }
            }
        }
        protected override void Calcul_Performance_Pleine_Charge_Final() {
            double lt_CTheta_Av_c = 1.0 - m_CTheta_Av;
            double lt_CTheta_Am_c = 1.0 - m_CTheta_Am;

            //on utilise les matrices continues
            m_EER_pc = checked(lt_CTheta_Av_c * lt_CTheta_Am_c * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                                    + lt_CTheta_Av_c * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                                     + m_CTheta_Av * lt_CTheta_Am_c * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                                      + m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);
        }
        protected override void Calcul_Puissance_Absorbee_Pleine_Charge() {
            double lt_CTheta_Av_c = 1.0 - m_CTheta_Av;
            double lt_CTheta_Am_c = 1.0 - m_CTheta_Am;

            //on utilise les matrices continues
            m_Pabs_pc = checked(lt_CTheta_Av_c * lt_CTheta_Am_c * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                                + lt_CTheta_Av_c * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                                    + m_CTheta_Av * lt_CTheta_Am_c * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                                        + m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);
        }

        protected override void Calcul_Rejet() {
            // Unlike the heating models, this is a positive sum: compressor 3, extra compressor 0,
            // cold 12 and Rdim 1 give 15.
            m_Phi_Rejet = (m_Pcomp_LR + m_Pcompma_LR + m_Pfou_LR) * Data.Rdim;
        }
        /// <summary>
        /// A cooling generator reports no ECS operating ratio.
        /// </summary>
        internal override void Calcul_Rat_Fonct_ECS() { m_Rat_Fonct_ECS = 0; }
    }
}
