using RT2012.Extensions;
using System;
using System.Linq;
using System.ComponentModel.Composition;

namespace BRAROTO_PAC_MG
{
    /// <summary>
    /// Hourly engine for indirect hot-water production. Initialise builds both efficiency matrices
    /// once. Each hour, a Calcul_RecupECS_* call sets Qecs_dispo, and Run_Ecs then limits and
    /// consumes it.
    /// </summary>
    class Production_Indirecte_ECS : Moteur_Object_Base, IMoteur_Generateur, IMoteur_Service_ECS
    {
        //Paramètres de calcul "ECS indirect" (25.7637 et 25.7597)

        private const double Eff_ECS_util_max_ch = 0.15;//16.4136
        /// <summary>
        /// These utility maxima cap the pivot efficiency: 0.15 in heating mode and 0.5 in cooling
        /// mode.
        /// </summary>
        private const double Eff_ECS_util_max_fr = 0.5;//16.7048


        protected double[,] m_Matrice_Eff_ECS_Ch;
        protected double[,] m_Matrice_Eff_ECS_Fr;
        protected double[] m_Val_Theta_Amont_Ch;
        protected double[] m_Val_Theta_Amont_Fr;
        protected double[] m_Val_Theta_Aval_Ch;
        protected double[] m_Val_Theta_Aval_Fr;
        protected double m_Eff_ECS_pc;
        protected double m_LIM_ecs;

        #region Constructeur / destructeur

        public Production_Indirecte_ECS()
            : base()
        {
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        ~Production_Indirecte_ECS()
        {
            this.Q_Cef_Ecs = null;
        }
        #endregion

        #region Accesseurs
        public NORBEMEX_Data_Generateur Data { set; get; }

        protected BRAROTO_PAC_MG_Avec_ECS_Data pData
        {
            // Data must be a BRAROTO_PAC_MG_Avec_ECS_Data; any other type gives null here, and the
            // calls below then fail.
            get { return this.Data as BRAROTO_PAC_MG_Avec_ECS_Data; }
        }


        //////////////////////////////////////////////////////////////////////////////////////////////////////
        // Propriétés internes

        // MATRICES DES EFFICACITEES DE PRODUCTION ECS EN MODE CHAUFFAGE OU REFROIDISSEMENT //
        protected double[,] Matrice_Eff_ECS_Ch
        {
            get { return this.m_Matrice_Eff_ECS_Ch; }
            set { this.m_Matrice_Eff_ECS_Ch = value; }
        }

        protected double[,] Matrice_Eff_ECS_Fr
        {
            get { return this.m_Matrice_Eff_ECS_Fr; }
            set { this.m_Matrice_Eff_ECS_Fr = value; }
        }

        // TEMPERATURES AMONT DES MATRICES EN MODE CHAUFFAGE OU REFROIDISSEMENT //
        protected double[] Val_Theta_Amont_Ch
        {
            get { return this.m_Val_Theta_Amont_Ch; }
            set { this.m_Val_Theta_Amont_Ch = value; }
        }

        protected double[] Val_Theta_Amont_Fr
        {
            get { return this.m_Val_Theta_Amont_Fr; }
            set { this.m_Val_Theta_Amont_Fr = value; }
        }

        // TEMPERATURES AVAL DES MATRICES EN MODE CHAUFFAGE OU REFROIDISSEMENT //
        protected double[] Val_Theta_Aval_Ch
        {
            get { return this.m_Val_Theta_Aval_Ch; }
            set { this.m_Val_Theta_Aval_Ch = value; }
        }

        protected double[] Val_Theta_Aval_Fr
        {
            get { return this.m_Val_Theta_Aval_Fr; }
            set { this.m_Val_Theta_Aval_Fr = value; }
        }


        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return (RT_Types_Fonctionnements_Generateur)3; } }

        public IMoteur_Source_Amont Source_Amont { get; set; }

        public double Theta_amont { set; get; }

        public double Waux_Am { set; get; }

        public double Theta_amb { set; get; }

        //GENERIQUE
        public RT_Types_Energies Id_En_Gen { get { return 0; } }

        public int IdEcs_Seul { set; get; }

        public double Wpompe_ecs { get; protected set; }

        public double Qecs_dispo { get; protected set; }

        
        public double Phi_Rejet { get; protected set; }
        public double Q_fou { get; protected set; }
        public double Eta_eff { get; protected set; }
        public double Qrest { get; protected set; }
        public double Phi_vc { get; protected set; }
        public double Qprelec { get; protected set; }
        public double Waux_Pro { get; protected set; }
        public double Pmax { get; protected set; }
        public double Q_cons { get; protected set; }
        public double Taux_Charge { get; protected set; }

