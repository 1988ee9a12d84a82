// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;
namespace COMETH
{
    #region Références aux espaces de noms

    using System;
    using System.Xml.Serialization;

    #endregion
    /// <summary>
    /// Base for single-service gas absorption generators. Full-load GUE, absorbed gas and auxiliary
    /// power come from bilinear interpolation in matrices indexed by downstream and upstream
    /// temperature. Part-load gas use is then corrected by a method chosen from the burner mode.
    /// Calcul_Differencie fixes the step order, and derived classes fill three hooks: full-load
    /// output, rejection and the hot-water ratio.
    /// </summary>
    public abstract class COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste : COMETH_Generateur_Thermodynamique_MonoPoste
    {
        #region Types imbriqués

        private delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);

        #endregion

        #region Attributs privés

        /// <summary>
        /// Holds the part-load method picked once in the constructor, so each step calls it without
        /// testing the burner mode again.
        /// </summary>
        private D_Calcul_Performance_Charge_Non_Nulle_Partielle m_Calcul_Performance_Charge_Non_Nulle_Partielle;

        /// <summary>
        /// Standby losses, recomputed from the ambient temperature in each Calcul_Differencie. Both
        /// part-load formulas divide them by m_Rdt_Comp.
        /// </summary>
        private double m_Pertes;
        #endregion

        #region Attributs protected

        protected double m_Pn_Gen;
        /// <summary>
        /// All three matrices are read as [downstream index - 1, upstream index - 1], because the
        /// interpolation indices from the base are 1-based.
        /// </summary>
        protected double[,] m_Matrice_Puissance_Auxi_Pleine_Charge;
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;
        protected double[,] m_Matrice_Performances;
        protected E_Type_Lim_T m_Type_Lim_T;
        protected E_Fonctionnement_Bruleur m_Fonctionnement_Bruleur;
        /// <summary>
        /// Load ratio at the edge of continuous operation. It divides in the cycling ratio and in
        /// the auxiliary-power formula, and 1 - m_LRcontmin divides in m_Acont.
        /// </summary>
        protected double m_LRcontmin;
        protected double m_CCP_LRcontmin;
        protected double m_Deq, m_Dfou0, m_Taux;
        protected double m_Pabs_Nom;
        /// <summary>
        /// Auxiliary power at zero load. It is also the starting value of m_Paux until a part-load
        /// calculation runs.
        /// </summary>
        private double m_Paux0;
        private double m_Rdt_Comp;
        private double m_Pertes_40deg;
        protected double m_Pabs_pc;
        protected double m_Pgaz_Cons_pc;
        protected double m_Pfou_pc;
        protected double m_GUE_pc;
        protected double m_Paux_pc;
        protected double m_GUE_LR;
        protected double m_Pfou_pc_Brut, m_Pfou_LR, m_LR, m_Ccp_LR, m_Ccp_LRcontmin, m_Paux_LR, m_Pgaz_Cons_LR, m_Pgaz_LR, m_Pgaz_LRcontmin, m_Pgazma;
        protected double m_Acont;
        /// <summary>
        /// Equals LR * (1 - LR) / m_Dfou0. It is zero at the ends of its range and peaks at a ratio
        /// of 0.5.
        /// </summary>
        protected double m_Un_Sur_Tcyc;
        protected bool m_echangeur_eau_fumees;
        #endregion

        #region Constructeur

