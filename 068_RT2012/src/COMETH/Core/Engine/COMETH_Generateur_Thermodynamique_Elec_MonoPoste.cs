// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Thermodynamique_Elec_MonoPoste.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using COMETH.Moteur.Gen.Generateur;
namespace COMETH
{
    #region Références aux espaces de noms

    using System;
    using System.Xml.Serialization;

    #endregion

    /// <summary>
    /// Classe COMETH_Generateur_Thermodynamique_Elec_MonoPoste
    /// </summary>
    /// <remarks>
    /// Correspond au modèle Algo_Rt dans la première version de la méthodologie CoMETh
    /// </remarks>>
    public abstract class COMETH_Generateur_Thermodynamique_Elec_MonoPoste : COMETH_Generateur_Thermodynamique_MonoPoste
    {

        #region Types nichés
        /// <summary>
        /// Design Pattern STRATEGY
        /// </summary>
        /// <param name="aRat_puiDispo"></param>
        private delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);
        #endregion

        #region Attributs privés
        /// <summary>
        /// Design Pattern STRATEGY
        /// </summary>
        private D_Calcul_Performance_Charge_Non_Nulle_Partielle Calcul_Performance_Charge_Non_Nulle_Partielle;
        #endregion

        #region Attributs protected

        /// <summary>
        /// Puissance utile nominale du générateur
        /// </summary>
        protected double m_Pn_Gen;

        /// <summary>
        /// Matrice représentant la puissance absorbée instantanée en pleine charge pour chaque point de fonctionnement du système.
        /// </summary>
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;

        /// <summary>
        /// Matrice représentant les performances instantanées pleine charge
        /// pour chaque point de fonctionnement du système.
        /// </summary>
        protected double[,] m_Matrice_Performances;

        /// <summary>
        /// Indicateur type de limitation en température.
        /// Cette information valant 0 ou 1.
        /// </summary>
        protected E_Type_Lim_T m_Type_Lim_T;

        /// <summary>
        /// Indicateur de fonctionnement du compresseur
        /// Cette information valant 0 ou 1
        /// </summary>
        protected E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur;

        /// <summary>
        /// Taux de charge minimal de contrôle de la capacité
        /// </summary>
        protected double m_LRcontmin;

        /// <summary>
        /// COP en charge minimale de contrôle de la capacité
        /// </summary>
        protected double m_CCP_LRcontmin;

        /// <summary>
        /// Paramètre k fonction du système apposant l'équation de la dépression de modulation
        /// </summary>
        protected double m_Deq;

        /// <summary>
        /// Paramètre k fonction du système apposant l'équation de la dépression de modulation
        /// </summary>
        protected double m_Dfou0;

        /// <summary>
        /// Puissance auxiliaire à pleine charge en condition standard EN14511 à - 3°C
        /// </summary>
        protected double m_Waux_0;

        /// <summary>
        /// Puissance absorbée nominale en condition standard EN14511 à 7°C
        /// </summary>
        protected double m_Pabs_Nom;

        /// <summary>
        /// Puissance absorbée.
        /// </summary>
        protected double m_Pabs_pc;

        /// <summary>
        /// Puissance utile instantanée en pleine charge.
        /// </summary>
        protected double m_Pfou_pc;

        /// <summary>
        /// Puissance fournie brute instantanée à pleine charge
        /// </summary>
        protected double m_Pfou_pc_brut;

        /// <summary>
        /// Puissance utile instantanée limitée à pleine charge
        /// </summary>
        protected double m_Pfou_pc_lim;

        /// <summary>
        /// Puissance compresseur instantanée à pleine charge
        /// </summary>
        protected double m_Pcomp_pc;

        /// <summary>
        /// Puissance fournie en charge partielle
        /// </summary>
        protected double m_Pfou_LR;

        /// <summary>
        /// Taux de charge du générateur
        /// </summary>
        protected double m_LR;

