using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Eex.Meteo;
using System;
using System.Linq;
using RT2012.Extensions;

namespace COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT
{
    /// <summary>
    /// Single-service gas heat pump model: full-load values are bilinearly interpolated from
    /// matrices indexed by downstream and upstream temperature, then corrected for part load
    /// according to how the burner operates.
    /// </summary>
    abstract class COMETH_Generateur_Thermodynamique_Gaz_MonoPoste : COMETH_Generateur_Thermodynamique_MonoPoste
    {
        #region Champs

        delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle();
        D_Calcul_Performance_Charge_Non_Nulle_Partielle m_Calcul_Performance_Charge_Non_Nulle_Partielle;

        double m_Pertes;

        protected double m_Pn_Gen;
        protected double[,] m_Matrice_Puissance_Auxi_Pleine_Charge;
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;
        protected double[,] m_Matrice_Performances;
        protected E_Type_Lim_T m_Type_Lim_T;
        protected E_Fonctionnement_Bruleur m_Fonctionnement_Bruleur;
        protected double m_LRcontmin;
        protected double m_CCP_LRcontmin;
        protected double m_Deq;
        protected double m_Dfou0;
        protected double m_Taux;
        protected double m_Pabs_Nom;
        private double m_Paux0;
        private double m_Rdt_Comp;
        private double m_Pertes_40deg;

        protected double m_Pabs_pc;
        protected double m_Pgaz_Cons_pc;
        protected double m_Pfou_pc;

        protected double m_GUE_pc;
        protected double m_Paux_pc;

        protected double m_GUE_LR;

        // variables locales à l'équipement
        protected double m_Pfou_pc_Brut;
        protected double m_Pfou_LR;
        protected double m_LR;
        protected double m_Ccp_LR;
        protected double m_Ccp_LRcontmin;
        protected double m_Paux_LR;
        protected double m_Pgaz_Cons_LR;
        protected double m_Pgaz_LR;
        protected double m_Pgaz_LRcontmin;
        protected double m_Pgazma;
        protected double m_Acont;
        protected double m_Un_Sur_Tcyc;
        protected bool m_echangeur_eau_fumees;

        #endregion


        //Constructeur
        public COMETH_Generateur_Thermodynamique_Gaz_MonoPoste(COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste aGenerateur_Thermodynamique_Gaz_MonoService,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Thermodynamique_Gaz_MonoService, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            // Copy must run first because the burner mode it loads chooses the part-load delegate
            // below.
            Copy(aGenerateur_Thermodynamique_Gaz_MonoService);

            // Délégate pour choisir le type de calcul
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
                // Any other burner mode fails at construction rather than during a time step.
                throw new NotSupportedException("Ce type de fonctionnement du bruleur n'est pas supporté.");
            }
        }

        //Destructeur
        ~COMETH_Generateur_Thermodynamique_Gaz_MonoPoste()
        {
        }


        #region Sorties

        public double[,] Matrice_Puissance_Absorbee_Pleine_Charge { get { return m_Matrice_Puissance_Absorbee_Pleine_Charge; } }

        public double[,] Matrice_Performances { get { return m_Matrice_Performances; } }

        public double Pgaz_Cons_LR { get { return m_Pgaz_Cons_LR; } }

        public double Paux_LR { get { return m_Paux_LR; } }

        #endregion

        #region Propriétés

        public E_Type_Lim_T Type_Lim_T { get { return m_Type_Lim_T; } }

        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur { get { return m_Fonctionnement_Bruleur; } }

        public double LRcontmin { get { return m_LRcontmin; } set { m_LRcontmin = value; } }

        public double CCP_LRcontmin { get { return m_CCP_LRcontmin; } set { m_CCP_LRcontmin = value; } }

        public double Deq { get { return m_Deq; } set { m_Deq = value; } }

        public double Dfou0 { get { return m_Dfou0; } set { m_Dfou0 = value; } }

        public double Taux { get { return m_Taux; } set { m_Taux = value; } }

