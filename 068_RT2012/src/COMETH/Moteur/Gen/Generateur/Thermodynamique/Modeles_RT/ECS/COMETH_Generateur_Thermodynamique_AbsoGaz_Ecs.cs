using System;

using COMETH.Data.Sortie.Gen.Data_Generateur;

using RT2012.Extensions;


namespace COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Ecs {

    /// <summary>
    /// Gas-absorption generator for hot water; in double service it shares auxiliary power with
    /// heating.
    /// </summary>
    internal class COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs : COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste,
                                                                     IMoteur_Service_ECS {
        /// <summary>température min amont et max en aval</summary>
        private double m_Theta_Max_Av, m_Theta_Min_Am;

        /// <summary> Indique si il s'agit d'un marche en double service (chauffage + ECS) </summary>
        private bool m_Is_DoubleService;

        /// <summary>Puissance auxiliaire du générateur dans le cas d'une marche en double service</summary>
        private double m_Paux0_commun;

        public COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs aGenerateur_Thermodynamique_Gaz_Ecs,
                                                             COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen,
                                                             int aId_raccord_gnr) :
                                                              base(aGenerateur_Thermodynamique_Gaz_Ecs, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr) {

            Copy(aGenerateur_Thermodynamique_Gaz_Ecs);

            Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        /// <summary>Température en aval maximale du générateur</summary>
        public double Theta_Max_Av => m_Theta_Max_Av;
        /// <summary>Température en amont minimale du générateur</summary>
        public double Theta_Min_Am => m_Theta_Min_Am;
        /// <summary>Pn du gégérateur pour le service d'ECS</summary>
        public double Pn_Gen_Ecs => m_Pn_Gen;
        /// <summary>
        /// Flag indiquant si le générateur est en marche en double service (chauffage + ECS)
        /// </summary>
        public bool Is_Double_Service {
            // Set by the caller before Run_Ecs; it selects the double-service part-load path.
            get => m_Is_DoubleService;
            set => m_Is_DoubleService = value;
        }
        /// <summary>
        /// Puissance auxiliaire du générateur dans le cas d'une marche en double service
        /// </summary>
        public double Paux_commun {
            get => m_Paux0_commun;
            set => m_Paux0_commun = value;
        }
        /// <summary>Renvoie l'Cef du générateur</summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        private void Copy(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs aGenerateur_Thermodynamique_Gaz) {
            m_Theta_Max_Av = aGenerateur_Thermodynamique_Gaz.Theta_Max_Av;
            m_Theta_Min_Am = aGenerateur_Thermodynamique_Gaz.Theta_Min_Am;
        }

        /// <param name="aTheta_aval">Theta aval max du circuit</param>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo) {
            Q_Cef_Ecs.Clear();

            Init_Variables();

            // aRat_puiDispo is passed through here, unlike the electric hot-water model, which
            // forces 1.0.
            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ecs[Id_En_Gen] = m_Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Ecs[RT_Types_Energies.Electricite] = m_Waux_Pro;
            int lt_T_Simul = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[lt_T_Simul].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_Cep[lt_T_Simul].AddToCep(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[lt_T_Simul] += m_Q_fou;
            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo = 1.0) {
            m_Pfou_pc_Brut = m_Pgaz_Cons_pc * m_GUE_pc;
            if(m_Type_Lim_T== E_Type_Lim_T.Pas_de_limite) {
                m_Pfou_pc = m_Pfou_pc_Brut;
                m_Q_rest = Math.Max(0,aQreq - aRat_puiDispo * m_Pfou_pc);
            }
            if(m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin) {
                // For heating the limits are reversed from cooling: inlet too cold or outlet too
                // hot stops the unit.
                if(m_Theta_amont < m_Theta_Min_Am || aTheta_aval > m_Theta_Max_Av) {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0;
                }
                else
                    m_Pfou_pc = m_Pfou_pc_Brut;
            }
            else if(m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin) {

                if(m_Theta_amont < m_Theta_Min_Am && aTheta_aval > m_Theta_Max_Av) {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0;
                }
                else
                    m_Pfou_pc = m_Pfou_pc_Brut;
            }



        }

        /// <summary>
        /// Calcul des performances en charge partielle 
        /// </summary>
        /// <param name="aRat_puiDispo">Ratio puissance disponible dû à la loi de variation statistique</param>
        protected override void Calcul_Performance_Charge_Partielle(double aRat_puiDispo) {
            if(!m_Is_DoubleService) {
                base.Calcul_Performance_Charge_Partielle(aRat_puiDispo);
            } else {//cas double service chauff + ecs
                // Output is capped by the current demand and by full-load power reduced by the
                // availability ratio.
                m_Pfou_LR = Math.Min(Qreqact, aRat_puiDispo * m_Pfou_pc);//le comfort ne fonctionne que si le gaz est juste assez dimensionné, on ne repond plus plus aux qreqaval (à l'aspi) car la puissance fournie au lr est alors le besoin
                m_LR = (m_Pfou_pc == 0) ? 0 : (m_Pfou_LR / (aRat_puiDispo * m_Pfou_pc));
                m_Pgaz_LR = m_Pfou_LR / m_GUE_pc;
                m_Pgazma = 0;
                // Standby auxiliaries count only through the IdEcs_Seul factor at the share (1-LR)
                // when the unit is not running.
                m_Paux = aRat_puiDispo * (m_LR * m_Paux_pc + IdEcs_Seul * (1 - m_LR) * m_Paux0_commun);
                m_Pgaz_Cons_LR = m_Pgaz_LR + m_Pgazma;
                m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR;
                if(m_Pfou_pc == 0) {
                    m_Taux_Charge = 0;
                    m_Pmax = 0;
                }
                else {
                    m_Pmax = aRat_puiDispo * m_Pfou_pc;
                    m_Taux_Charge = m_Pfou_LR / m_Pmax;
                }

            }
        }

        protected override void Calcul_Rejet() {
            // Math.Min keeps only negative values, so a positive gas-minus-output difference gives
            // zero rejection.
            m_Phi_Rejet = Math.Min(0, m_Pgaz_Cons_LR - m_Pfou_LR) * Data.Rdim;
        }
        /// <summary>
        /// For hot water the running ratio is the load rate set during the part-load step.
        /// </summary>
        internal override void Calcul_Rat_Fonct_ECS() { m_Rat_Fonct_ECS = m_Taux_Charge; }
    }
}