        /// <summary>
        /// COP en charge partielle inférieure ou égale à la charge minimale de contrôle de la capacité
        /// </summary>
        protected double m_Ccp;

        /// <summary>
        /// Puissance compresseur en charge partielle
        /// </summary>
        protected double m_Pcomp_LR;

        /// <summary>
        ///  Puissance compresseur≤LRcontmin en charge partielle (fonctionnement en marche)
        /// </summary>
        protected double m_Pcomp_LRcontmin;

        /// <summary>
        /// Puissance consommée instantanée en charge partielle
        /// </summary>
        protected double m_Pcons;

        /// <summary>
        /// Puissance compresseur en charge partielle (fonctionement en arrêt)
        /// </summary>
        protected double m_Pcompma_LR;

        /// <summary>
        /// Taux de charge du générateur cycle
        /// </summary>
        protected double m_LR_cycl;

        /// <summary>
        /// COP à LRcontmin avec prise en compte de la puissance auxiliaire
        /// </summary>
        protected double m_CCP_LRcontmin_net;

        /// <summary>
        /// COP à LR (avec prise en compte aux) sera utilisé pour le piltotage
        /// </summary>
        protected double m_COP_LR_net;

        /// <summary>
        /// Puissance absorbée instantanée en charge partielle avec prise en compte de la puissance auxiliaire
        /// </summary>
        protected double m_Pabs_LR;

        /// <summary>
        /// COP pleine charge
        /// </summary>
        protected double m_COP_pc;

        /// <summary>
        /// COP en pleine charge avec prise en compte de puissance auxiliaire
        /// </summary>
        protected double m_COP_pc_net;
        #endregion

        #region Constructeur