        public COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aGenerateur_Thermodynamique_Gaz_MonoService, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Thermodynamique_Gaz_MonoService, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Gaz_MonoService);
            // The burner mode is resolved here. Any value other than the two handled ones throws
            // NotSupportedException when the generator is built, not during the simulation.
            if (m_Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret)
            {
                m_Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
            }
            else if (m_Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
            {
                m_Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            }
            else
            {
                throw new NotSupportedException("Ce type de fonctionnement du bruleur n'est pas supporté.");
            }
        }

        #endregion

        #region Accesseurs publics

        /// <summary>
        /// Renvoie la matrice utilisateur représentant le puissance absorbée instantanée en pleine charge pour chaque point de fonctionnement du système.
        /// </summary>
        public double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            get
            {
                return m_Matrice_Puissance_Absorbee_Pleine_Charge;
            }
        }

        /// <summary>
        /// Renvoie la matrice utilisateur représentant les performances instantanées pleine charge
        /// pour chaque point de fonctionnement du système.
        /// </summary>
        public double[,] Matrice_Performances
        {
            get
            {
                return m_Matrice_Performances;
            }
        }

        public double Pgaz_Cons_LR
        {
            get
            {
                return m_Pgaz_Cons_LR;
            }
        }

        public double Paux_LR
        {
            get
            {
                return m_Paux_LR;
            }
        }

        public E_Type_Lim_T Type_Lim_T 
        { 
            get
            {
                return m_Type_Lim_T;
            }
        }

        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur
        {
            get
            {
                return m_Fonctionnement_Bruleur;
            }
        }

        public double LRcontmin
        {
            get
            {
                return m_LRcontmin;
            }
            set
            {
                m_LRcontmin = value;
            }
        }

        public double CCP_LRcontmin
        {
            get
            {
                return m_CCP_LRcontmin;
            }
            set
            {
                m_CCP_LRcontmin = value;
            }
        }

        public double Deq
        {
            get
            {
                return m_Deq;
            }
            set
            {
                m_Deq = value;
            }
        }

        public double Dfou0
        {
            get
            {
                return m_Dfou0;
            }
            set
            {
                m_Dfou0 = value;
            }
        }

        public double Taux
        {
            get
            {
                return m_Taux;
            }
            set
            {
                m_Taux = value;
            }
        }

        public double Pabs_Nom
        {
            get
            {
                return m_Pabs_Nom;
            }
            set
            {
                m_Pabs_Nom = value;
            }
        }

        public double Pfou_LR
        {
            get
            {
                return m_Pfou_LR;
            }
        }

        public double Pfou_pc
        {
            get
            {
                return m_Pfou_pc;
            }
            set
            {
                m_Pfou_pc = value;
            }
        }

        /// <summary>
        /// Besoin en énergie du gnérateur dimensionné.
        /// </summary>
        internal double Qreqact /// en kWh
        {
            // Per-unit demand: set to aQreq / Data.Rdim in Calcul_Differencie and reset to 0 in
            // Init_Variables.
            get;
            private set;
        }
        #endregion

        #region Méthodes privées

        private void Copy(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aGenerateur_Thermodynamique_Gaz)
        {
            m_Matrice_Puissance_Auxi_Pleine_Charge = aGenerateur_Thermodynamique_Gaz.Matrice_Puissance_Auxi_Pleine_Charge;
            m_Matrice_Puissance_Absorbee_Pleine_Charge = aGenerateur_Thermodynamique_Gaz.Matrice_Puissance_Absorbee_Pleine_Charge;
            m_Matrice_Performances = aGenerateur_Thermodynamique_Gaz.Matrice_Performances;
            m_Val_Theta_Aval = aGenerateur_Thermodynamique_Gaz.Val_Temp_Aval;
            m_Type_Lim_T = aGenerateur_Thermodynamique_Gaz.Type_Lim_T;
            m_CCP_LRcontmin = aGenerateur_Thermodynamique_Gaz.CCP_LRcontmin;
            m_LRcontmin = aGenerateur_Thermodynamique_Gaz.LRcontmin;
            m_Deq = aGenerateur_Thermodynamique_Gaz.Deq;
            m_Dfou0 = aGenerateur_Thermodynamique_Gaz.Dfou0;
            m_Fonctionnement_Bruleur = aGenerateur_Thermodynamique_Gaz.Fonctionnement_Bruleur;
            m_Paux0 = aGenerateur_Thermodynamique_Gaz.Paux0;
            // Seeds m_Paux with the zero-load auxiliary power before any step has run.
            m_Paux = m_Paux0;
            m_Pabs_Nom = aGenerateur_Thermodynamique_Gaz.Pabs_Nom;
            m_Pn_Gen = aGenerateur_Thermodynamique_Gaz.Pn_Gen;
            m_Pertes_40deg = aGenerateur_Thermodynamique_Gaz.Pertes_40deg;
            m_Rdt_Comp = aGenerateur_Thermodynamique_Gaz.Rdt_Comp;
            m_echangeur_eau_fumees = aGenerateur_Thermodynamique_Gaz.EchangeurEauFumees;
        }

        /// <summary>
        /// Empty here. A derived class that does not override it leaves m_Pfou_pc at 0, and every
        /// step then takes the zero-load path.
        /// </summary>
        protected virtual void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {

        }

        /// <summary>
        /// póle de méthode pour le calcul du rejet.
        /// </summary>
        protected virtual void Calcul_Rejet()
        {

        }

        /// <summary>
        /// póle de methode pour le calcul du Ratio de fonctionnement pour l'ECS
        /// Sera surchargé pour chaque Generateur Themordynamique ayant un service ECS
        /// </summary>
        internal virtual void Calcul_Rat_Fonct_ECS()
        {

        }

        protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
        {
            base.COMETH_Generateur_OnNewHour(sender, e);
        }

        /// <summary>
        /// Bilinear weights: (1 - CTheta_Av) and CTheta_Av along downstream temperature, (1 -
        /// CTheta_Am) and CTheta_Am along upstream temperature. Example: CTheta_Av 0.25, CTheta_Am
        /// 0.5 and corners 1.0, 1.2, 1.4, 1.6 give 0.375 + 0.45 + 0.175 + 0.2 = 1.2.
        /// </summary>
        private void Calcul_Performance_Pleine_Charge()
        {
            double a, b;

            a = (1 - m_CTheta_Av);
            b = (1 - m_CTheta_Am);

            m_GUE_pc = a * b * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                        + a * (m_CTheta_Am) * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                        + (m_CTheta_Av) * b * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                        + (m_CTheta_Av) * (m_CTheta_Am) * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Same weights and indices as the GUE interpolation, applied to the absorbed gas power
        /// matrix.
        /// </summary>
        private void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            double a, b;

            a = (1 - m_CTheta_Av);
            b = (1 - m_CTheta_Am);

            m_Pgaz_Cons_pc = a * b * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                + a * (m_CTheta_Am) * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                + (m_CTheta_Av) * b * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                + (m_CTheta_Av) * (m_CTheta_Am) * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Same interpolation on the auxiliary power matrix. The result caps the part-load
        /// auxiliary power.
        /// </summary>
        private void Calcul_Puissance_Auxiliaire_Pleine_Charge()
        {
            double a, b;

            a = (1 - m_CTheta_Av);
            b = (1 - m_CTheta_Am);

            m_Paux_pc = a * b * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                        + a * (m_CTheta_Am) * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                        + (m_CTheta_Av) * b * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                        + (m_CTheta_Av) * (m_CTheta_Am) * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Above m_LRcontmin, the machine modulates continuously and its efficiency falls linearly
        /// with load. At or below it, the machine cycles at m_LRcontmin. Start-up and standby
        /// losses then add to the gas used.
        /// </summary>
        private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
        {
            double lLR_cycl = 0.0;

            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // Example: GUE_pc 1.4, CCP_LRcontmin 0.9 and LRcontmin 0.3 give 1.4 * (-0.1) / 0.7 =
            // -0.2.
            m_Acont = m_GUE_pc * (m_CCP_LRcontmin - 1.0) / (1.0 - m_LRcontmin); ///1112

            if (m_LR > m_LRcontmin)
            {
                // The correction is 1 at full load and equals m_CCP_LRcontmin at m_LRcontmin. With
                // the figures above, LR 0.65 gives 1 - 0.142857 * 0.35 = 0.95.
                m_Ccp_LR = 1.0 + m_Acont / m_GUE_pc * (1.0 - m_LR); ///1113

                m_Pgaz_LR = m_Pfou_LR / (m_Ccp_LR * m_GUE_pc); ///1115

                m_Pgazma = 0; ///1116
            }
            else
            {
                // Share of time spent running at m_LRcontmin. Example: LR 0.15 with LRcontmin 0.3
                // gives 0.5.
                lLR_cycl = m_LR / m_LRcontmin; //(1111)

                m_Un_Sur_Tcyc = lLR_cycl * (1.0 - lLR_cycl) / m_Dfou0; ///111

                // By the way m_Acont is built, this equals m_CCP_LRcontmin whenever m_GUE_pc is
                // non-zero.
                m_Ccp_LRcontmin = 1.0 + m_Acont / m_GUE_pc * (1.0 - m_LRcontmin); /// 1114

                m_Pgaz_LRcontmin = aRat_puiDispo * m_Pfou_pc * LRcontmin/ (m_Ccp_LRcontmin * m_GUE_pc); ///1115

                m_Pgaz_LR = m_Pgaz_LRcontmin * lLR_cycl; ///1116

                // Cycling adds start-up gas, proportional to m_Deq times the cycle frequency, plus
                // standby losses over the off share 1 - lLR_cycl.
                m_Pgazma = m_Pgaz_LRcontmin * m_Deq * m_Un_Sur_Tcyc + m_Pertes / m_Rdt_Comp * (1.0 - lLR_cycl); ///1117
            }

            m_Pgaz_Cons_LR = m_Pgazma + m_Pgaz_LR; ///1118

            // Effective GUE once the cycling extra is included. It is lower than the steady-state
            // value whenever m_Pgazma is positive.
            m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR; ///1119

            // Runs last because the auxiliary formula reads the m_LR set by the initialisation
            // above.
            Calcul_Puissance_Auxiliaire_Charge_Partielle(aRat_puiDispo);
        }

        private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo = 1.0)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // Example: LR 0.5 and Dfou0 2 give 0.25 / 2 = 0.125.
            m_Un_Sur_Tcyc = m_LR * (1.0 - m_LR) / m_Dfou0; ///1121

            // Without modulation, gas use is the full-load absorbed power scaled by the load
            // ratio.
            m_Pgaz_LR = aRat_puiDispo * m_Pgaz_Cons_pc * m_LR; ///1122

            m_Pgazma = aRat_puiDispo * m_Pgaz_Cons_pc * m_Deq * m_Un_Sur_Tcyc + m_Pertes / m_Rdt_Comp * (1.0 - m_LR); ///1123

            m_Pgaz_Cons_LR = m_Pgazma + m_Pgaz_LR; ///1124

            m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR; ///1125

            Calcul_Puissance_Auxiliaire_Charge_Partielle(aRat_puiDispo);
        }
        #endregion

        #region Méthodes protected

        public override void Init_Variables()
        {
            // Base fields are reset first, then this class's per-step results. The part-load and
            // zero-load paths rely on m_LR and m_Pfou_LR starting at 0.
            base.Init_Variables();

            m_Pfou_LR   = 0;
            m_LR        = 0;
            m_Pfou_pc   = 0;
            Qreqact     = 0;
            m_Pgaz_LR   = 0;
            m_Pgaz_Cons_LR = 0;
            m_Phi_Rejet = 0;
        }

        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            // Output is capped by the available share of full-load output. The ratio uses the
            // gross output, so a temperature cut that sets m_Pfou_pc to 0 also gives LR 0.
            // Example: Qreqact 6, ratio 1, both outputs 10 give Pfou_LR 6 and LR 0.6.
            m_Pfou_LR = Math.Min(Qreqact, aRat_puiDispo * m_Pfou_pc); ///1110 or // 131

            m_LR = m_Pfou_LR / (aRat_puiDispo * m_Pfou_pc_Brut); ///1110 or 131
        }

        private void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
        {
            // On the zero-load path m_LR is still 0 from Init_Variables. The auxiliary power is
            // then aRat_puiDispo * min(m_Paux_pc, m_Paux0).
            Calcul_Puissance_Auxiliaire_Charge_Partielle(aRat_puiDispo);
        }

        private void Calcul_Puissance_Auxiliaire_Charge_Partielle(double aRat_puiDispo)
        {
            // Auxiliary power rises linearly from m_Paux0 at zero load to m_Paux_pc at m_LRcontmin
            // and is capped above that. Example: Paux0 0.1, Paux_pc 0.5, LR 0.15, LRcontmin 0.3
            // give 0.1 + 0.4 * 0.5 = 0.3.
            m_Paux = aRat_puiDispo * Math.Min(m_Paux_pc, m_Paux0 + (m_Paux_pc - m_Paux0) * m_LR / m_LRcontmin);
        }

        private void Calcul_Pertes()
        {
            // Losses equal m_Pertes_40deg at an ambient of 20 and fall linearly to zero at 60.
            m_Pertes = m_Pertes_40deg * (60.0 - Theta_amb) / 40.0;
        }

        protected virtual void Calcul_Performance_Charge_Partielle(double aRat_puiDispo = 1.0)
        {
            // Cacul du taux de charge réel
            if (m_Pfou_pc == 0)
            {
                // With no full-load output, the load ratio and maximum power are zero, which
                // avoids dividing by zero below.
                m_Taux_Charge = 0;
                m_Pmax = 0;
            }
            else
            {
                m_Taux_Charge = m_Pfou_LR / (aRat_puiDispo * m_Pfou_pc); /// (137)
                m_Pmax = aRat_puiDispo * m_Pfou_pc;
            }

            // The selected part-load method runs only when there is both output capacity and
            // demand. Otherwise only the auxiliary power is set.
            if (m_Pfou_pc != 0 && Qreqact != 0)
            {
                m_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            }
            else
            {
                Calcul_Performance_Charge_Nulle(aRat_puiDispo);
            }
        }

        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // Every per-unit result is multiplied by Data.Rdim. Example: Rdim 3, Qreqact 6 and
            // Pfou_LR 4 give Q_fou 12 and Q_rest 6.
            m_Eta_eff = m_GUE_LR;
            m_Waux_Pro = Data.Rdim * m_Paux;
            m_Q_fou = Data.Rdim * m_Pfou_LR;
            m_Q_rest = Data.Rdim * (Qreqact - m_Pfou_LR);
            m_Q_cons = Data.Rdim * m_Pgaz_Cons_LR;

            // Called after the outputs are stored, so an override can read the final values.
            Calcul_Rat_Fonct_ECS();
        }
        #endregion

        #region Méthodes internes

        /// <summary>
        /// Design pattern template.
        /// </summary>
        /// <param name="aQreq"></param>
        internal void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo = 1.0)
        {
            // Later steps work per unit. Calcul_Puissance_Fournie_Pleine_Charge, however, still
            // receives the undivided aQreq.
            Qreqact= aQreq / Data.Rdim; //(000)

            Calcul_Theta_Amont(); //(132)

            // Losses must be known before the part-load step, which reads m_Pertes.
            Calcul_Pertes(); //(1118)

            Calcul_Theta_Aval(aTheta_aval); //(133)

            // The interpolation coefficients and indices must be set before the three matrix
            // lookups that follow.
            Calcul_Coefficients_interpolation(aTheta_aval); //(134)

            Calcul_Performance_Pleine_Charge(); //(135)

            Calcul_Puissance_Absorbee_Pleine_Charge(); //(136)

            Calcul_Puissance_Auxiliaire_Pleine_Charge();

            // The hook comes after the absorbed gas power is known, because derived classes build
            // m_Pfou_pc from m_Pgaz_Cons_pc and m_GUE_pc.
            Calcul_Puissance_Fournie_Pleine_Charge(aQreq, aTheta_aval, aRat_puiDispo);

            // Reads m_Pfou_pc and m_Pfou_pc_Brut from the hook. Calcul_Rejet then uses the
            // part-load gas and output computed here.
            Calcul_Performance_Charge_Partielle(aRat_puiDispo); //(1110)

            Calcul_Rejet(); //(1126)
        }
        #endregion
    }
}
