/*
 * Models an electric heat pump in cooling mode. On each step, Run_Fr works per unit by dividing
 * the request by Rdim. Depending on the request, available power and temperature limits, it either
 * leaves the unit on standby or runs full-load interpolation followed by a part-load model, then
 * scales the results back by Rdim and records consumption in Q_Cef_Fr. Initialise must be called
 * before Run_Fr: it reads the cooling inputs, fixes the compressor mode and its LRcontmin
 * parameters, builds the matrices, and selects the continuous or on-off part-load method.
 */
using System;
using RT2012.Extensions;

namespace T5_DRAVIRIA_Triple_C
{
    class Generateur_Thermo_Elec_Refroidissement: Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_Refroidissement
    {
        /// <summary>
        /// Standby loss rate applied when the cooling rate status is default; it becomes m_Paux
        /// once multiplied by Pabs_Nom.
        /// </summary>
        internal static readonly double Taux_FrEcs_Default = 0.02;                  //"Taux de perte du générateur frigorifique au repos" "Par défaut"
        /// <summary>
        /// Used only for a justified rate, e.g. a declared 0.03 gives 0.033.
        /// </summary>
        internal static readonly double Taux_Correction = 1.1;                  //"Taux de perte du générateur frigorifique au repos" "Justifié"

        private const double Deq_conventionnel = 0.5; //Coef de susceptibilité à l'égivrage conventionnel
        private const double Cpa = 1006; //Chaleur massique de l’air conventionnelle de 1006 J/kg/°K ;
        private const double LRContMin_Elec_Default = 0.4; //LRcontmin, Valeur par défaut en cas de valeur déclarée en mode continu
        private const double CCP_LRContMin_Elec_Default = 1; //CCP_LRcontmin, Valeur par défaut en cas de valeur déclarée en mode continu
        /// <summary>
        /// A justified LRcontmin of 0.25 becomes 0.30.
        /// </summary>
        private const double LRContMin_Correction = 0.05; //Correction à apporter à la valeur de LRcontmin en cas de valeur justifiée
        /// <summary>
        /// A justified CCP_LRcontmin of 1.0 becomes 0.9.
        /// </summary>
        private const double CcpLRContMin_Correction = 0.9; //Correction à apporter à la valeur de CCP_LRcontmin en cas de valeur justifiée
        /// <summary>
        /// Reference maximum useful COP for cooling, passed to the matrix builder.
        /// </summary>
        private const double COP_util_max_air_eau_Fr = 2.7; //Valeur de référence du COP utile maximal en refroidissement

        /// <summary>
        /// Lets Initialise choose the part-load method once for all later runs.
        /// </summary>
        private delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);

        /// <summary>
        /// Part-load intermediates shared between steps of one run; m_Pcomp_LRcontmin is stale in
        /// continuous mode whenever the load ratio stays at or above LRcontmin.
        /// </summary>
        protected double m_Pcomp_LRcontmin;
        protected double m_LR_cycl;
        protected double m_CCP_LRcontmin_net;
        protected double m_COP_LR_net;
        protected double m_COP_pc_net;

        /// <summary>
        /// Unset until Initialise; a non-zero part-load step run before it throws a
        /// NullReferenceException.
        /// </summary>
        private D_Calcul_Performance_Charge_Non_Nulle_Partielle Calcul_Performance_Charge_Non_Nulle_Partielle;

        protected T5_DRAVIRIA_TripleC_Data pData
        {
            get
            {
                // Null if Data is not this data type, which would make every later pData access
                // throw.
                return Data as T5_DRAVIRIA_TripleC_Data;
            }
        }

        public Generateur_Thermo_Elec_Refroidissement() : base()
        {
            // Allocated once; each Run_Fr clears it before writing.
            Q_Cef_Fr = new RT_Consommations_Energies();
        }

        ~Generateur_Thermo_Elec_Refroidissement()
        {
            Q_Cef_Fr = null;
        }

        private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
        private double LRcontmin { get; set; }
        private double CCP_LRcontmin { get; set; }
        private double Deq { get; set; }
        private double Dfou0 { get; set; }

        private void Convert_Donnees_Generateur()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;

            // Constants for the cycling-loss term, giving a ratio Deq / Dfou0 of 0.25.
            Deq = 0.5;
            Dfou0 = 2;

            // A default status means on-off cycling, ignoring the declared compressor mode.
            if (pData.Statut_Fonct_Part_Fr == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            }
            else
            {
                Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur_Fr;
            }

