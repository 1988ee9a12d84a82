/*
 * Models one service of a gas-engine thermodynamic generator for one simulation step.
 * Calcul_Differencie drives the step. It divides the request by Data.Rdim and runs the base
 * temperature and interpolation-coefficient steps. It then interpolates full-load efficiency, gas
 * power and auxiliary power from three temperature tables, lets a subclass set the full-load
 * delivered power, and computes part-load gas and auxiliary use and heat rejection. The part-load
 * rule is picked once in the constructor from the engine's operating mode.
 * Calcul_Final_Donnees_Sortie multiplies the per-unit results by Data.Rdim to produce the step's
 * outputs.
 */
using System;

namespace RE2020.Core.Engine
{
    abstract class COMETH_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste : COMETH_Generateur_Thermodynamique_MonoPoste
    {
        #region Variables membres

        /// <summary>
        /// Full-load tables indexed by [downstream temperature index, upstream temperature index].
        /// The interpolations below read them with 1-based indices, hence the "- 1" offsets.
        /// </summary>
        protected double[,] m_Matrice_Puissance_Auxi_Pleine_Charge;
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;
        protected double[,] m_Matrice_Performances;

        protected E_Type_Lim_T m_Type_Lim_T;
        protected E_Fonctionnement_Moteur m_Fonctionnement_Moteur;
        protected double m_LRcontmin;
        protected double m_CCP_LRcontmin;
        protected double m_Deq;
        protected double m_Dfou0;
        protected double m_Pn_Gen;
        protected double m_Taux;
        protected double m_Pabs_Nom;
        /// <summary>
        /// Auxiliary power at zero load. It is also the starting value of m_Paux and the intercept
        /// of the part-load auxiliary line.
        /// </summary>
        public double m_Paux0;
        public int Is_Reversible;
        protected double m_Pgaz_pc;
        protected double m_Pfou_pc_Brut;
        protected double m_Pfou_pc;
        protected double m_GUE_pc;
        protected double m_Paux_pc;
        protected double m_Paux_uext;
        protected double m_Paux_uint;
        protected double m_GUE_LR;
        protected double m_Pfou_LR;
        protected double m_LR;
        protected double m_LR_cycl;
        protected double m_Ccp_LR;
        protected double m_Ccp_LRcontmin;
        protected double m_Paux_LR;
        protected double m_Pgaz_Cons_LR;
        protected double m_Pgaz_LR;
        protected double m_Pgaz_ma_LR;
        protected double m_Pgaz_LRcontmin;
        protected double m_Pgazma;
        protected double m_Tcyc;
        protected double m_Acont;
        double m_Pertes;

        private delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);
        /// <summary>
        /// Part-load rule chosen in the constructor. Calcul_Performance_Charge_Partielle calls it
        /// only when both the full-load power and the request are non-zero.
        /// </summary>
        private D_Calcul_Performance_Charge_Non_Nulle_Partielle m_Calcul_Performance_Charge_Non_Nulle_Partielle;

        #endregion
        #region Méthodes