        public double Pabs_Nom { get { return m_Pabs_Nom; } set { m_Pabs_Nom = value; } }

        public double Pfou_LR { get { return m_Pfou_LR; } }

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
        #endregion

        //Réferences des équipements
        internal double Qreqact { get; private set; }

        void Copy(COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste aGenerateur_Thermodynamique_Gaz)
        {
            // En entrée (champs pour chercher donnée directement en entrée ! ) 
            m_Matrice_Puissance_Auxi_Pleine_Charge = aGenerateur_Thermodynamique_Gaz.Matrice_Puissance_Auxi_Pleine_Charge;
            m_Matrice_Puissance_Absorbee_Pleine_Charge = aGenerateur_Thermodynamique_Gaz.Matrice_Puissance_Absorbee_Pleine_Charge;
            m_Matrice_Performances = aGenerateur_Thermodynamique_Gaz.Matrice_Performances;
            m_Val_Theta_Aval = aGenerateur_Thermodynamique_Gaz.Val_Temp_Aval;

            // Variables locales  
            m_Type_Lim_T = aGenerateur_Thermodynamique_Gaz.Type_Lim_T;
            m_CCP_LRcontmin = aGenerateur_Thermodynamique_Gaz.CCP_LRcontmin;
            m_LRcontmin = aGenerateur_Thermodynamique_Gaz.LRcontmin;
            m_Deq = aGenerateur_Thermodynamique_Gaz.Deq;
            m_Dfou0 = aGenerateur_Thermodynamique_Gaz.Dfou0;
            m_Fonctionnement_Bruleur = aGenerateur_Thermodynamique_Gaz.Fonctionnement_Bruleur;
            m_Paux0 = aGenerateur_Thermodynamique_Gaz.Paux0;
            m_Pabs_Nom = aGenerateur_Thermodynamique_Gaz.Pabs_Nom;
            m_Pn_Gen = aGenerateur_Thermodynamique_Gaz.Pn_Gen;
            m_Pertes_40deg = aGenerateur_Thermodynamique_Gaz.Pertes_40deg;
            m_Rdt_Comp = aGenerateur_Thermodynamique_Gaz.Rdt_Comp;
            m_echangeur_eau_fumees = aGenerateur_Thermodynamique_Gaz.EchangeurEauFumees;
        }

