/*
 * Models the domestic hot water (ECS) duty of an electric thermodynamic generator as a single-duty
 * generator built on Generateur_Thermo_Elec_MonoPoste. Initialise must run after Data is set: it
 * derives the charge rate, the source temperature limits and, through Outils_Prepro_Generateur,
 * the performance and absorbed-power matrices that the later steps interpolate. Each Run_Ecs call
 * clears the outputs, scales the demand to one unit by Rdim and checks the operating limits. It
 * then either runs the full-load and part-load chain or stops with auxiliaries only, and finally
 * scales the results back by Rdim into Q_fou, Q_cons and the electricity entry of Q_Cef_Ecs.
 */
using System;
using System.Linq;
using RT2012.Extensions;

namespace ValreRex
{
    class Generateur_Thermo_Elec_ECS : Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_ECS
    {
        #region Data Choix Utilisateur
        /// <summary>
        /// Charge rate used when the rate's status is Valeur_Par_Defaut.
        /// </summary>
        internal static readonly double Taux_ChEcs_Default = 0.02;
        /// <summary>
        /// Factor applied to a justified charge rate; for example, 0.05 becomes 0.055.
        /// </summary>
        internal static readonly double Taux_Correction = 1.1;
        #endregion

        #region Constantes
        private const double Cpa = 1006; // J/(kg.K)
        /// <summary>
        /// Passed to the matrix builder together with the ECS performance inputs.
        /// </summary>
        private const double COP_util_max_air_exterieur_eau_Ecs = 2.7;
        #endregion

        #region Variables Intermédiaires
        private RT2012.Extensions.Outils_Prepro_Generateur outilPrepro;
        #endregion
        #region Données d'entrées et de sortie + Accesseurs
        private double m_Paux_Ecs;
        #endregion
        #region Données d'entrées et de sortie + Accesseurs

        #region Entrées


        /// <summary>
        /// Auxiliary power of the ECS duty. ValreRex copies it from the heating generator's Paux
        /// during its own Initialise, and the part-load step subtracts it from full-load absorbed
        /// power.
        /// </summary>
        public double Paux_Ecs
        {
            get => m_Paux_Ecs;
            set => m_Paux_Ecs = value;
        }
        #endregion
        #region Sorties
        private int m_IdEcs_Seul;

        private double m_Pn_Gen_Ecs;
        private RT2012.Extensions.RT_Consommations_Energies m_Q_Cef_Ecs;

        private double m_R_fonctecs;
        #endregion

        #endregion

        #region Constructeur & Destructeur

        public Generateur_Thermo_Elec_ECS()
            : base()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            outilPrepro = new Outils_Prepro_Generateur();
        }

        ~Generateur_Thermo_Elec_ECS()
        {
            Q_Cef_Ecs = null;
        }

        #endregion

        #region Initialisation