            // Outside continuous mode both parameters are 1, which turns the part-load formulas
            // into linear scaling by load ratio.
            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                if (pData.Statut_Fonctionnement_Continu_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    LRcontmin = LRContMin_Elec_Default;
                    CCP_LRcontmin = CCP_LRContMin_Elec_Default;
                }
                else if (pData.Statut_Fonctionnement_Continu_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    LRcontmin = pData.LRcontmin_Fr + LRContMin_Correction;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Fr * CcpLRContMin_Correction;
                }
                else if (pData.Statut_Fonctionnement_Continu_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    LRcontmin = pData.LRcontmin_Fr;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Fr;
                }
                else
                {
                    // An unknown status aborts initialisation.
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
                }
            }
            else
            {
                LRcontmin = 1;
                CCP_LRcontmin = 1;
            }

            // The standby rate is resolved the same three ways as LRcontmin; Taux 0.02 and
            // Pabs_Nom 4 give m_Paux 0.08.
            if (pData.Statut_Taux_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                Taux = Taux_FrEcs_Default;
            }
            else if (pData.Statut_Taux_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                Taux = pData.Taux_Fr * Taux_Correction;
            }
            else if (pData.Statut_Taux_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                Taux = pData.Taux_Fr;
            }
            else
            {
                throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");
            }

            Theta_Max_Am = pData.Theta_Max_Am_Fr;
            Theta_Min_Av = pData.Theta_Min_Av_Fr;
            Lim_Theta = pData.Lim_Theta_Fr;

            // The builder fills the temperature axes and matrices by ref, and the lines below
            // depend on those results.
            Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_air_recycle_Fr(
                                                            pData.Name
                                                            , (int)pData.Statut_Donnee_Fr
                                                            , (int)pData.Statut_Val_Pivot_Fr
                                                            , pData.Val_Pabs_Fr
                                                            , pData.Val_Cop_Fr
                                                            , COP_util_max_air_eau_Fr
                                                            , pData.Pabs_Fr
                                                            , pData.Performance_Fr
                                                            , pData.COR_Fr
                                                            , ref m_Val_Theta_Amont
                                                            , ref m_Val_Theta_Aval
                                                            , ref m_Matrice_Performances
                                                            , ref m_Matrice_Puissance_Absorbee_Pleine_Charge
                                                            , (int)pData.Theta_Aval_Air_Air_Fr
                                                            , (int)pData.Theta_Amont_Air_Air_Fr);

            // The cooling nominal point is the [1,3] entry: Pabs_Nom is its absorbed power, and
            // Pn_Gen_Fr is that times the matching performance, e.g. 2.5 × 2.4 = 6.
            Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
            Pn_Gen_Fr = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * m_Matrice_Performances[1, 3];
            m_Paux = Taux * Pabs_Nom;
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;

            // Replaced after each computed step by the full-load output.
            Pmax = Pn_Gen_Fr;
        }

        public void Initialise()
        {
            Convert_Donnees_Generateur();

            // Any mode other than these two is rejected here.
            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
            }
            else if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            }
            else
            {
                throw new NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
            }
        }

        /// <summary>
        /// Each step relies on the previous one: part load needs m_Pabs_pc and m_Pfou_pc from the
        /// full-load steps.
        /// </summary>
        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge(aRat_puiDispo);
            Calcul_Puissance_Fournie_Pleine_Charge();
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        private void Calcul_Puissance_Absorbee_Pleine_Charge(double aRat_puiDispo)
        {
            double lCoef_theta_av2 = 1 - m_CTheta_Av;
            double lCoef_theta_am2 = 1 - m_CTheta_Am;

            // Bilinear interpolation of full-load absorbed power from the four cells around the
            // current downstream and upstream temperatures, using 1-based indices; weights of 0.5
            // and 0.5 average the four cells, and the result is then scaled by aRat_puiDispo.
            m_Pabs_pc = (lCoef_theta_av2 * lCoef_theta_am2 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                            + lCoef_theta_av2 * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                            + m_CTheta_Av * lCoef_theta_am2 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                            + m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]) * aRat_puiDispo;
        }

        private void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
        {
            // Skips the part-load model when capacity or request is zero, which also protects the
            // division by m_Pfou_pc.
            if (m_Pfou_pc != 0.0 && Qreqact != 0.0)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            }
            else
            {
                Calcul_Performance_Charge_Nulle(aRat_puiDispo);
            }
        }

        private void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
        {
            // Standby-only draw, scaled by the available-power ratio.
            m_Pabs_LR = m_Paux * aRat_puiDispo;
        }

        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            // Full-load compressor power excludes standby power.
            m_Pcomp_pc = m_Pabs_pc - (m_Paux * aRat_puiDispo);
            // Output cannot exceed capacity: a request of 8 against a capacity of 5 gives output 5
            // and load ratio 1.
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;
        }

        private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            m_LR_cycl = m_LR / LRcontmin;
            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;
            // With LRcontmin and CCP_LRcontmin both 1, this ratio reduces to m_Pcomp_pc /
            // (m_Pabs_pc - standby) = 1.
            m_CCP_LRcontmin_net = (LRcontmin * m_Pcomp_pc * CCP_LRcontmin) / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            // Continuous modulation applies from LRcontmin up to full load, with no cycling loss.
            if (m_LR >= LRcontmin)
            {
                if (LRcontmin < 1)
                {
                    // Linear blend of the COP factor: CCP_net 0.9, LRcontmin 0.5 and LR 0.75 give
                    // 1 - 0.1 × 0.5 = 0.95.
                    m_COP_LR_net = m_COP_pc_net * (1 + ((m_CCP_LRcontmin_net - 1) * ((1 - m_LR) / (1 - LRcontmin))));
                }
                else
                {
                    // Taken when LRcontmin is 1, where the blend would divide by zero.
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net;
                }

                m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
                m_Pcompma = 0;
            }
            else
            {
                // Compressor power at the minimum continuous load.
                m_Pcomp_LRcontmin = (m_Pfou_pc * LRcontmin) / (m_COP_pc_net * m_CCP_LRcontmin_net);
                // Simplifies to m_Pcomp_LRcontmin × LR / LRcontmin.
                m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));
                // LR_cycl 0.25 gives 0.5 × 0.25 × 0.75 / 2 ≈ 0.047 of m_Pcomp_LRcontmin.
                m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            }

            // Compressor, standby and cycling loss summed per unit.
            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
        }

        /// <summary>
        /// Because LRcontmin is 1 here, compressor power is m_Pcomp_pc × LR and the cycling loss is
        /// 0.25 × m_Pcomp_pc × LR × (1 - LR).
        /// </summary>
        private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            m_LR_cycl = m_LR / LRcontmin;
            m_COP_pc_net = m_Pfou_pc / m_Pcomp_pc;
            m_CCP_LRcontmin_net = (LRcontmin * m_Pcomp_pc * CCP_LRcontmin) / (LRcontmin * m_Pabs_pc - CCP_LRcontmin *
                m_Paux * aRat_puiDispo);

            m_Pcomp_LRcontmin = (m_Pfou_pc * LRcontmin) / (m_COP_pc_net * m_CCP_LRcontmin_net);
            m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));
            m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
        }

        /// <summary>
        /// Eta_eff is zero when consumption is zero.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // A zero full-load output would make the ratio undefined, so the load rate is reported
            // as 0.
            if (m_Pfou_pc == 0)
            {
                Taux_Charge = 0;
            }
            else
            {
                Taux_Charge = m_Pfou_LR / m_Pfou_pc;
            }

            // Scales per-unit values back to totals with Rdim.
            Q_cons = Data.Rdim * m_Pabs_LR;
            Q_fou = Data.Rdim * m_Pfou_LR;
            Eta_eff = (Q_cons == 0) ? 0 : Q_fou / Q_cons;
            // Remaining unmet demand as a total.
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);

            // Capped at 0, so compressor power 2 with output 5 and Rdim 1 gives -3, while any
            // positive difference gives 0.
            Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim);

            // Reports this step's full-load output in place of the nominal value.
            Pmax = m_Pfou_pc;
        }

        #region IMoteur_Service_Refroidissement interface implementation

        /// <summary>
        /// Identifiant de type de fonctionnement.
        /// </summary>
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Refroidissement; }
        }
        public double Pn_Gen_Fr { get; private set; }
        /// <summary>
        /// Filled in Run_Fr under the generator's energy index Id_En_Gen.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        public int Id_Refroidi { get; set; }

        /// <summary>
        /// Takes a total request and returns total output; aRat_puiDispo scales the absorbed and
        /// standby power.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Prevents a previous step's value from remaining.
            Q_Cef_Fr.Clear();

            Init_Variables();

            // Per-unit request used by all the calculations below.
            Qreqact = aQreq / pData.Rdim;

            // Cooling limits test upstream above maximum and downstream below minimum: the "et"
            // limit needs both, while "ou" needs either, and idling also follows a zero request or
            // a zero available-power ratio.
            if (aQreq == 0 || aRat_puiDispo == 0 ||
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin && Theta_amont > Theta_Max_Am && aTheta_aval < Theta_Min_Av) ||
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (Theta_amont > Theta_Max_Am || aTheta_aval < Theta_Min_Av)))
            {
                m_LR = 0;
                m_Pabs_LR = aRat_puiDispo * Paux;
                m_Pfou_LR = 0;
            }
            else
            {
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }

            // Always called, so idle steps also refresh the outputs.
            Calcul_Final_Donnees_Sortie(aQreq);
            // Stores total consumption for this step, equal to Q_cons.
            Q_Cef_Fr[Id_En_Gen] = m_Pabs_LR * Data.Rdim;

            return Q_fou;
        }
        #endregion
    }
}