        /// <summary>
        /// Calcul de la puissance fournie à pleine charge
        /// </summary>
        protected virtual void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval)
        {
 
        }

        /// <summary>
        /// Calcul du rejet et du ratio de fonctionnement à l'ECS pour les chaudières Mixtes semi-instantanées
        /// </summary>
        protected virtual void Calcul_Rejet()
        {

        }

        /// <summary>
        /// Calcul le taux de fonctionnement à l'ECS pour les Chaudières Mixtes semi-instantanées avant Jours fériés
        /// </summary>
        internal virtual void Calcul_Rat_Fonct_ECS()
        {

        }

        protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
        {
            base.COMETH_Generateur_OnNewHour(sender, e);
        }

        #region Méthodes de calcul PL

        private void Calcul_Performance_Pleine_Charge()
        {
            // Bilinear weights: with m_CTheta_Av = 0.25 and m_CTheta_Am = 0.5, the four corners
            // get 0.375, 0.375, 0.125 and 0.125.
            double cThetaAv_2 = 1 - m_CTheta_Av;
            double cThetaAm_2 = 1 - m_CTheta_Am;

            // Performance à pleine charge
            m_GUE_pc = cThetaAv_2 * cThetaAm_2 * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] + cThetaAv_2 * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] + m_CTheta_Av * cThetaAm_2 * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] + m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            double cThetaAv_2 = 1 - m_CTheta_Av;
            double cThetaAm_2 = 1 - m_CTheta_Am;

            m_Pgaz_Cons_pc = cThetaAv_2 * cThetaAm_2 * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] + cThetaAv_2 * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] + m_CTheta_Av * cThetaAm_2 * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] + m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Calcul_Puissance_Auxiliaire_Pleine_Charge()
        {
            double cThetaAv_2 = 1 - m_CTheta_Av;
            double cThetaAm_2 = 1 - m_CTheta_Am;

            m_Paux_pc = cThetaAv_2 * cThetaAm_2 * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] + cThetaAv_2 * m_CTheta_Am * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] + m_CTheta_Av * cThetaAm_2 * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] + m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        #endregion

        #region Méthodes de calcul des Performances à Charge partielle 

        /// <summary>
        /// Calcul des performances à charge partielle en mode continu et cycle marche arrêt du bruleur
        /// </summary>
        private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu()
        {
            double lCzam = 0;

            // on Initialise
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle();

            // Slope of the part-load coefficient between full load (coefficient 1) and LRcontmin
            // (coefficient CCP_LRcontmin); LRcontmin must not equal 1.
            m_Acont = m_GUE_pc * (m_CCP_LRcontmin - 1) / (1 - m_LRcontmin);

            // Fonctionnement du bruleur en mode continu
            if (m_LR > m_LRcontmin)
            {
                //Calcul de l'EER à charge partielle
                m_Ccp_LR = 1 + m_Acont / m_GUE_pc * (1 - m_LR);

                // Calcul de la puissance instantanée absorbée en charge partielle
                m_Pgaz_LR = m_Pfou_LR / (m_Ccp_LR * m_GUE_pc);
                m_Pgazma = 0;
            }
            // Fonctionnement du bruleur en cycle
            else
            {
                // Below the minimum continuous load the burner cycles; lCzam is the share of time
                // on at LRcontmin, e.g. LR 0.1 with LRcontmin 0.3 gives 1/3.
                lCzam = m_LR / m_LRcontmin;
                // Cycle frequency peaks at lCzam = 0.5 and falls to zero at 0 and 1; Dfou0 must be
                // non-zero.
                m_Un_Sur_Tcyc = lCzam * (1 - lCzam) / m_Dfou0;

                // Calcul de la puissance instantanée absorbée à charge minimale de fonctionnement du bruleur
                m_Ccp_LRcontmin = 1 + m_Acont / m_GUE_pc * (1 - m_LRcontmin);
                m_Pgaz_LRcontmin = m_Pfou_pc * LRcontmin / (m_Ccp_LRcontmin * m_GUE_pc);

                // Calcul de la puissance instantanée absorbée en charge partielle
                m_Pgaz_LR = m_Pgaz_LRcontmin * lCzam;
                // Cycling penalty: start-up losses proportional to the cycle frequency, plus
                // standby losses over the off share of the time.
                m_Pgazma = m_Pgaz_LRcontmin * m_Deq * m_Un_Sur_Tcyc + m_Pertes / m_Rdt_Comp * (1 - (lCzam));
            }
            m_Pgaz_Cons_LR = m_Pgazma + m_Pgaz_LR;

            // Calcul du rendement global à charge partielle
            m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR;

            Calcul_Puissance_Auxiliaire_Charge_Partielle();
        }

        /// <summary>
        /// Calcul des performances à charge partielle en cycle marche arrêt du bruleur
        /// </summary>
        private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret()
        {
            // on initialise
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle();

                // Here LR itself is the on-time share, with cycling down to zero load rather than
                // down to LRcontmin.
                m_Un_Sur_Tcyc = m_LR * (1 - m_LR) / m_Dfou0;

                m_Pgaz_LR = m_Pgaz_Cons_pc * m_LR;
                m_Pgazma = m_Pgaz_Cons_pc * m_Deq * m_Un_Sur_Tcyc + (m_Pertes / m_Rdt_Comp) * (1 - m_LR);

            m_Pgaz_Cons_LR = m_Pgazma + m_Pgaz_LR;

            m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR;

            Calcul_Puissance_Auxiliaire_Charge_Partielle();
        }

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

        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle()
        {
            // correction car quand Qreq < Pfou_pc_1 => Taux de charge =1
            // alors que Pfou_LR(T°aval courante * Pfou_pc (T°aval +0.5) ne correspondent pas ds 3% des cas
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);

            // calcul du taux de charge à l'instant courant
            m_LR = m_Pfou_LR / m_Pfou_pc_Brut;
        }
 
        private void Calcul_Performance_Charge_Nulle()
        {
            Calcul_Puissance_Auxiliaire_Charge_Partielle();
        }

        //Calcul de Paux à charge partielle
        private void Calcul_Puissance_Auxiliaire_Charge_Partielle()
        {
            // Auxiliary power rises linearly from Paux0 at zero load to Paux_pc at LRcontmin and
            // is capped there.
            m_Paux_LR = Math.Min(m_Paux_pc, m_Paux0 + (m_Paux_pc - m_Paux0) * m_LR / m_LRcontmin);
        }

        //Calcul des pertes de la chaudière à tau = 0
        private void Calcul_Pertes()
        {
            // Losses scale from the 40 K reference value: at an ambient of 20 °C the factor is (60
            // - 20) / 40 = 1.
            m_Pertes = m_Pertes_40deg * (60 - Theta_amb) / 40;
        }

        //Calcul des performances à charge partielle
        private void Calcul_Performance_Charge_Partielle(double aTheta_aval)
        {
            // With no full-load power or no demand, only auxiliaries are calculated, which avoids
            // dividing by zero.
            if (m_Pfou_pc != 0 && Qreqact != 0)
                m_Calcul_Performance_Charge_Non_Nulle_Partielle();
            else
                Calcul_Performance_Charge_Nulle();
        }

        #endregion

        /// <summary>
        /// Calcul, Fusion, et mise à disposition des résultats en sortie de générateur
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            if (m_Pfou_pc == 0)
            {
                // Zero full-load power gives a load rate of 0 here, unlike the reversible class.
                m_Taux_Charge = 0;
            }
            else
                m_Taux_Charge = m_Pfou_LR / m_Pfou_pc;

            m_Eta_eff = m_GUE_LR;
            m_Waux_Pro = m_Paux_LR * Data.Rdim;
            m_Q_fou = Data.Rdim * m_Pfou_LR;
            m_Pmax = m_Pfou_pc;
            m_Q_rest = Data.Rdim * (Qreqact - m_Pfou_LR);
            m_Q_cons = Data.Rdim * m_Pgaz_Cons_LR;

            Calcul_Rat_Fonct_ECS();
        }

        /// <summary>
        /// The order matters: temperatures and losses come first, then the interpolation
        /// coefficients used by the full-load methods, then full load, then part load, which uses
        /// Pfou_pc, then the discharge.
        /// </summary>
        internal void Calcul_Differencie(double aQreq, double aTheta_aval)
        {
            // on travaille avec les grandeurs du bloc
            Qreqact = aQreq / Data.Rdim;   //debit de chaleur requis

            //Calcul de la temperature d'entrée du bloc
            Calcul_Theta_Amont();

            //Calcul des pertes du bloc
            Calcul_Pertes();

            //Calcul de la température de sortie en prenant en compte le débit utile de chaleur
            Calcul_Theta_Aval(aTheta_aval);

            //Calcul des paramètres d'interpolation liés à la temperature de sortie de l'eau
            Calcul_Coefficients_interpolation(aTheta_aval);

            //Calcul de la "performance à pleine charge" de la chaudière
            Calcul_Performance_Pleine_Charge();

            //Calcul de la puissance absorbée du bloc à pleine charge
            Calcul_Puissance_Absorbee_Pleine_Charge();

            //Calcul de la puissance de service du bloc à pleine charge
            Calcul_Puissance_Auxiliaire_Pleine_Charge();

            //Calcul de la puissance fournie en fonction du mode de chauffage utilisé
            Calcul_Puissance_Fournie_Pleine_Charge(aQreq, aTheta_aval);

            //Calcul des performances à charge partielle
            Calcul_Performance_Charge_Partielle(aTheta_aval);

            // Calcul du rejet
            Calcul_Rejet();
        }
    }
}
