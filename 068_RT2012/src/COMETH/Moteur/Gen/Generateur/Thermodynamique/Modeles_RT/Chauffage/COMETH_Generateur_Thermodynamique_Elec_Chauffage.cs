/*
 * Models an electric thermodynamic generator serving heating, one simulation step per call. The
 * constructor copies the temperature limits from the data object. Run_Ch clears the reused
 * consumption record, runs Init_Variables, Calcul_Differencie and Calcul_Final_Donnees_Sortie,
 * then writes the results for the current Cadenceur step into the shared output object. The
 * overrides supply what is specific to heating: a COP and a full-load absorbed power interpolated
 * from matrices, a full-load output capped by the upstream source and cut outside the temperature
 * limits, a heat-rejection figure, and an ECS operating ratio of zero.
 */
using System;

using COMETH.Data.Sortie.Gen.Data_Generateur;


using RT2012.Extensions;

namespace COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Chauffage {

    internal class COMETH_Generateur_Thermodynamique_Elec_Chauffage : COMETH_Generateur_Thermodynamique_Elec_MonoPoste,
                                                                 IMoteur_Service_Chauffage {
        /// <summary>
        /// Limits read by Calcul_Puissance_Fournie_Pleine_Charge: the downstream maximum and the
        /// upstream minimum.
        /// </summary>
        private double m_Theta_Max_Av, m_Theta_Min_Am;

        public COMETH_Generateur_Thermodynamique_Elec_Chauffage(COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage aGenerateur_Thermodynamique_Algo_RT,
                                                                      COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                                      int aPos_Gen, int aId_raccord_gnr) :
                                                                      base(aGenerateur_Thermodynamique_Algo_RT, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr) {

            // The limits must be copied here so they are in place before the first Run_Ch.
            Copy(aGenerateur_Thermodynamique_Algo_RT);
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        public double Theta_Max_Av => m_Theta_Max_Av;
        public double Theta_Min_Am => m_Theta_Min_Am;
        public double Pn_Gen_Ch => m_Pn_Gen;

        /// <summary>
        /// The same object is refilled on every Run_Ch, so it holds only the last step's values.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage aGenerateur_Thermodynamique_Algo_RT) {
            m_Theta_Max_Av = aGenerateur_Thermodynamique_Algo_RT.Theta_Max_Av;
            m_Theta_Min_Am = aGenerateur_Thermodynamique_Algo_RT.Theta_Min_Am;
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo) {
            // Clearing first keeps entries from an earlier call out of this step's record.
            Q_Cef_Ch.Clear();

            Init_Variables();

            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            //test d'erreur une fois le run de l'algo passé
            Calcul_Final_Donnees_Sortie(aQreq);

            // Only the entry for Id_En_Gen is set, as m_Pabs_LR scaled by Data.Rdim.
            Q_Cef_Ch[Id_En_Gen] = m_Pabs_LR * Data.Rdim;
            int lt_T_Simul = Cadenceur.T_Simul.Valeur;
            // The record is filed under the heating function for the current time step.
            m_Data_Sortie_Generateur.O_Q_Cef[lt_T_Simul].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_Cep[lt_T_Simul].AddToCep(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            // `+=` accumulates, so several calls in the same step all add to O_Q_fou_Ch.
            m_Data_Sortie_Generateur.O_Q_fou_Ch[lt_T_Simul] += m_Q_fou;
            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aTheta_aval, double aRat_puiDispo) {
            // The raw output ignores the source cap: m_Pabs_pc 2, m_COP_pc 3 and ratio 0.5 give 3.
            m_Pfou_pc_brut = aRat_puiDispo * m_Pabs_pc * m_COP_pc;

            // With the same numbers and a source maximum of 5, Min(6, 5) × 0.5 gives 2.5. The
            // second argument is COP/(COP−1), which is 1.5 for a COP of 3.
            m_Pfou_pc = aRat_puiDispo * Math.Min(m_Pabs_pc * m_COP_pc,
                                        mSourceAmont.Calcul_Puissance_Fournie_Maximale(Data.Rdim, m_COP_pc / (m_COP_pc - 1), RT_Types_Fonctionnements_Generateur.Chauffage));
            // Under the "ou" rule, either an upstream temperature below the minimum or a
            // downstream temperature above the maximum cuts the output. Under the "et" rule, only
            // both together do. Any other type keeps the capped value.
            if(m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin) {
                if(m_Theta_amont < m_Theta_Min_Am || aTheta_aval > m_Theta_Max_Av) {
                    m_Pfou_pc = 0;
                }
            }
            else if(m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin) {
                if(m_Theta_amont < m_Theta_Min_Am && aTheta_aval > m_Theta_Max_Av) {
                    m_Pfou_pc = 0;
                }
            }
        }

        protected override void Calcul_Performance_Pleine_Charge_Final() {
            double lt_CTheta_Av_c = 1.0 - m_CTheta_Av;
            double lt_CTheta_Am_c = 1.0 - m_CTheta_Am;
            // Bilinear interpolation over the four neighbouring cells, with 1-based indices
            // shifted to 0-based. The four weights sum to 1. With m_CTheta_Av 0.25, m_CTheta_Am
            // 0.5 and cells 3, 4, 5, 6, the COP is 1.125 + 1.5 + 0.625 + 0.75 = 4.
            m_COP_pc = checked(lt_CTheta_Av_c * lt_CTheta_Am_c * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                                + lt_CTheta_Av_c * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                                    + m_CTheta_Av * lt_CTheta_Am_c * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                                        + m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);

        }
        protected override void Calcul_Puissance_Absorbee_Pleine_Charge() {
            double lt_CTheta_Av_c = 1.0 - m_CTheta_Av;
            double lt_CTheta_Am_c = 1.0 - m_CTheta_Am;
            // Same weighting as the COP, applied to the full-load absorbed-power matrix.
            m_Pabs_pc = checked(lt_CTheta_Av_c * lt_CTheta_Am_c * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                            + lt_CTheta_Av_c * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                                + m_CTheta_Av * lt_CTheta_Am_c * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                                    + m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);
        }

        protected override void Calcul_Rejet() {
            // Never positive: m_Pcomp_LR 2, m_Pcompma_LR 0, m_Pfou_LR 6 and Rdim 1 give −4, and
            // any positive difference gives 0.
            m_Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma_LR - m_Pfou_LR) * Data.Rdim);
        }
        /// <summary>
        /// A heating-only generator reports no ECS operating ratio.
        /// </summary>
        internal override void Calcul_Rat_Fonct_ECS() { m_Rat_Fonct_ECS = 0; }
    }
}
