/*
 * Models a heat pump that makes domestic hot water from manufacturer tables. Initialise reads
 * pData once to get the auxiliary rate Taux, the temperature limits and, for an outdoor air to
 * water system, the performance and full-load absorbed power matrices; any other system type
 * throws. Each Run_Ecs call resets the step state. It then takes an idle path when there is no
 * demand or the temperatures are out of bounds; otherwise it runs the inherited full-load
 * interpolation and the local partial-load split. Last, it publishes the outputs and the
 * consumption entry keyed by Id_En_Gen.
 */
using RT2012.Extensions;
using System;

namespace T5_Lorvolin_PAC_TripleService
{
    internal class Generateur_Thermo_Elec_ECS :
        Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_ECS
    {
        internal static readonly double Taux_ChEcs_Default = 0.0115;
        internal static readonly double Taux_Correction = 1.100;

        public int IdEcs_Seul { get; set; }

        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.ECS; } }

        public double Pn_Gen_Ecs { get; private set; }

        const double Cpa = 1006;

        private double m_Paux_Ecs;

        public Generateur_Thermo_Elec_ECS()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        ~Generateur_Thermo_Elec_ECS()
        {
            Q_Cef_Ecs = null;
        }

        public double Paux_Ecs
        {
            get { return m_Paux_Ecs; }
            set { m_Paux_Ecs = value; }
        }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        /// <summary>
        /// With default status the rate is 0.0115. With justified status the declared rate is
        /// scaled by 1.1, so 0.01 becomes 0.011. With certified status it is kept as is. Any other
        /// status throws.
        /// </summary>
        private void Convert_Donnees_Generateur()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
            // Données de constructeur pour la PAC = Taux_Charh_Et

            if (pData.Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                Taux = Taux_ChEcs_Default;
            else if (pData.Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                Taux = pData.Taux_Ch * Taux_Correction;
            else if (pData.Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                Taux = pData.Taux_Ch;
            else
                throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");

            Theta_Max_Av = pData.Theta_Max_Av_Ecs;
            Theta_Min_Am = pData.Theta_Min_Am_Ecs;
            Lim_Theta = pData.Lim_Theta_Ecs;

            if (pData.Sys_Thermo_ds == E_Systeme_Thermodynamique_triple_Service.Pac_air_exterieur_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ecs(
                    pData.Name,
                    (int)pData.Statut_Donnee_Ecs, (int)pData.Statut_Val_Pivot_Ecs,
                    pData.Val_Pabs_Ecs, pData.Val_Cop_Ecs, COP_util_max_air_eau_Ecs,
                    pData.Pabs_Ecs, pData.Performance_Ecs, pData.COR_Ecs,
                    ref m_Val_Theta_Amont, ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances, ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Air_Eau_Ecs, (int)pData.Theta_Amont_Air_Eau_Ecs);

                // Nominal absorbed power and nominal output both come from the same fixed matrix
                // cell. Output is absorbed power times performance at that cell, and it also seeds
                // Pmax.
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2];
                Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * m_Matrice_Performances[4, 2];
            }
            else
                throw new Exception("La valeur prise par Sys_Thermo_ds est inconnue. Choisir entre 1, 2 ou 3");

            // Grid sizes come from the axis arrays that the matrix builder fills through its ref
            // arguments, so they can only be read after that call.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;
            Pmax = Pn_Gen_Ecs;
        }

        private const double COP_util_max_air_eau_Ecs = 2.7;

        public double R_fonctecs { get; private set; }

        public void Initialise()
        {
            Convert_Donnees_Generateur();
        }

        /// <summary>
        /// Demand arrives at total scale and is divided by pData.Rdim, so all internal powers are
        /// per unit; outputs are multiplied back by Data.Rdim. Returns the delivered heat Q_fou.
        /// </summary>
        public double Run_Ecs
             (double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ecs.Clear();

            Init_Variables();

            Qreqact = aQreq / pData.Rdim;

            // The machine stays off when demand is zero or the temperatures break the limits.
            // Under the "et" rule, upstream too cold and downstream too hot must both hold; under
            // the "ou" rule either one is enough. While off, it draws Paux_Ecs only when
            // IdEcs_Seul is 1.
            if (aQreq == 0
                || (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin
                    && Theta_amont < Theta_Min_Am && aTheta_aval > Theta_Max_Av)
                || (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin
                    && (Theta_amont < Theta_Min_Am
                        || aTheta_aval > Theta_Max_Av)))
            {
                m_LR = 0;
                m_COP_LR = 0;
                m_Pfou_LR = 0;
                if (IdEcs_Seul == 1)
                    m_Pabs_LR = m_Paux_Ecs;
                else
                    m_Pabs_LR = 0;
            }
            else
            {
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }

            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ecs[Id_En_Gen] /*Q_cons*/ = m_Pabs_LR * Data.Rdim;

            return Q_fou;
        }

        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge();
            Calcul_Puissance_Fournie_Pleine_Charge();
            Calcul_Performance_Charge_Partielle();
        }

        /// <summary>
        /// Bilinear interpolation between the four grid corners around the current temperatures,
        /// using 1-based indices and weights. With m_CTheta_Av 0.25 and m_CTheta_Am 0.5, the corner
        /// weights are 0.375, 0.375, 0.125 and 0.125.
        /// </summary>
        private void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            double lTheta_Av_1_Etoile_Moins_1 = 1 - m_CTheta_Av;
            double lTheta_Am_1_Etoile_Moins_1 = 1 - m_CTheta_Am;
            m_Pabs_pc = lTheta_Av_1_Etoile_Moins_1 * lTheta_Am_1_Etoile_Moins_1 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                        + lTheta_Av_1_Etoile_Moins_1 * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                        + m_CTheta_Av * lTheta_Am_1_Etoile_Moins_1 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                        + m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Calcul_Performance_Charge_Partielle()
        {
            // Delivered power is capped at full-load output: with 4 requested and 10 available,
            // the load ratio is 0.4. Compressor power scales linearly with that ratio, and the
            // extra term m_Pcompma is zero here.
            m_Pcomp_pc = m_Pabs_pc - m_Paux_Ecs;
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;
            m_Pcomp_LR = m_LR * m_Pcomp_pc;
            m_Pcompma = 0;

            Finalisation_Calcul_Performances_Charge_Partielle();
        }
        
        private void Finalisation_Calcul_Performances_Charge_Partielle()
        {
            // Auxiliaries run in proportion to the load ratio, plus the idle share when IdEcs_Seul
            // is 1. With Paux_Ecs 0.1 and LR 0.6 this gives 0.1 when IdEcs_Seul is 1 and 0.06 when
            // it is 0.
            m_Paux = m_LR * m_Paux_Ecs
                + IdEcs_Seul * (1 - m_LR) * m_Paux_Ecs;
            m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;
            m_COP_LR = m_Pfou_LR / m_Pabs_LR;
        }



        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {

            Taux_Charge = m_LR;




            Q_cons = Data.Rdim * m_Pabs_LR;

            Q_fou = Data.Rdim * m_Pfou_LR;

            Eta_eff = m_COP_LR;

            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);

            // Phi_Rejet keeps only values at or below zero; a positive difference is reported as
            // 0.
            Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim);
            Pmax = m_Pfou_pc;
            R_fonctecs = m_LR;
        }
    }
}
