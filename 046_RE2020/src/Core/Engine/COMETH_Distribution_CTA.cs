namespace RE2020.Core.Engine
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Base for the hot and cold water networks that feed air handling units. The hourly path is
    /// chosen once in the constructor from Type_2nd. The last computed values are written to the
    /// output arrays at each end of hour.
    /// </summary>
    internal abstract class COMETH_Distribution_CTA : COMETH_Objet, OCOMETH_Distribution_CTA
    {
        #region Champs privé

        /// <summary>
        /// Champs Pour l'implémentation de la propriété <see cref="Data_Sortie_Distribution"/> .
        /// </summary>
        private COMETH_Data_Sortie_Distribution_Groupe m_Data_Sortie_Distribution;

        /// <summary>
        /// Linéique des réseaux à de l'air neuf (W/m·K).
        /// </summary>
        protected double m_Lvc;

        /// <summary>
        /// Linéique des réseaux de chauffage ou de climatisation de l'air neuf (W/m·K).
        /// </summary>
        protected double m_Lhvc;

        /// <summary>
        /// Fraction des réseaux qui traverse les espaces non chauffés ou non climatisés.
        /// </summary>
        protected double m_B2nd;

        /// <summary>
        /// Champs pour la propriété <see cref="Type_2nd"/>.
        /// </summary>
        private RT_Type_2nd m_Type_2nd;

        /// <summary>
        /// Puissance absorbée par le circulateur du réseau à l'air neuf (W).
        /// </summary>
        protected double m_Pcirculateur;

        /// <summary>
        /// Coefficient de transmission thermique du réseau de l'air neuf (W/m².K).
        /// </summary>
        protected double m_Umoyen_Vc;

        /// <summary>
        /// Coefficient de transmission thermique du réseau de chauffage de l'air neuf (W/m².K).
        /// </summary>
        protected double m_Umoyen_Hvc;

        /// <summary>
        /// Puissance spécifique du circulateur du réseau à l'air neuf (W/m²).
        /// </summary>
        protected double m_Pcirc_Vc;

        /// <summary>
        /// Champs pour la propriété <see cref="Id_Et"/>.
        /// </summary>
        private int m_Id_Et;

        /// <summary>
        /// Pertes de chaleur du réseau chauffage (W).
        /// </summary>
        protected double m_Phi_Pertes_Hvc_2nd;

        /// <summary>
        /// Température moyenne de la conduite (°C).
        /// </summary>
        protected double m_Theta_moyen_2nd;

        /// <summary>
        /// Température du réseau de chauffage de l'air de ventilation (°C).
        /// </summary>
        protected double m_Theta_Hvc_2nd;
        #endregion

        #region Champs public

        /// <summary>
        /// Delegue du mode de calcule du systéme. 
        /// </summary>
        public Mode_Calcul m_Mode_Calcul;
        #endregion

        #region Champs protégé

        /// <summary>
        /// Besoin de Froid ou de Chaud de la distribution (W).
        /// </summary>
        protected double m_Phi_Sys_CTA;

        /// <summary>
        /// Consommation du circulateur (W).
        /// </summary>
        protected double m_Waux;

        /// <summary>
        /// Consommation électrique du circulateur du réseau de l'air neuf (W).
        /// </summary>
        protected double m_Phi_Aux_Vc_2nd;

        /// <summary>
        /// Pertes du réseau de chauffage ou de climatisation de l'air neuf (W).
        /// </summary>
        protected double m_Phi_Pertes_Vc_2nd;

        /// <summary>
        /// Température minimal atteint (° C). Cette valeur sert dans le systéme 
        /// le dimentionnement de la chaudiére.
        /// </summary>
        protected double m_Theta_Min;
        #endregion

        //-------------------- Methodes ----------------------//

        #region Method_Abstract

        /// <summary>
        /// Initialisation. 
        /// </summary>
        public abstract void Init();

        /// <summary>
        /// Calcul les pertes.
        /// </summary>
        protected abstract void Calcul_Pertes();

        /// <summary>
        /// Calcul la consommation auxiliaire.
        /// </summary>
        protected abstract void Calcul_Consommation_Auxiliaire();

        /// <summary>
        /// Calcul le besoin de la distribution.
        /// </summary>
        public abstract void Calcul_Besoin_Energie();

        /// <summary>
        /// Envoie les pertes au groupe.
        /// </summary>
        protected abstract void Send_Pertes_Au_Groupe();

        /// <summary>
        /// Envoie les consos auxiliaires au groupe.
        /// </summary>
        protected abstract void Send_Consos_Au_Groupe();

        #endregion

        #region Methodes_Public

        /// <summary>
        /// Constructeur du system distribution CTA. 
        /// </summary>
        /// <param name="aDist_CTA">Interface qui reçoit les données xml des distributions centrales.</param>
        /// <param name="aData_Sortie_Distribution">Données de sortie.</param>
        public COMETH_Distribution_CTA(NORBEMEX_Distribution_CTA aDist_CTA, COMETH_Data_Sortie_Distribution_Groupe aData_Sortie_Distribution)
        {
            #region Copy

            // Copy must run first, because the mode choice below reads m_Type_2nd and only Copy
            // fills it.
            Copy(aDist_CTA);
            #endregion

            #region Assignation delegue mode calcule
            // The mode is fixed here. Setting Type_2nd afterwards does not switch between the
            // fictitious and hydraulic paths.
            if (m_Type_2nd == RT_Type_2nd.Reseau_Distribution_Fictif)
            {
                // The delegate is bound to a virtual method, so the derived override runs,
                // including its regulation calls.
                m_Mode_Calcul = Mode_Calcul_Reseau_Fictif;
            }
            else
            {
                m_Mode_Calcul = Mode_Calcul_Reseau_Hydraulique;
            }
            #endregion 

            #region Valeur avant la calcul du reseau

            // B2nd is not read from the input and starts at 1. That puts the whole heating or
            // cooling network in unconditioned space, so its surrounding temperature is the
            // outside temperature.
            m_B2nd = 1.0;
            #endregion

            #region Souscription Evenement

            // The handler reads m_Data_Sortie_Distribution, which is assigned just below, so the
            // event must not be raised before the constructor returns.
            Cadenceur.OnEndHour += Injecte_Data_Sortie;
            #endregion

            #region Sauvegarde données sortie

            m_Data_Sortie_Distribution = aData_Sortie_Distribution;
            #endregion
        }
        #endregion

        #region Propriétés Public

        /// <summary>
        /// Gets ou sets les données de sortie <see cref="COMETH_Data_Sortie_Distribution_Groupe" /> . 
        /// </summary>
        public COMETH_Data_Sortie_Distribution_Groupe Data_Sortie_Distribution
        {
            get
            {
                return m_Data_Sortie_Distribution;
            }

            set
            {
                m_Data_Sortie_Distribution = value;
            }
        }

        /// <summary>
        /// Récupère les data ventilation mécanique.
        ///  <see cref="RT_Data_Ventilation_Mecanique"/>.
        /// </summary>
        public IRT_Data_Ventilation_Mecanique IData_Ventilation_Mecanique { get; set; }

        /// <summary>
        /// Récupère la liste des groupes lié a la
        /// ventilation mécanique.
        /// <see cref="System.Tuple{Int32, Int32}"/>.
        /// </summary>
        public List<Tuple<int, int>> List_Id_Gr_Ven { get; set; }

        /// <summary>
        /// Accéder ou modifier le linéique des réseaux à de l'air neuf (W/m·K).
        /// </summary>
        public double Lvc
        {
            get { return m_Lvc; }
            set { m_Lvc = value; }
        }

        /// <summary>
        /// Accéder ou modifier le linéique des réseaux de chauffage 
        /// ou de climatisation de l'air neuf (W/m·K).
        /// </summary>
        public double Lhvc
        {
            get { return m_Lhvc; }
            set { m_Lhvc = value; }
        }

        /// <summary>
        /// Accéder ou modifier la fraction des réseaux qui traverse
        /// les espaces non chauffés ou non climatisés.
        /// </summary>
        public double B2nd
        {
            get { return m_B2nd; }
            set { m_B2nd = value; }
        }

        /// <summary>
        /// Accéder ou modifier le type de réseaux à l'air neuf.
        /// </summary>
        public RT_Type_2nd Type_2nd
        {
            get { return m_Type_2nd; }
            set { m_Type_2nd = value; }
        }

        /// <summary>
        /// Accéder ou modifier la puissance absorbée par le circulateur 
        /// du réseau à l'air neuf (W).
        /// </summary>
        public double Pcirculateur
        {
            get { return m_Pcirculateur; }
            set { m_Pcirculateur = value; }
        }

        /// <summary>
        /// Accéder ou modifier le coefficient de transmission thermique 
        /// du réseau de l'air neuf (W/m².K).
        /// </summary>
        public double Umoyen_Vc
        {
            get { return m_Umoyen_Vc; }
            set { m_Umoyen_Vc = value; }
        }

        /// <summary>
        /// Accéder ou modifier le coefficient de transmission thermique 
        /// du réseau de chauffage de l'air neuf (W/m².K).
        /// </summary>
        public double Umoyen_Hvc
        {
            get { return m_Umoyen_Hvc; }
            set { m_Umoyen_Hvc = value; }
        }

        /// <summary>
        /// Accéder ou modifier la puissance spécifique 
        /// du circulateur du réseau à l'air neuf (W/m²).
        /// </summary>
        public double Pcirc_Vc
        {
            get { return m_Pcirc_Vc; }
            set { m_Pcirc_Vc = value; }
        }

        /// <summary>
        /// Accéder ou modifier l'identifiant de l'espace traversé par
        /// les canalisations du système.
        /// </summary>
        public int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }

        /// <summary>
        /// Récupère le besoin de la distribution(W).
        /// </summary>
        public double Phi_Sys_2nd
        {
            // In hydraulic mode this is the regulation demand plus the network losses. In
            // fictitious mode it is the regulation demand alone.
            get { return m_Phi_Sys_CTA; }
        }

        /// <summary>
        /// Récupère la consommation du circulateur (W).
        /// </summary>
        public double Waux
        {
            get { return m_Waux; }
        }

        /// <summary>
        /// Récupère la consommation électrique du circulateur du réseau de l'air neuf (W).
        /// </summary>
        public double Phi_Aux_Vc_2nd
        {
            get { return m_Phi_Aux_Vc_2nd; }
        }


        /// <summary>
        /// Récupère les pertes du réseau de chauffage ou de climatisation de l'air neuf (W).
        /// </summary>
        public double Phi_Pertes_Vc_2nd
        {
            get { return m_Phi_Pertes_Vc_2nd; }
        }

        /// <summary>
        /// Accéder on récupère le température minimal.
        /// </summary>
        public double Theta_Min
        {
            get { return m_Theta_Min; }
        }
        #endregion

        //-------------------- Methodes Privé/Protected ----------------------//

        #region Methode Privé

        /// <summary>
        /// Copie l'interface d'entrée dans l'objet de la classe <see cref="COMETH_Distribution_CTA"/>.
        /// </summary>
        /// <param name="aDist_CTA">Données d'entrée.</param>
        private void Copy(NORBEMEX_Distribution_CTA aDist_CTA)
        {
            #region Copy

            m_Lvc = aDist_CTA.Lvc;

            m_Lhvc = aDist_CTA.Lhvc;

            m_Pcirculateur = aDist_CTA.Pcirculateur;

            m_Umoyen_Vc = aDist_CTA.Umoyen_Vc;

            m_Umoyen_Hvc = aDist_CTA.Umoyen_Hvc;

            m_Id_Et = aDist_CTA.Id_Et;

            m_Pcirc_Vc = aDist_CTA.Pcirc_Vc;

            this.Index = aDist_CTA.Index;

            m_Type_2nd = aDist_CTA.Type_2nd;

            List_Id_Gr_Ven = aDist_CTA.List_Id_Gr_Ven;

            IData_Ventilation_Mecanique = aDist_CTA.IData_Ventilation_Mecanique;
            #endregion
        }
        #endregion

        #region Methode Public

        /// <summary>
        /// Calcul du départ.
        /// </summary>
        public void Calcul_Reseau()
        {
            // Runs the path picked in the constructor. In hydraulic mode each call adds this
            // hour's shares to the groups' totals, so calling it twice in one hour counts them
            // twice.
            m_Mode_Calcul();
        }

        /// <summary>
        /// Calcul Reseau Hydraulique.
        /// </summary>
        public virtual void Mode_Calcul_Reseau_Hydraulique()
        {
            // Order matters: losses and auxiliaries must be computed before the demand adds the
            // losses. The sends then read m_Phi_Aux_Vc_2nd, m_Phi_Pertes_Vc_2nd and m_Waux.
            Calcul_Pertes();
            Calcul_Consommation_Auxiliaire();
            Calcul_Besoin_Energie();
            Send_Pertes_Au_Groupe();
            Send_Consos_Au_Groupe();
        }


        /// <summary>
        /// Calcul Reseau Fictif.
        /// </summary>
        public virtual void Mode_Calcul_Reseau_Fictif()
        {
            // With no network there are no losses and no pump use. m_Phi_Pertes_Hvc_2nd is not
            // touched here, since only Calcul_Pertes sets it.
            m_Phi_Aux_Vc_2nd = 0.0;
            m_Phi_Pertes_Vc_2nd = 0.0;
            m_Waux = 0.0;
        }

        /// <summary>
        /// Injecte les sorties du systéme de distribution. 
        /// </summary>
        /// <param name="sender">Objet.</param>
        /// <param name="e">Evenement.</param>
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // Index of the current step from the simulation clock. Each output array must be long
            // enough for every step.
            var I_Pas = Cadenceur.T_Simul.Valeur;

            #region Auxiliaire 
            // Writes whatever the last Calcul_Reseau left. If it did not run this hour, the
            // previous hour's values are repeated.
            m_Data_Sortie_Distribution.O_Phi_Pertes_Vc_2nd[I_Pas] = m_Phi_Pertes_Vc_2nd;
            m_Data_Sortie_Distribution.O_Phi_Pertes_Hvc_2nd[I_Pas] = m_Phi_Pertes_Hvc_2nd;
            m_Data_Sortie_Distribution.O_Waux[I_Pas] = m_Waux;
            #endregion
        }

        public delegate void Mode_Calcul();
        #endregion
    }
}