        /// <summary>
        /// Créée une nouvelle instance de COMETH_Generateur_Thermodynamique_Elec_MonoPoste
        /// </summary>
        protected COMETH_Generateur_Thermodynamique_Elec_MonoPoste(COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aGenerateur_Thermodynamique_Algo_RT, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr) : base(aGenerateur_Thermodynamique_Algo_RT,aData_Sortie_Generateur,aPos_Gen, aId_raccord_gnr)
        {
            // Copy must run first, because it loads Waux_0 and the compressor mode used just
            // below.
            Copy(aGenerateur_Thermodynamique_Algo_RT);

            // Starting auxiliary power is Waux_0 = Taux × Pabs_Nom, for example 0.05 × 4 = 0.2.
            m_Paux = m_Waux_0;

            // Any other compressor mode throws at construction rather than during the hourly run.
            if (m_Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur) ///1116
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
            }
            else if (m_Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
            }
            else
            {
                throw new NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
            }
        }
        #endregion

        #region Accesseurs publiques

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

        public E_Type_Lim_T Type_Lim_T 
        { 
            get
            {
                return m_Type_Lim_T;
            }
        }

        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur
        {
            get
            {
                return m_Fonctionnement_Compresseur;
            }
            set
            {
                m_Fonctionnement_Compresseur = value;
            }
        }

        /// <summary>
        /// Taux de charge minimal de contrôle de la capacité
        /// </summary>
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

        /// <summary>
        /// COP en charge minimale de contrôle de la capacité
        /// </summary>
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


        /// <summary>
        /// Paramètre k fonction du système apposant l'équation de la dépression de modulation
        /// </summary>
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

        /// <summary>
        /// Paramètre k fonction du système apposant l'équation de la dépression de modulation
        /// </summary>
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

        /// <summary>
        /// Puissance auxiliaire en condition standard EN14511 à -3°C
        /// </summary>
        public double Waux_0
        {
            get
            {
                return m_Waux_0;
            }
            set
            {
                m_Waux_0 = value;
            }
        }

        /// <summary>
        /// Puissance absorbée nominale en condition standard EN14511 à 7°C
        /// </summary>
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

        /// <summary>
        /// Puissance absorbée à charge partielle.
        /// </summary>
        public double Pabs_LR
        {
            get
            {
                return m_Pabs_LR;
            }
        }

        /// <summary>
        /// Puissance utile fournie par l'emetteur de chaleur à chage partielle.
        /// </summary>
        public double Pfou_LR
        {
            get
            {
                return m_Pfou_LR;
            }
        }

        /// <summary>
        /// Puissance fournie brute instantanée à pleine charge
        /// </summary>
        public double Pfou_pc_brut
        {
            get
            {
                return m_Pfou_pc_brut;
            }
        }

        /// <summary>
        /// Puissance fournie instantanée à pleine charge
        /// </summary>
        public double Pfou_pc
        {
            get
            {
                return m_Pfou_pc;
            }
        }

        /// <summary>
        /// Besoin en énergie du gnérateur dimensionné.
        /// </summary>
        internal double Qreqact /// en kWh
        {
            get;
            private set;
        }

        /// <summary>
        /// COP pleine charge
        /// </summary>
        public double COP_pc
        {
            get
            {
                return m_Ccp;
            }
        }
        #endregion

        #region Méthodes privées

        /// <summary>
        /// Copie les informations données en entrée du générateur thermodynamique au niveau MonoPoste.
        /// </summary>
        /// <param name="aGenerateur_Thermodynamique_Algo_RT"></param>
        private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aGenerateur_Thermodynamique_Algo_RT)
        {
            m_Matrice_Puissance_Absorbee_Pleine_Charge = aGenerateur_Thermodynamique_Algo_RT.Matrice_Puissance_Absorbee_Pleine_Charge;
            m_Matrice_Performances = aGenerateur_Thermodynamique_Algo_RT.Matrice_Performances;
            m_Type_Lim_T = aGenerateur_Thermodynamique_Algo_RT.Type_Lim_T;
            m_CCP_LRcontmin = aGenerateur_Thermodynamique_Algo_RT.CCP_LRcontmin;
            m_LRcontmin = aGenerateur_Thermodynamique_Algo_RT.LRcontmin;
            m_Deq = aGenerateur_Thermodynamique_Algo_RT.Deq;
            m_Dfou0 = aGenerateur_Thermodynamique_Algo_RT.Dfou0;
            m_Fonctionnement_Compresseur = aGenerateur_Thermodynamique_Algo_RT.Fonctionnement_Compresseur;
            m_Pabs_Nom = aGenerateur_Thermodynamique_Algo_RT.Pabs_Nom;
            // Waux_0 is derived from the input ratio Taux and Pabs_Nom rather than read directly.
            m_Waux_0 = aGenerateur_Thermodynamique_Algo_RT.Taux * m_Pabs_Nom;
            m_Pn_Gen = aGenerateur_Thermodynamique_Algo_RT.Pn_Gen;
            m_Pmax = m_Pn_Gen;
        }

        protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
        {
            base.COMETH_Generateur_OnNewHour(sender, e);
        }

        /// <summary>
        /// Both temperatures must be known before the interpolation coefficients, which the derived
        /// final step then uses.
        /// </summary>
        private void Calcul_Performance_Pleine_Charge(double aTheta_aval)
        {
            Calcul_Theta_Amont();

            Calcul_Theta_Aval(aTheta_aval);

            Calcul_Coefficients_interpolation(aTheta_aval);

            Calcul_Performance_Pleine_Charge_Final();
        }

        /// <summary>
        /// Calcul de la méthode lorsque le niveau de charge est non nulle et montée. 
        /// </summary>
        /// <returns></returns>
        protected virtual void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
        {
            // The part-load formulas run only when both full-load output and demand are non-zero.
            // Otherwise only auxiliary and absorbed power are set.
            if (m_Pfou_pc != 0 && Qreqact != 0)
            {
                Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            }
            else
            {
                Calcul_Performance_Charge_Nulle(aRat_puiDispo);
            }
        }

        /// <summary>
        /// póle de méthode pour le calcul du rejet.
        /// </summary>
        protected virtual void Calcul_Rejet()
        {

        }


        internal virtual void Calcul_Rat_Fonct_ECS()
        {

        }

        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo = 1.0)
        {
            // Full-load compressor power is absorbed power minus auxiliary power, scaled by
            // aRat_puiDispo.
            m_Pcomp_pc = aRat_puiDispo * (m_Pabs_pc - m_Paux);

            // Delivered output is demand capped at net full-load output, and LR is measured
            // against gross output. Example: Qreqact = 3, m_Pfou_pc = 5 and m_Pfou_pc_brut = 6
            // give 3 and LR = 0.5. A zero gross output gives infinity or NaN.
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc); ///18

            m_LR = m_Pfou_LR / m_Pfou_pc_brut; ///18
        }

        private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo = 1.0)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // A value below 1 means the compressor cycles at LRcontmin for this fraction of the
            // hour.
            m_LR_cycl                   = m_LR / m_LRcontmin; ///34
            // COP on compressor power only, with auxiliaries excluded. A zero m_Pcomp_pc gives
            // infinity or NaN.
            m_COP_pc_net                = m_Pfou_pc_brut / m_Pcomp_pc; ///35

            // Rebases CCP_LRcontmin onto compressor power alone; with no auxiliary power it equals
            // CCP_LRcontmin. Example: LRcontmin = 0.5, m_Pabs_pc = 2, m_Paux = 0.2, CCP_LRcontmin
            // = 0.9 and aRat_puiDispo = 1 give 0.81 / 0.82 ≈ 0.988. The denominator is zero when
            // LRcontmin × m_Pabs_pc equals CCP_LRcontmin × m_Paux.
            m_CCP_LRcontmin_net         = m_LRcontmin * m_Pcomp_pc *m_CCP_LRcontmin / (m_LRcontmin*aRat_puiDispo*m_Pabs_pc - m_CCP_LRcontmin*aRat_puiDispo*m_Paux); ///36

            // An LR equal to LRcontmin takes this branch. At that point both branches give the
            // same compressor power and zero cycling power, so the result is continuous across the
            // threshold.
            if (m_LR >= m_LRcontmin)
            {
                // Guards the division by 1 - LRcontmin. At or above 1, the correction is constant.
                if (m_LRcontmin < 1.0)
                {
                    // Net COP runs linearly from m_COP_pc_net at LR = 1 to m_COP_pc_net ×
                    // m_CCP_LRcontmin_net at LRcontmin. Example: a factor of 0.9 with LRcontmin =
                    // 0.4 and LR = 0.7 gives 1 - 0.1 × 0.5 = 0.95 times m_COP_pc_net.
                    m_COP_LR_net = m_COP_pc_net * (1.0 + (m_CCP_LRcontmin_net - 1.0) * ((1.0 - m_LR) / (1.0 - m_LRcontmin))); ///38
                }
                else
                {
                    m_COP_LR_net = m_COP_pc_net * m_CCP_LRcontmin_net;///38
                }
                m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net; ///39
                m_Pcompma_LR = 0; ///310
            }
            else //cycl
            {
                // Compressor power while running at LRcontmin.
                m_Pcomp_LRcontmin = m_Pfou_pc_brut * m_LRcontmin / (m_COP_pc_net * m_CCP_LRcontmin_net); ///311

                // This equals m_Pcomp_LRcontmin × LR / LRcontmin, i.e. it is scaled by m_LR_cycl.
                // LR = 0.2 with LRcontmin = 0.4 halves it.
                m_Pcomp_LR = m_Pcomp_LRcontmin * (1.0 -(m_LRcontmin - m_LR)/m_LRcontmin); /// 312

                // Cycling power is zero when m_LR_cycl is 0 or 1 and largest at 0.5. m_Dfou0 must
                // be non-zero.
                m_Pcompma_LR = m_Pcomp_LRcontmin * m_Deq * m_LR_cycl * (1.0 - m_LR_cycl) / m_Dfou0; ///313
            }

            m_Pabs_LR = m_Pcomp_LR + aRat_puiDispo*m_Paux + m_Pcompma_LR;             /// 314
        }

        private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo = 1.0)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // On-off mode cycles over the whole range, so compressor power is proportional to LR.
            // The cycling term peaks at LR = 0.5, where it equals m_Pcomp_pc × m_Deq × 0.25 /
            // m_Dfou0.
            m_Pcomp_LR = m_Pcomp_pc * m_LR; ///315
            m_Pcompma_LR = m_Pcomp_pc * m_Deq * m_LR * (1.0 - m_LR) / m_Dfou0;               ///316
            m_Pabs_LR = m_Pcomp_LR + aRat_puiDispo*m_Paux + m_Pcompma_LR;                ///317
        }

        /// <summary>
        /// Calcul le rendement et la puissance absorbee lorsquer es taux de charge sont nuls.
        /// </summary>
        /// <param name="aRat_puiDispo">Ratio de puissance disponible qui simulera les appoints globaux</param>
        private void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
        {
            // With no demand or no output, only auxiliary power is drawn.
            m_Paux = aRat_puiDispo * m_Waux_0; ///318
            m_Pabs_LR = m_Paux; ///319
        }

        #endregion

        #region Méthodes protected

        /// <summary>
        /// Remet à zéros tous les variables de sortie.
        /// </summary>
        public override void Init_Variables()
        {
            base.Init_Variables();

            m_Pcomp_pc = 0;
            m_Pfou_LR = 0;
            m_LR = 0;
            m_Pfou_pc = 0;
            m_Pabs_LR = 0;
            Qreqact = 0;
            m_Phi_Rejet = 0;
            m_Pcomp_LR = 0;
            m_Pcompma_LR = 0;
        }

        /// <summary>
        /// Derived classes supply the full-load steps. The part-load step reads m_Pfou_pc,
        /// m_Pfou_pc_brut and m_Pabs_pc. This class never computes them, so these steps have to
        /// fill them.
        /// </summary>
        protected abstract void Calcul_Performance_Pleine_Charge_Final();

        protected abstract void Calcul_Puissance_Absorbee_Pleine_Charge();

        protected abstract void Calcul_Puissance_Fournie_Pleine_Charge(double aTheta_aval, double aRat_puiDispo);

        /// <summary>
        /// Sealed, so every derived generator reports its results the same way. Per-unit powers are
        /// multiplied by Rdim to give totals for the sized generator.
        /// </summary>
        protected sealed override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            if (m_Pfou_pc == 0)
            {
                m_Taux_Charge = 0;
            }
            else
            {
                m_Taux_Charge = m_Pfou_LR / m_Pfou_pc; ///137
            }

            m_Q_cons    = Data.Rdim * m_Pabs_LR; ///319 
            m_Q_fou     = Data.Rdim * m_Pfou_LR; ///420
            // Gives NaN when both output and consumption are zero, and infinity when only
            // consumption is zero.
            m_Eta_eff   = m_Q_fou / m_Q_cons; ///420
            // Demand left unmet; zero when demand is fully covered.
            m_Q_rest    = Data.Rdim * (Qreqact - m_Pfou_LR); ///420

            Calcul_Rat_Fonct_ECS();
        }

        #endregion

        #region Méthodes internes

        protected void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo = 1.0)
        {
            // Demand per unit of the sized generator; for example, 12 with Rdim = 3 gives 4. Rdim
            // must be non-zero.
            Qreqact = aQreq / Data.Rdim; //(118)

            Calcul_Performance_Pleine_Charge(aTheta_aval); //(124)

            Calcul_Puissance_Absorbee_Pleine_Charge(); //(145)

            // Full-load output must be computed before part load, which reads it. Rejection comes
            // last.
            Calcul_Puissance_Fournie_Pleine_Charge(aTheta_aval, aRat_puiDispo); //(210)

            Calcul_Performance_Charge_Partielle(aRat_puiDispo); //(310)

            Calcul_Rejet(); //(311)
        }

        #endregion

    }
}