        // ECS //
        public double Pn_Gen_Ecs { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public double R_fonctecs { private set; get; }
        #endregion

        #region Méthodes
        /// <summary>
        /// Matrices and axes are written into the fields through ref; the heating call also changes
        /// the second upstream value of its axis.
        /// </summary>
        public void Initialise()
        {
            // Partie spécifique de l'intialiseur service ECS:
            this.pData.Create_Matrice_Eff_ECS_ch(this.pData.Name,
                                                (int)this.pData.Statut_Prod_ECS_ch,
                                                (int)this.pData.Statut_Eff_ECS_pivot_ch,
                                                this.pData.Eff_ECS_pivot_ch,
                                                Eff_ECS_util_max_ch,
                                                this.pData.Eff_ECS_Ch,
                                                this.pData.Statut_Ch,
                                                ref m_Val_Theta_Amont_Ch,
                                                ref m_Val_Theta_Aval_Ch,
                                                ref m_Matrice_Eff_ECS_Ch,
                                                (int)this.pData.Theta_Aval_Air_Air_Ch,
                                                (int)this.pData.Theta_Amont_Air_Air_Ch,
                                                this.pData.Theta_am_moteur_seul);


            this.pData.Create_Matrice_Eff_ECS_fr(this.pData.Name,
                                                (int)this.pData.Statut_Prod_ECS_fr,
                                                (int)this.pData.Statut_Eff_ECS_pivot_fr,
                                                this.pData.Eff_ECS_pivot_fr,
                                                Eff_ECS_util_max_fr,
                                                this.pData.Eff_ECS_Fr,
                                                this.pData.Statut_Fr,
                                                ref m_Val_Theta_Amont_Fr,
                                                ref m_Val_Theta_Aval_Fr,
                                                ref m_Matrice_Eff_ECS_Fr,
                                                (int)this.pData.Theta_Aval_Air_Air_Fr,
                                                (int)this.pData.Theta_Amont_Air_Air_Fr);
        }


        public void Init_OnNewHour()
        {


            // Hourly reset so that values from the previous hour are not carried over.
            m_Eff_ECS_pc = 0;
            m_LIM_ecs = 0;
            Wpompe_ecs = 0;
        }




        /* Calcul de l'efficacité de récupération en mode chauffage */
        /// <summary>
        /// Calcul en mode chauffage de l'efficacité de production ECS (15.8784; 15.8878)
        /// </summary>
        public void Calcul_RecupECS_Ch(double aQabs, double aTamont, double aTaval)
        {
            //Efficacité des applications de l'ECS
            //=============================================
            //15.8784 : Calcul avec chaînage de l'efficacité en mode chauffage sur la production d'ECS (15.8787)


            int k = 1;
            int l = 1;

            // k and l start at 1 and stop at the last index, so the bracketing pair k-1, k always
            // lies inside the table.
            int nbColLigne = m_Val_Theta_Aval_Ch.Length - 1;
            int nbColColonne = m_Val_Theta_Amont_Ch.Length - 1;

            while ((aTaval > m_Val_Theta_Aval_Ch[k])
                    && k < nbColLigne)
                k++;

            while (aTamont > m_Val_Theta_Amont_Ch[l] && l < nbColColonne) // condition comprise entre une ligne et une colonne
                l++;

            //15.8884 : Calcul des poids affectés à la ligne 
            double alpha2_ecs = (Math.Max(Math.Min(aTaval, m_Val_Theta_Aval_Ch[nbColLigne]), m_Val_Theta_Aval_Ch[0])
                                - m_Val_Theta_Aval_Ch[k - 1]) / (m_Val_Theta_Aval_Ch[k] - m_Val_Theta_Aval_Ch[k - 1]);



            //15.8887 : Calcul des poids affectés aux colonnes
            double alpha3_ecs = (Math.Max(Math.Min(aTamont, m_Val_Theta_Amont_Ch[nbColColonne]), m_Val_Theta_Amont_Ch[0])
                                - m_Val_Theta_Amont_Ch[l - 1]) / (m_Val_Theta_Amont_Ch[l] - m_Val_Theta_Amont_Ch[l - 1]);

            //15.8878 : Efficacité de production d'ECS

            m_Eff_ECS_pc = ((1 - alpha2_ecs) * (1 - alpha3_ecs) * m_Matrice_Eff_ECS_Ch[k - 1, l - 1])
                    + ((1 - alpha2_ecs) * alpha3_ecs * m_Matrice_Eff_ECS_Ch[k - 1, l])
                    + (alpha2_ecs * (1 - alpha3_ecs) * m_Matrice_Eff_ECS_Ch[k, l - 1])
                    + (alpha2_ecs * alpha3_ecs * m_Matrice_Eff_ECS_Ch[k, l]);

            //15.7193 : Ratio disponible des besoins absorbés couverts par la production d'ECS Indirecte

            Qecs_dispo = aQabs * m_Eff_ECS_pc;
        }

        /*Calcul de l'efficacité de récupération en mode refroidissement*/
        /// <summary>
        /// Calcul l'efficacité de production ECS MODE FROID (15.8784)
        /// </summary>
        public void Calcul_RecupECS_Fr(double aQabs, double aTamont, double aTaval)
        {
            // Efficacité des applications de l'ECS
            // mode froid (15.8878)

            int k = 1;
            int l = 1;

            // Same bracketing and clamping as in heating, on the cooling axes of 4 outlet by 5
            // upstream values.
            int nbColLigne = m_Val_Theta_Aval_Fr.Length - 1;
            int nbColColonne = m_Val_Theta_Amont_Fr.Length - 1;

            while ((aTaval > m_Val_Theta_Aval_Fr[k])
                    && k < nbColLigne)
                k++;

            while (aTamont > m_Val_Theta_Amont_Fr[l] && l < nbColColonne) // condition comprise entre une ligne et une colonne
                l++;

            //15.8884 : Calcul des poids affectés à la ligne 
            double alpha2_ecs = (Math.Max(Math.Min(aTaval, m_Val_Theta_Aval_Fr[nbColLigne]), m_Val_Theta_Aval_Fr[0])
                                - m_Val_Theta_Aval_Fr[k - 1]) / (m_Val_Theta_Aval_Fr[k] - m_Val_Theta_Aval_Fr[k - 1]);



            //15.8887 : Calcul des poids affectés aux colonnes
            double alpha3_ecs = (Math.Max(Math.Min(aTamont, m_Val_Theta_Amont_Fr[nbColColonne]), m_Val_Theta_Amont_Fr[0])
                                - m_Val_Theta_Amont_Fr[l - 1]) / (m_Val_Theta_Amont_Fr[l] - m_Val_Theta_Amont_Fr[l - 1]);

            //15.8878 : Efficacité de production ECS
            m_Eff_ECS_pc = ((1 - alpha2_ecs) * (1 - alpha3_ecs) * m_Matrice_Eff_ECS_Fr[k - 1, l - 1])
                    + ((1 - alpha2_ecs) * alpha3_ecs * m_Matrice_Eff_ECS_Fr[k - 1, l])
                    + (alpha2_ecs * (1 - alpha3_ecs) * m_Matrice_Eff_ECS_Fr[k, l - 1])
                    + (alpha2_ecs * alpha3_ecs * m_Matrice_Eff_ECS_Fr[k, l]);

            //15.7193 : Ratio disponible des besoins absorbés couverts par la production d'ECS Indirecte

            Qecs_dispo = aQabs * m_Eff_ECS_pc;
        }

        /// <summary>
        /// Méthode qui calcule un coefficient de limitation ECS (Indirect), pour qu'un générateur
        /// n'envoi pas de l'eau trop "chaude" au niveau du ballon.
        /// </summary>
        public double Limitation_Ech(double aTaval)
        {
            // Above Tecs_max - 5 = 70, nothing is recovered. Below that, the coefficient is (75 -
            // T)/20, capped at 1; for example T = 65 gives 0.5, and T ≤ 55 gives 1.
            if (aTaval > pData.Tecs_max - 5)
            {
                return 0.0;
            }
            else
            {
                return Math.Min(1, Math.Max(0, pData.Tecs_max - aTaval) / (pData.Tecs_max - pData.Taval_ecs_nom));
            }
        }



        //Généralisation des caractéristiques du service ECS aux sous-station de type PAC

        public double Consommation_Pompe_ECS(double aQfou)
        {
            if (aQfou > 0)
                return pData.Ppompe_ECS;
            else
                return 0.0;
        }

        /*Méthode permettant de faire l'appel au calcul de l'efficacité de production ECS*/
        public double Run_Ecs(double aQreq, double aTaval, double aRat_puiDispo)
        {
            // Consumes the Qecs_dispo set by the latest Calcul_RecupECS_* call. It is scaled by
            // the limitation, and the remainder is then cleared so it cannot be delivered twice.
            m_LIM_ecs = Limitation_Ech(aTaval);

            Qecs_dispo = Qecs_dispo * m_LIM_ecs;

            Q_fou = Math.Min(aQreq, Qecs_dispo * aRat_puiDispo);

            // The pump draws its full nominal power in any hour with positive delivery, and none
            // otherwise.
            Wpompe_ecs = Consommation_Pompe_ECS(Q_fou);
            Qecs_dispo = 0;

            return Q_fou;
        }


        #endregion

    }
}
