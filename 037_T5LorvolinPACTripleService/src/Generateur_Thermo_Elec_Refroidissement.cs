/*
 * Models a heat pump in cooling mode from manufacturer tables. Initialise reads pData once to set
 * the emitter inertia Dfou0, the compressor mode with its minimum continuous load ratio and
 * coefficient, and the auxiliary power. It also loads the temperature limits and the outdoor air
 * to water matrices, then binds the partial-load routine for continuous or on/off operation.
 * Run_Fr then either idles, or interpolates EER and absorbed power, caps the full-load output and
 * splits it for partial load. aRat_puiDispo scales absorbed and auxiliary power throughout.
 */
using System;
using RT2012.Extensions;

namespace T5_Lorvolin_PAC_TripleService
{
    internal class Generateur_Thermo_Elec_Refroidissement
        : Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_Refroidissement
    {
        internal static readonly double Taux_Fr_Default = 0.0115;
        internal static readonly double Taux_Correction = 1.100;

        const double Deq_conventionnel = 0.5;

        const double Cpa = 1006;

        #region Ctor et Dtor

        public Generateur_Thermo_Elec_Refroidissement()
        {
            Q_Cef_Fr = new RT_Consommations_Energies();
        }

        ~Generateur_Thermo_Elec_Refroidissement()
        {
            Q_Cef_Fr = null;
        }

        #endregion

        #region Variables privées


        const double LRContMin_Elec_Default = 0.4;
        const double CCP_LRContMin_Elec_Default = 1;
        const double LRContMin_Correction = 0.05;
        const double CcpLRContMin_Correction = 0.9;

        double m_Theta_Min_Av;
        double m_Theta_Max_Am;

        /// <summary>
        /// Initialise binds this to the continuous or on/off partial-load routine, so it must run
        /// before Run_Fr, whose partial-load step calls through it.
        /// </summary>
        delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);

        D_Calcul_Performance_Charge_Non_Nulle_Partielle Calcul_Performance_Charge_Non_Nulle_Partielle;

        protected double m_Pcomp_LRcontmin;
        protected double m_LR_cycl;
        protected double m_CCP_LRcontmin_net;
        protected double m_COP_LR_net;
        protected double m_EER_pc;

        int m_Id_Refroidi;

        #endregion

        private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        private double LRcontmin { get; set; }

        private double CCP_LRcontmin { get; set; }

        private double Deq { get; set; }

        private double Dfou0 { get; set; }

        private const double COP_util_max_air_eau_Fr = 3.5;

        private void Convert_Donnees_Generateur()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;

            #region Inititialisation cycle

            Deq = Deq_conventionnel;

