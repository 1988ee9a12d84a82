/*
 * Models an electric thermodynamic generator serving domestic hot water, one step per Run_Ecs
 * call. The constructor copies the temperature limits. Run_Ecs clears its reused consumption
 * record, runs the inherited step sequence, and files the absorbed electricity and the delivered
 * energy under the ECS function for the current step. Full-load COP and absorbed power are
 * interpolated from matrices, and the full-load output is capped by the source and cut outside the
 * limits. Before a run, callers can set Is_Double_Service and Paux_commun. When the flag is on,
 * the part-load override uses the shared auxiliary power instead of the base calculation.
 */
using System;

using COMETH.Data.Sortie.Gen.Data_Generateur;


using RT2012.Extensions;

namespace COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.ECS {

    internal class COMETH_Generateur_Thermodynamique_Elec_ECS : COMETH_Generateur_Thermodynamique_Elec_MonoPoste,
                                                                 IMoteur_Service_ECS {
        /// <summary>
        /// Downstream maximum and upstream minimum temperatures, used only to cut the full-load
        /// output.
        /// </summary>
        private double m_Theta_Max_Av, m_Theta_Min_Am;

        /// <summary>
        /// Set from outside through Is_Double_Service. It is read only by
        /// Calcul_Performance_Charge_Partielle to choose between its two branches.
        /// </summary>
        private bool m_Is_DoubleService;

        /// <summary>
        /// Read only in the double-service branch, where it becomes the auxiliary power before
        /// scaling.
        /// </summary>
        private double m_Paux_commun;

        public COMETH_Generateur_Thermodynamique_Elec_ECS(COMETH_Data_Generateur_Thermodynamique_Elec_ECS aGenerateur_Thermodynamique_Algo_RT,
                                                               COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                                               int aPos_Gen, int aId_raccord_gnr) :
                                                               base(aGenerateur_Thermodynamique_Algo_RT, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr) {

            // Copies the limits before any run can read them.
            Copy(aGenerateur_Thermodynamique_Algo_RT);
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        public double Theta_Max_Av => m_Theta_Max_Av;
        public double Theta_Min_Am => m_Theta_Min_Am;
        public double Pn_Gen_Ecs => m_Pn_Gen;
        public bool Is_Double_Service {
            get => m_Is_DoubleService;
            set => m_Is_DoubleService = value;
        }
        public double Paux_commun {
            get => m_Paux_commun;
            set => m_Paux_commun = value;
        }

        /// <summary>
        /// One object reused on every call, so it reflects only the last Run_Ecs.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_ECS aGenerateur_Thermodynamique_Algo_RT) {
            m_Theta_Max_Av = aGenerateur_Thermodynamique_Algo_RT.Theta_Max_Av;
            m_Theta_Min_Am = aGenerateur_Thermodynamique_Algo_RT.Theta_Min_Am;

        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo) {
            // Clearing first keeps the previous call's entries out of this step.
            Q_Cef_Ecs.Clear();

            Init_Variables();

            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            //test d'erreur une fois le run de l'algo passé
            Calcul_Final_Donnees_Sortie(aQreq);

            // Only the entry for Id_En_Gen is set: m_Pabs_LR times Data.Rdim.
            Q_Cef_Ecs[Id_En_Gen] = m_Pabs_LR * Data.Rdim;
            int lt_T_Simul = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[lt_T_Simul].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_Cep[lt_T_Simul].AddToCep(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            // Accumulates, so repeated calls in one step add up in O_Q_fou_Ecs.
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[lt_T_Simul] += m_Q_fou;
            // Returns the same m_Q_fou that was just added to the outputs.
            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aTheta_aval, double aRat_puiDispo) {
            // Same rule as the heating model: the raw value is the ratio times m_Pabs_pc times
            // m_COP_pc. The capped value then takes the smaller of that product and the source
            // maximum before applying the ratio.
            m_Pfou_pc_brut = aRat_puiDispo * m_Pabs_pc * m_COP_pc;

            m_Pfou_pc = aRat_puiDispo * Math.Min(m_Pabs_pc * m_COP_pc,
                                        mSourceAmont.Calcul_Puissance_Fournie_Maximale(Data.Rdim, m_COP_pc / (m_COP_pc - 1), RT_Types_Fonctionnements_Generateur.Chauffage));
            // "ou" cuts the output on either violation. "et" cuts it only when the upstream
            // temperature is below the minimum and the downstream temperature is above the maximum
            // at the same time.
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
            // Bilinear blend of the four surrounding matrix cells. Each weight is a product of
            // m_CTheta_Av or its complement with m_CTheta_Am or its complement.
            m_COP_pc = checked(lt_CTheta_Av_c * lt_CTheta_Am_c * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                                + lt_CTheta_Av_c * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                                    + m_CTheta_Av * lt_CTheta_Am_c * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                                        + m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);

        }
        protected override void Calcul_Puissance_Absorbee_Pleine_Charge() {
            double lt_CTheta_Av_c = 1.0 - m_CTheta_Av;
            double lt_CTheta_Am_c = 1.0 - m_CTheta_Am;
            // Same four-cell blend, applied to the absorbed-power matrix.
            m_Pabs_pc = checked(lt_CTheta_Av_c * lt_CTheta_Am_c * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                                + lt_CTheta_Av_c * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                                    + m_CTheta_Av * lt_CTheta_Am_c * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                                        + m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]);
        }

        /// <summary>
        /// Calcul des performances en charge partielle
        /// </summary>
        /// <param name="aRat_puiDispo">Ratio puissance disponible dû à la loi de variation statistique</param>
        protected override void Calcul_Performance_Charge_Partielle(double aRat_puiDispo) {
            if(!m_Is_DoubleService) {
                base.Calcul_Performance_Charge_Partielle(aRat_puiDispo);
            } else {//cas double service chauff + ecs
                // Worked example with ratio 1, Paux_commun 0.2, m_Pabs_pc 2, m_Pfou_pc 6 and
                // Qreqact 3: m_Paux 0.2, m_Pcomp_pc 1.8, m_Pfou_LR 3, m_LR 0.5, m_Pcomp_LR 0.9.
                m_Paux = aRat_puiDispo * m_Paux_commun;
                m_Pcomp_pc = aRat_puiDispo * (m_Pabs_pc - m_Paux);
                // m_Pfou_pc already carries the ratio from the full-load step, so the ratio is not
                // applied again here.
                m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);//le comfort ne fonctionne que si le gaz est juste assez dimensionné, on ne repond plus plus aux qreqaval (à l'aspi) car la puissance fournie au lr est alors le besoin
                // LR is the share of full-load output used; a full-load output of zero gives an LR
                // of 0.
                m_LR = m_Pfou_pc == 0 ? 0 : m_Pfou_LR / m_Pfou_pc;
                m_Pcomp_LR = m_LR * m_Pcomp_pc;
                m_Pcompma_LR = 0;
                // The first term scales the auxiliary power by m_LR. The second adds the idle
                // share only when IdEcs_Seul is non-zero. In the example, IdEcs_Seul 0 gives 0.1
                // and m_Pabs_LR 1.0.
                m_Paux = m_LR * m_Paux + IdEcs_Seul * (1 - m_LR) * m_Paux;
                m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma_LR;
            }
        }

        protected override void Calcul_Rejet() {
            // Never positive: a positive compressor-minus-output difference is replaced by 0.
            m_Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma_LR - m_Pfou_LR) * Data.Rdim);
        }
        internal override void Calcul_Rat_Fonct_ECS() {
            // Overwrites m_Pmax with the full-load output. The ratio is then m_Q_fou / m_Pmax, so
            // 3 out of 4 gives 0.75, and a full-load output of zero gives 0.
            m_Pmax = m_Pfou_pc;
            m_Rat_Fonct_ECS = m_Pmax == 0 ? 0 : m_Q_fou / m_Pmax;
        }
    }
}