        public COMETH_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste aGenerateur_Thermodynamique_Moteur_Gaz_MonoService,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
            int aPos_Gen,
            int aId_raccord_gnr
            ) :
            base(aGenerateur_Thermodynamique_Moteur_Gaz_MonoService,
                 aData_Sortie_Generateur,
                 aPos_Gen,
                 aId_raccord_gnr
                 )
        {
            // Copy must run first because it fills m_Fonctionnement_Moteur, which selects the rule
            // below. Any mode other than variable speed or on/off throws NotSupportedException, so
            // the object is never built without a rule.
            Copy(aGenerateur_Thermodynamique_Moteur_Gaz_MonoService);
            if (m_Fonctionnement_Moteur == E_Fonctionnement_Moteur.Vitesse_variable)
                m_Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
            else if (m_Fonctionnement_Moteur == E_Fonctionnement_Moteur.Marche_arret)
                m_Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            else
                throw new NotSupportedException("Ce type de fonctionnement du moteur n'est pas supporté.");
        }

        public double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            get { return m_Matrice_Puissance_Absorbee_Pleine_Charge; }
        }

        public double[,] Matrice_Performances
        {
            get { return m_Matrice_Performances; }
        }
        public double Pgaz_Cons_LR
        {
            get { return m_Pgaz_Cons_LR; }
        }
        /// <summary>
        /// Puissance électrique absorbée par les auxiliaires à charge partielle
        /// </summary>
        public double Paux_LR
        {
            get { return m_Paux_LR; }
        }

        /// <summary>
        /// Type de fonctionnement du moteur
        /// </summary>
        public E_Fonctionnement_Moteur Fonctionnement_Moteur
        {
            get { return m_Fonctionnement_Moteur; }
        }

        /// <summary>
        /// Taux de charge minimal en fonctionnement continu (correspond au point nominal)
        /// </summary>
        public double LRcontmin
        {
            set { m_LRcontmin = value; }
            get { return (m_LRcontmin); }
        }

        /// <summary>
        /// Coefficient de performance à charge partielle minimale
        /// </summary>
        public double CCP_LRcontmin
        {
            set { m_CCP_LRcontmin = value; }
            get { return (m_CCP_LRcontmin); }
        }

        /// <summary>
        /// Débit calorifique à allure modulée (pour les moteurs fonctionnant en cycle marche/arrêt)
        /// </summary>
        public double Deq
        {
            set { m_Deq = value; }
            get { return (m_Deq); }
        }
        /// <summary>
        /// Débit calorifique à allure minimale (pour les moteurs fonctionnant en cycle marche/arrêt)
        /// </summary>
        public double Dfou0
        {
            set { m_Dfou0 = value; }
            get { return (m_Dfou0); }
        }

        /// <summary>
        /// Taux de fonctionnement à pleine puissance (M1/R5)
        /// </summary>
        public double Taux
        {
            set { m_Taux = value; }
            get { return (m_Taux); }
        }
        /// <summary>
        /// Puissance absorbée nominale
        /// </summary>
        public double Pabs_Nom
        {
            set { m_Pabs_Nom = value; }
            get { return (m_Pabs_Nom); }
        }

        /// <summary>
        /// Puissance fournie pour le taux de charge actuel
        /// </summary>
        public double Pfou_LR
        {
            get { return (m_Pfou_LR); }
        }

        /// <summary>
        /// Puissance fournie à pleine charge prise en compte
        /// </summary>
        public double Pfou_pc
        {
            get { return (m_Pfou_pc); }
            set { m_Pfou_pc = value; }
        }

        /// <summary>
        /// Requested power divided by Data.Rdim, set at the start of Calcul_Differencie. Delivered
        /// power is capped by it.
        /// </summary>
        internal double Qreqact { get; private set; }

        /// <summary>
        /// Takes the table references and parameters from the input data. m_Paux starts at m_Paux0
        /// until a part-load step replaces it.
        /// </summary>
        void Copy(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste aGenerateur_Thermodynamique_Moteur_Gaz)
        {
            m_Matrice_Puissance_Auxi_Pleine_Charge = aGenerateur_Thermodynamique_Moteur_Gaz.Matrice_Puissance_Auxi_Pleine_Charge;
            m_Matrice_Puissance_Absorbee_Pleine_Charge = aGenerateur_Thermodynamique_Moteur_Gaz.Matrice_Puissance_Absorbee_Pleine_Charge;
            m_Matrice_Performances = aGenerateur_Thermodynamique_Moteur_Gaz.Matrice_Performances;
            m_Val_Theta_Aval = aGenerateur_Thermodynamique_Moteur_Gaz.Val_Temp_Aval;
            m_CCP_LRcontmin = aGenerateur_Thermodynamique_Moteur_Gaz.CCP_LRcontmin;
            m_LRcontmin = aGenerateur_Thermodynamique_Moteur_Gaz.LRcontmin;
            m_Deq = aGenerateur_Thermodynamique_Moteur_Gaz.Deq;
            m_Dfou0 = aGenerateur_Thermodynamique_Moteur_Gaz.Dfou0;
            m_Fonctionnement_Moteur = aGenerateur_Thermodynamique_Moteur_Gaz.Fonct_Moteur;
            m_Paux0 = aGenerateur_Thermodynamique_Moteur_Gaz.Paux0;
            m_Paux = m_Paux0;
            m_Pabs_Nom = aGenerateur_Thermodynamique_Moteur_Gaz.Pabs_Nom;
            m_Pn_Gen = aGenerateur_Thermodynamique_Moteur_Gaz.Pn_Gen;
        }

        /// <summary>
        /// Empty hook. The part-load step reads m_Pfou_pc and m_Pfou_pc_Brut. An override that
        /// leaves m_Pfou_pc at the zero set by Init_Variables sends the step down the zero-load
        /// path.
        /// </summary>
        protected virtual void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo) { }

        protected virtual void Calcul_Rejet() { }

        internal virtual void Calcul_Rat_Fonct_ECS() { }

        protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
        {
            base.COMETH_Generateur_OnNewHour(sender, e);
        }

        /// <summary>
        /// Bilinear interpolation of full-load efficiency between two downstream and two upstream
        /// table entries. For example, with CTheta_Av 0.25, CTheta_Am 0.5 and corners 2, 3, 4, 5 at
        /// [Av1,Am1], [Av1,Am2], [Av2,Am1], [Av2,Am2], the result is 0.375·2 + 0.375·3 + 0.125·4 +
        /// 0.125·5 = 3.0.
        /// </summary>
        void Calcul_Performance_Pleine_Charge()
        {
            double aIm1 = 1 - m_CTheta_Av;
            double aIm2 = 1 - m_CTheta_Am;
            m_GUE_pc = aIm1 * aIm2 * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                     + aIm1 * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                     + m_CTheta_Av * aIm2 * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                     + m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Same bilinear weighting, applied to absorbed gas power at full load.
        /// </summary>
        void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            double aIm1 = 1 - m_CTheta_Av;
            double aIm2 = 1 - m_CTheta_Am;
            m_Pgaz_pc = aIm1 * aIm2 * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                      + aIm1 * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                      + m_CTheta_Av * aIm2 * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                      + m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Same weighting for external auxiliary power at full load; m_Paux_uint is added to it
        /// later in the part-load auxiliary step.
        /// </summary>
        void Calcul_Puissance_Auxiliaire_Pleine_Charge()
        {
            double aIm1 = 1 - m_CTheta_Av;
            double aIm2 = 1 - m_CTheta_Am;
            m_Paux_uext = aIm1 * aIm2 * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                      + aIm1 * m_CTheta_Am * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                      + m_CTheta_Av * aIm2 * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                      + m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Variable-speed rule with three cases. At LR 1 the gas power is delivered power over
        /// GUE_pc. Between LRcontmin and 1, the correction Ccp_LR falls linearly from CCP_LRcontmin
        /// to 1: with CCP_LRcontmin 1.2, LRcontmin 0.3 and LR 0.65 it gives 1 + 0.2·0.35/0.7 = 1.1.
        /// Below LRcontmin the engine cycles at its minimum continuous point.
        /// </summary>
        void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            if (m_LR == 1)
            {
                m_Pgaz_LR = m_Pfou_LR / m_GUE_pc;
                m_Pgaz_ma_LR = 0;
            }
            else if (m_LR >= LRcontmin)
            {
                m_Acont = (m_GUE_pc * (CCP_LRcontmin - 1)) / (1 - LRcontmin);
                m_Ccp_LR = 1 + m_Acont * (1 - m_LR) / m_GUE_pc;
                m_Pgaz_LR = m_Pfou_LR / (m_Ccp_LR * m_GUE_pc);
                m_Pgaz_ma_LR = 0;
            }
            else
            {
                // Cycling below LRcontmin: gas use is the minimum-point gas power times LR_cycl,
                // plus a start-up term that shrinks as the cycle time Tcyc grows. With LR 0.15 and
                // LRcontmin 0.3, LR_cycl is 0.5 and Tcyc is Dfou0/0.25 = 4·Dfou0.
                m_Pgaz_LRcontmin = m_Pfou_pc * LRcontmin / (m_GUE_pc * CCP_LRcontmin);
                m_Pgaz_LR = m_Pgaz_LRcontmin * m_LR_cycl;
                m_Tcyc = Dfou0 / (m_LR_cycl * (1 - m_LR_cycl));
                m_Pgaz_ma_LR = m_Pgaz_LRcontmin * Deq / m_Tcyc;
            }
            // Total gas use adds the start-up term, which is zero in the continuous cases. The
            // part-load efficiency is delivered power over that total.
            m_Pgaz_Cons_LR = m_Pgaz_ma_LR + m_Pgaz_LR;
            m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR;
            Calcul_Puissance_Auxiliaire_Charge_Partielle(aRat_puiDispo);
        }

        /// <summary>
        /// On/off rule: always uses the cycling formulas, whatever the load rate. When LR equals
        /// LRcontmin, LR_cycl is 1 and Tcyc becomes infinite for a positive Dfou0, so the start-up
        /// term is zero.
        /// </summary>
        void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo = 1)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            m_Pgaz_LRcontmin = m_Pfou_pc * LRcontmin / (m_GUE_pc * CCP_LRcontmin);
            m_Pgaz_LR = m_Pgaz_LRcontmin * m_LR_cycl;
            m_Tcyc = Dfou0 / (m_LR_cycl * (1 - m_LR_cycl));
            m_Pgaz_ma_LR = m_Pgaz_LRcontmin * Deq / m_Tcyc;
            m_Pgaz_Cons_LR = m_Pgaz_ma_LR + m_Pgaz_LR;
            m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR;
            Calcul_Puissance_Auxiliaire_Charge_Partielle(aRat_puiDispo);
        }

        /// <summary>
        /// Clears the per-step delivered power, load rate, full-load power, request, gas use and
        /// rejection. This way, a step that skips the part-load calculation does not reuse old
        /// values.
        /// </summary>
        public override void Init_Variables()
        {
            base.Init_Variables();
            m_Pfou_LR = 0;
            m_LR = 0;
            m_Pfou_pc = 0;
            Qreqact = 0;
            m_Pgaz_LR = 0;
            m_Pgaz_Cons_LR = 0;
            m_Phi_Rejet = 0;
        }

        /// <summary>
        /// Delivered power is the request capped by the available full-load power, while LR is
        /// measured against the gross full-load power. For example, Qreqact 12, aRat_puiDispo 1,
        /// Pfou_pc 8 and Pfou_pc_Brut 10 give Pfou_LR 8 and LR 0.8.
        /// </summary>
        void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            m_Pfou_LR = Math.Min(Qreqact, aRat_puiDispo * m_Pfou_pc);
            m_LR = m_Pfou_LR / (aRat_puiDispo * m_Pfou_pc_Brut);
            m_LR_cycl = m_LR / LRcontmin;
        }

        void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
        {
            Calcul_Puissance_Auxiliaire_Charge_Partielle(aRat_puiDispo);
        }

        /// <summary>
        /// Auxiliary power rises linearly from m_Paux0 at zero load to the full-load value at
        /// LRcontmin, then stays capped, and is scaled by aRat_puiDispo. For example, Paux0 10,
        /// Paux_pc 50, LR 0.15 and LRcontmin 0.3 give 10 + 40·0.5 = 30.
        /// </summary>
        void Calcul_Puissance_Auxiliaire_Charge_Partielle(double aRat_puiDispo)
        {
            m_Paux_pc = m_Paux_uext + m_Paux_uint;
            m_Paux = aRat_puiDispo * Math.Min(m_Paux_pc, m_Paux0 + (m_Paux_pc - m_Paux0) * m_LR / m_LRcontmin);
        }

        /// <summary>
        /// Sets the load rate and maximum power relative to the available share aRat_puiDispo; zero
        /// full-load power gives 0 for both. Only the auxiliary step runs when there is no power or
        /// no request.
        /// </summary>
        protected virtual void Calcul_Performance_Charge_Partielle(double aRat_puiDispo = 1)
        {
            if (m_Pfou_pc == 0)
            {
                m_Taux_Charge = 0;
                m_Pmax = 0;
            }
            else
            {
                m_Taux_Charge = m_Pfou_LR / (aRat_puiDispo * m_Pfou_pc);
                m_Pmax = aRat_puiDispo * m_Pfou_pc;
            }
            if ((m_Pfou_pc != 0) && (Qreqact != 0))
                m_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            else
                Calcul_Performance_Charge_Nulle(aRat_puiDispo);
        }

        /// <summary>
        /// Recomputes the load rate and maximum power without the aRat_puiDispo factor, overwriting
        /// the part-load values. It then multiplies the per-unit powers by Data.Rdim. Efficiency is
        /// 0 when no gas is consumed, and rejection is gas use plus delivered power.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            if (m_Pfou_pc == 0)
            {
                m_Taux_Charge = 0;
            }
            else
            {
                m_Taux_Charge = m_Pfou_LR / m_Pfou_pc;
            }
            gk = Data.Rdim * m_Paux; ;
            m_Q_fou = Data.Rdim * m_Pfou_LR;
            m_Q_rest = Data.Rdim * (Qreqact - m_Pfou_LR);
            m_Q_cons = Data.Rdim * m_Pgaz_Cons_LR;
            m_Eta_eff = (m_Q_cons == 0) ? 0 : m_Q_fou / m_Q_cons;
            m_Pmax = m_Pfou_pc;
            m_Phi_Rejet = (m_Pgaz_Cons_LR + m_Pfou_LR) * Data.Rdim;
            Calcul_Rat_Fonct_ECS();
        }

        #region Méthodes internes

        /// <summary>
        /// The order matters: each step reads fields set by the one before, from temperatures to
        /// interpolation coefficients, full-load tables, the subclass's full-load power, part-load
        /// use and then rejection.
        /// </summary>
        internal void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo = 1)
        {
            Qreqact = aQreq / Data.Rdim;
            Calcul_Theta_Amont();
            Calcul_Theta_Aval(aTheta_aval);
            Calcul_Coefficients_interpolation(aTheta_aval);
            Calcul_Performance_Pleine_Charge();
            Calcul_Puissance_Absorbee_Pleine_Charge();
            Calcul_Puissance_Auxiliaire_Pleine_Charge();
            Calcul_Puissance_Fournie_Pleine_Charge(aQreq, aTheta_aval, aRat_puiDispo);
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
            Calcul_Rejet();
        }

        #endregion Méthodes internes

        #endregion Méthodes
    }
}