            // Dfou0 depends only on emitter inertia, from 32 for high-inertia slab systems down to
            // 2 for air systems. It divides the extra compressor power m_Pcompma, so higher
            // inertia gives a smaller term. Unknown emitter types throw.
            if (pData.Typo_Emetteur_Fr == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                Dfou0 = 32;
            else if (pData.Typo_Emetteur_Fr == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                Dfou0 = 19;
            else if (pData.Typo_Emetteur_Fr == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                Dfou0 = 6;
            else if (pData.Typo_Emetteur_Fr == E_Emetteur.systemes_a_air)
                Dfou0 = 2;
            else
                throw new Exception("La valeur du type d'emetteur en Refroidissement n'est pas correctement saisie");

            // With the default partial-load status the compressor is taken to cycle on and off;
            // otherwise the declared mode is used.
            if (pData.Statut_Fonct_Part_Fr == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            else
                Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur_Fr;

            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                // Default values are 0.4 and 1. For justified values LRcontmin gains 0.05 and the
                // coefficient is multiplied by 0.9, so 0.3 and 1.0 become 0.35 and 0.9.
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
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
            }
            else // En fonctionnement cycle marche arret Compresseur
            {
                // Setting both to 1 makes the shared partial-load formulas reduce to plain
                // cycling, as traced in the on/off routine.
                LRcontmin = 1;
                CCP_LRcontmin = 1;
            }

            #endregion

            // Données de constructeur pour la PAC = Taux_ch_et
            if (pData.Statut_Taux_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                Taux = Taux_Fr_Default;
            else if (pData.Statut_Taux_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                Taux = pData.Taux_Fr * Taux_Correction;
            else if (pData.Statut_Taux_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                Taux = pData.Taux_Fr;
            else
                throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");

            m_Theta_Min_Av = pData.Theta_Min_Av_Fr;
            m_Theta_Max_Am = pData.Theta_Max_Am_Fr;
            Lim_Theta = pData.Lim_Theta_Fr;

            if (pData.Sys_Thermo_ds == E_Systeme_Thermodynamique_triple_Service.Pac_air_exterieur_eau)
            {
                Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Fr(
                    pData.Name,
                    (int)pData.Statut_Donnee_Fr, (int)pData.Statut_Val_Pivot_Fr,
                    pData.Val_Pabs_Fr, pData.Val_Cop_Fr, COP_util_max_air_eau_Fr,
                    pData.Pabs_Fr, pData.Performance_Fr, pData.COR_Fr,
                    ref m_Val_Theta_Amont, ref m_Val_Theta_Aval,
                    ref m_Matrice_Performances, ref m_Matrice_Puissance_Absorbee_Pleine_Charge,
                    (int)pData.Theta_Aval_Air_Eau_Fr, (int)pData.Theta_Amont_Air_Eau_Fr);

                // Nominal absorbed power and cooling capacity both come from one fixed matrix
                // cell.
                Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                Pn_Gen_Fr = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * m_Matrice_Performances[1, 3];
            }
            else
                throw new Exception("La valeur prise par Sys_Thermo_ds est inconnue. Choisir entre 1, 2 ou 3");


            // Auxiliary power is a fraction of nominal absorbed power: with the default rate
            // 0.0115 and Pabs_Nom 10, it is 0.115.
            m_Paux = Taux * Pabs_Nom;
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;
            Pmax = Pn_Gen_Fr;
        }



        public void Initialise()
        {
            Convert_Donnees_Generateur();

            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
            else if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur)
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            else
                throw new NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
        }

        public double Pn_Gen_Fr { get; private set; }
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }

        public double Run_Fr
            (double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Fr.Clear();

            Init_Variables();

            Qreqact = aQreq / pData.Rdim;

            // The machine is off when demand or the available power ratio is zero, or when
            // temperatures break the limits under the "et" or "ou" rule. The idle draw is the
            // auxiliary power scaled by aRat_puiDispo, so it is zero when that ratio is zero.
            if (aQreq == 0 || aRat_puiDispo == 0
                || (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin
                    && Theta_amont < Theta_Min_Am && aTheta_aval > Theta_Max_Av)
                ||
                 (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin
                    && (Theta_amont < Theta_Min_Am
                        || aTheta_aval > Theta_Max_Av)))
            {
                m_LR = 0;
                m_Pabs_LR = aRat_puiDispo * Paux;
                m_Pfou_LR = 0;
            }
            else
            {
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }

            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Fr[Id_En_Gen] /*Q_cons*/ = m_Pabs_LR * Data.Rdim;

            return Q_fou;
        }


        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Order matters. The absorbed-power step reads the interpolation weights and indices,
            // and the output step reads m_EER_pc. The partial-load split reads m_Pabs_pc and
            // m_Pfou_pc from the two steps before it.
            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge(aRat_puiDispo);
            Calcul_Puissance_Fournie_Pleine_Charge(aTheta_aval);
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        protected void Calcul_Puissance_Fournie_Pleine_Charge(double aTheta_aval)
        {
            // Output is absorbed power times EER, capped by what the upstream source can supply;
            // the fraction passed is EER/(EER+1), so 0.75 for an EER of 3. Output is then forced
            // to zero when the cooling limits from pData.Lim_Theta_Fr are broken. Those limits are
            // upstream too hot and downstream too cold: either one under the "ou" rule, both under
            // the "et" rule.
            m_Pfou_pc = m_Pabs_pc * m_EER_pc;
            m_Pfou_pc = Math.Min(m_Pfou_pc, Source_Amont.Calcul_Puissance_Fournie_Maximale(pData.Rdim, (m_EER_pc / (m_EER_pc + 1)), RT_Types_Fonctionnements_Generateur.Refroidissement));
            if (pData.Lim_Theta_Fr == E_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                if ((Theta_amont > m_Theta_Max_Am || aTheta_aval < m_Theta_Min_Av))
                {
                    m_Pfou_pc = 0;
                }
            }
            else if (pData.Lim_Theta_Fr == E_Lim_T.Limite_sur_Tmax_et_Tmin)
            {
                if ((Theta_amont > m_Theta_Max_Am && aTheta_aval < m_Theta_Min_Av))
                {
                    m_Pfou_pc = 0;
                }
            }

        }


        protected override void Calcul_Performance_Pleine_Charge_Final()
        {
            double lTheta_Av_1_Etoile_Moins_1 = 1 - m_CTheta_Av;
            double lTheta_Am_1_Etoile_Moins_1 = 1 - m_CTheta_Am;

            // Applies the same bilinear corner weights used for absorbed power to the performance
            // matrix, giving the full-load EER at the current temperatures.
            m_EER_pc = lTheta_Av_1_Etoile_Moins_1 * lTheta_Am_1_Etoile_Moins_1 * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                        + lTheta_Av_1_Etoile_Moins_1 * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                        + m_CTheta_Av * lTheta_Am_1_Etoile_Moins_1 * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                        + m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Calcul_Puissance_Absorbee_Pleine_Charge(double aRat_puiDispo)
        {

            double lTheta_Av_1_Etoile_Moins_1 = 1 - m_CTheta_Av;
            double lTheta_Am_1_Etoile_Moins_1 = 1 - m_CTheta_Am;

            // Bilinear interpolation over the four surrounding cells, with 1-based indices, then
            // scaled by aRat_puiDispo. With a ratio of 0.5 the result is half the weighted sum.
            m_Pabs_pc = (lTheta_Av_1_Etoile_Moins_1 * lTheta_Am_1_Etoile_Moins_1 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                        + lTheta_Av_1_Etoile_Moins_1 * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                        + m_CTheta_Av * lTheta_Am_1_Etoile_Moins_1 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                        + m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]) * aRat_puiDispo;
        }

        private void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
        {
            // Zero full-load output, as after a temperature cut-off, or zero demand falls back to
            // drawing only the scaled auxiliaries.
            if ((m_Pfou_pc != 0) && (Qreqact != 0))
                Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            else
                Calcul_Performance_Charge_Nulle(aRat_puiDispo);
        }

        private void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
        {
            m_Pabs_LR = m_Paux * aRat_puiDispo;
        }

        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            // Full-load compressor power excludes the scaled auxiliaries. Delivered power is
            // capped at full-load output, so 4 requested against 10 available gives an LR of 0.4.
            m_Pcomp_pc = m_Pabs_pc - m_Paux * aRat_puiDispo;
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;
        }

        private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // m_EER_pc is recomputed here as full-load output over compressor power alone, which
            // replaces the interpolated value. The net coefficient adjusts CCP_LRcontmin for the
            // auxiliaries.
            m_LR_cycl = m_LR / LRcontmin;
            m_EER_pc = m_Pfou_pc / m_Pcomp_pc;
            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin
                                                                   / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            // At or above LRcontmin, net efficiency moves linearly from EER times the net
            // coefficient to plain EER at full load. With LRcontmin 0.4, a net coefficient of 0.9
            // and LR 0.7, the factor is 1 - 0.1 * 0.5 = 0.95. The LRcontmin < 1 test keeps 1 -
            // LRcontmin out of the divisor when it is zero.
            if (m_LR >= LRcontmin)
            {
                if (LRcontmin < 1)
                    m_COP_LR_net = m_EER_pc * (1 + ((m_CCP_LRcontmin_net - 1) * ((1 - m_LR) / (1 - LRcontmin))));
                else
                    m_COP_LR_net = m_EER_pc * m_CCP_LRcontmin_net;

                m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
                m_Pcompma = 0;
            }
            else
            {
                // Below LRcontmin, compressor power falls linearly from its value at LRcontmin to
                // zero at LR 0. The added term m_Pcompma peaks when m_LR_cycl is 0.5 and shrinks
                // as Dfou0 grows.
                m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_EER_pc * m_CCP_LRcontmin_net);
                m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));
                m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
            }

            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
        }

        /// <summary>
        /// With LRcontmin and CCP_LRcontmin both 1, the net coefficient is 1, m_Pcomp_LRcontmin
        /// equals m_Pcomp_pc, and m_Pcomp_LR is LR times it. For LR 0.5 and Dfou0 19, m_Pcompma is
        /// 0.5 * 0.5 * 0.5 / 19, about 0.0066 of full-load compressor power.
        /// </summary>
        private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            m_LR_cycl = m_LR / LRcontmin;
            m_EER_pc = m_Pfou_pc / m_Pcomp_pc;

            m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

            m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_EER_pc * m_CCP_LRcontmin_net);
            m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - ((LRcontmin - m_LR) / LRcontmin));
            m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;

            m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
        }


        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // The load ratio is recomputed from delivered and full-load output; it is set to 0
            // when full-load output is zero, which avoids dividing by zero.
            if (m_Pfou_pc == 0)
                Taux_Charge = 0;
            else
                Taux_Charge = m_Pfou_LR / m_Pfou_pc;

            Q_cons = Data.Rdim * m_Pabs_LR;

            Q_fou = Data.Rdim * m_Pfou_LR;
            // Zero when Q_cons is zero, which happens on the idle path when no
            // power is available.
            Eta_eff = (Q_cons == 0) ? 0 : Q_fou / Q_cons;
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);
            // Phi_Rejet keeps only values at or below zero; a positive difference is reported as
            // 0.
            Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim);
            Pmax = m_Pfou_pc;
        }

        public int Id_Refroidi
        {
            get { return m_Id_Refroidi; }
            set { m_Id_Refroidi = value; }
        }

        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Refroidissement; } }
    }
}