        // Regroupe les conversions de formats de données entre les donnees entrantes et
        // les variables locales. 
        // (conversion énumeration en double, donnée à zéro si non-utilisée ...)
        private void Convert_Donnees_Generateur()
        {
            // Data du modèle de PAC sur air extérieur 
            m_Id = pData.Index;
            m_Name = pData.Name;

            // Picks the charge rate from its status. An unknown status throws, so Initialise fails
            // before any run.
            if (pData.Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            { Taux = Taux_ChEcs_Default; }

            else if (pData.Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            { Taux = pData.Taux_Ch * Taux_Correction; }

            else if (pData.Statut_Taux_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            { Taux = pData.Taux_Ch; }
            else throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");

            Theta_Max_Av = pData.Theta_Max_Av_Ecs;
            Theta_Min_Am = pData.Theta_Min_Am_Ecs;
            Lim_Theta = pData.Lim_Theta_Ecs;

            // Fills the upstream and downstream temperature vectors and the two matrices through
            // the ref arguments. The cells read below and the later interpolation rely on these
            // being filled.
            outilPrepro.Create_Matrices_Pac_air_exterieur_eau_Ecs(pData.Name, (int)pData.Statut_Donnee_Ecs, (int)pData.Statut_Val_Pivot_Ecs, pData.Val_Pabs_Ecs, pData.Val_Cop_Ecs,
             COP_util_max_air_exterieur_eau_Ecs,
             pData.Pabs_Ecs, pData.Performance_Ecs, pData.COR_Ecs, ref m_Val_Theta_Amont, ref m_Val_Theta_Aval,
             ref m_Matrice_Performances, ref m_Matrice_Puissance_Absorbee_Pleine_Charge, (int)pData.Theta_Aval_DS_Vecteur_Air_Ecs, (int)pData.Theta_Amont_DS_Vecteur_Air_Ecs);



            Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2]; //Puissance nominale à 7 thetamont 35 thetaaval
            // Nominal output is the absorbed power times the performance at the same cell, so both
            // matrices need at least five rows and three columns. Pmax starts at this value until
            // a run replaces it.
            Pn_Gen_Ecs = m_Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * m_Matrice_Performances[4, 2];
            // The temperature counts come from the vectors built above.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;
            Pmax = Pn_Gen_Ecs;
        }


        // Regroupe les conversions de formats de données entre les donnees entrantes et
        // les variables locales. 
        // (conversion énumeration en double, donnée à zéro si non-utilisée ...)
        public void Initialise()
        {
            Convert_Donnees_Generateur();

        }

        #endregion

        #region Calcul

        /// <summary>
        /// Order matters. The performance and its interpolation coefficients come first, then the
        /// absorbed and delivered full-load power, which the part-load step divides and scales.
        /// </summary>
        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {

            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge();
            Calcul_Puissance_Fournie_Pleine_Charge();
            Calcul_Performance_Charge_Partielle();

        }
        private void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            double lCTheta_Av_1 = 1 - m_CTheta_Av;
            double lCTheta_Am_1 = 1 - m_CTheta_Am;


            // Bilinear interpolation between the four surrounding matrix cells; the indices are
            // 1-based, hence the minus one. For example, with m_CTheta_Av 0.25 and m_CTheta_Am 0.5
            // the four weights are 0.375, 0.375, 0.125 and 0.125, which sum to 1.
            m_Pabs_pc = lCTheta_Av_1 * lCTheta_Am_1 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
                            + lCTheta_Av_1 * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
                            + m_CTheta_Av * lCTheta_Am_1 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
                            + m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        private void Calcul_Performance_Charge_Partielle()
        {
            // Puissance fournie
            // Non Prise en compte du dégivrage (method D) -- Pas de Dégivrage

            m_Pcomp_pc = m_Pabs_pc - m_Paux_Ecs;

            // Delivered power is capped at full-load output. With Qreqact 3 and m_Pfou_pc 4 this
            // gives 3 and a load ratio of 0.75, so the compressor draws 0.75 of its full-load
            // share, which excludes the auxiliaries.
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);

            m_LR = m_Pfou_LR / m_Pfou_pc;
            m_Pcomp_LR = m_LR * m_Pcomp_pc;
            // m_Pcompma stays zero, so absorbed power is made up of m_Pcomp_LR and m_Paux only.
            m_Pcompma = 0;

            // Puissance absorbée 
            // Méthode D Pas de prise en compte du dégivrage 
            Finalisation_Calcul_Performances_Charge_Partielle();


        }
        private void Finalisation_Calcul_Performances_Charge_Partielle()
        {
            // Auxiliaries scale with load unless IdEcs_Seul is 1. With m_LR 0.75 and auxiliaries
            // of 100, the term is 75 when IdEcs_Seul is 0 and 100 when it is 1.
            m_Paux = m_LR * m_Paux_Ecs + IdEcs_Seul * (1 - m_LR) * m_Paux_Ecs;

            m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;

            // Part-load COP is delivered power over absorbed power.
            m_COP_LR = m_Pfou_LR / m_Pabs_LR;
        }


        /// <summary>
        /// Turns the per-unit results into generator totals by multiplying by Rdim. Qrest is the
        /// part of the demand not delivered, and Phi_Rejet is capped by Math.Min so it is never
        /// positive.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {

            Taux_Charge = m_LR;
            Q_cons = Data.Rdim * m_Pabs_LR;
            Q_fou = Data.Rdim * m_Pfou_LR;
            Eta_eff = m_COP_LR;
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);
            Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim);
            // After this call Pmax reports the full-load output at the current temperatures
            // instead of the nominal value set at initialisation.
            Pmax = m_Pfou_pc;

            R_fonctecs = m_LR;
        }
        #endregion


        /// <summary>
        /// ValreRex sets this before each run. The value 1 keeps the auxiliaries counted in full
        /// when the duty is stopped or at part load.
        /// </summary>
        public int IdEcs_Seul
        {
            get { return m_IdEcs_Seul; }
            set { m_IdEcs_Seul = value; }
        }


        #region Accesseurs
        /// <summary>
        /// This duty always reports ECS as its service type.
        /// </summary>
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.ECS; }
        }

        #region Donnees_De_Sortie

        public double Pn_Gen_Ecs
        {
            get => m_Pn_Gen_Ecs;
            private set => m_Pn_Gen_Ecs = value;
        }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ecs
        {
            get => m_Q_Cef_Ecs;
            private set => m_Q_Cef_Ecs = value;
        }

        public double R_fonctecs
        {
            get => m_R_fonctecs;
            private set => m_R_fonctecs = value;
        }

        #endregion

        #endregion


        #region Code Principal de la méthode
        /// <summary>
        /// Returns the delivered heat Q_fou for the whole generator, that is, after scaling by
        /// Rdim.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Clearing the consumption table first leaves only this call's electricity entry in
            // it.
            Q_Cef_Ecs.Clear();
            // RAZ Variables de Sorties 
            Init_Variables();

            // Demand for one unit; the outputs are multiplied back by Rdim.
            Qreqact = aQreq / pData.Rdim;

            // Cas Pas de plage fonctionnement ou pas d'apport requis
            if ((aQreq != 0) && (!((Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin) && (Theta_amont < Theta_Min_Am) && (aTheta_aval > Theta_Max_Av))) && (!((Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin) && ((Theta_amont < Theta_Min_Am) || (aTheta_aval > Theta_Max_Av)))))
            {

                // Reached only for a non-zero demand whose source temperatures are not stopped by
                // the E_Lim_T setting.
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);

            }
            // Arret de la production car limites de fonctionnement atteints
            else
            {

                // When stopped, nothing is delivered. Absorbed power is the auxiliaries only when
                // IdEcs_Seul is 1, and zero otherwise.
                m_LR = 0;

                m_COP_LR = 0;
                m_Pfou_LR = 0;

                if (IdEcs_Seul == 1)
                    m_Pabs_LR = m_Paux_Ecs;
                else
                    m_Pabs_LR = 0;

            }

            // Calcul performances pour une demande Qreq en prenant en compte les limites de production
            
            Calcul_Final_Donnees_Sortie(aQreq);


            // Records the electricity used under the generator's energy key, scaled by Rdim like
            // the other totals.
            Q_Cef_Ecs[Id_En_Gen] = m_Pabs_LR * Data.Rdim;

            return Q_fou;
        }


        #endregion



    }
}
