// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_CTA.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Groupe;
namespace COMETH
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Hourly regulation of one water network feeding an air handling unit. From the demand Q it
    /// derives the running state, flows, supply and return temperatures, loss modulation and pump
    /// modulation. Strategies are picked in the constructor; Calcul_Temperature_Depart is left for
    /// derived classes to assign.
    /// </summary>
    public abstract class COMETH_Gestion_Regulation_CTA : COMETH_Objet
    {
        #region Champs_Privé

        /// <summary>
        /// Delegate du calcul du débit requis.
        /// </summary>
        private D_Calcul_Debit_Requis Calcul_Debit_Requis;

        /// <summary>
        /// Delegate du calcul de la température de départ.
        /// </summary>
        protected D_Calcul_T_Depart Calcul_Temperature_Depart;

        /// <summary>
        /// Delegate de la gestion du circulateur.
        /// </summary>
        private D_Calcul_Gestion_Circulateur Gestion_Circulateur;

        /// <summary>
        /// Besoin de la distribution (W).
        /// </summary>
        protected double m_Q;

        /// <summary>
        /// Champs pour <see cref="Groupe_Collection"/>.
        /// </summary>
        private COMETH_Groupe_Collection m_Groupe_Collection;

        /// <summary>
        /// Champs pour <see cref="Ventilation_Mecanique"/>.
        /// </summary>
        protected IMoteur_Ventilation_Mecanique m_ventilation_mecanique;

        /// <summary>
        /// Type de réseaux.
        /// </summary>
        private RT_Type_2nd m_Type_2nd;

        /// <summary>
        /// Gestion des circulateurs.
        /// </summary>
        private RT_Gest_Circ_2nd m_Gest_Circ_2nd;

        /// <summary>
        /// Mode de regulation du debit.
        /// </summary>
        private RT_Mode_Reg_Debit_CTA m_Mode_Reg_Debit;

        /// <summary>
        /// Débit nécessaire pour combler les pertes 
        /// à vide du réseau (kg/s).
        /// </summary>
        private double m_Q2nd_Resid;

        /// <summary>
        /// Débit nominal du réseau (kg/s).
        /// </summary>
        private double m_Qnom;

        /// <summary>
        /// Écart de température entre le départ et le retour du réseau (K).
        /// </summary>
        private double m_Delta_Theta_Em_Dim;

        /// <summary>
        /// Température de l'eau chaude ou refroidie lors du dimensionnement.
        /// </summary>
        protected double m_Theta_Dep_Dim;


        /// <summary>
        /// Température de l'eau du retour du circuit lors du dimensionnement (°C).
        /// </summary>
        private double m_Theta_Ret_Dim;

        /// <summary>
        /// Champs Delta Theta Em (°C ).
        /// </summary>
        protected double m_Delta_Theta_Em;


        /// <summary>
        /// Champs debit requis 2eme(kg/s).
        /// </summary>
        private double m_Q2nd_Req;

        /// <summary>
        /// Ratio besoin du groupe sur le besoin total.
        /// </summary>
        private Dictionary<int, double> m_Rat_Bes_Gr;

        /// <summary>
        /// Champs debit effectif 2eme (kg/s).
        /// </summary>
        private double m_Qeff;

        /// <summary>
        /// Champs modulation des pertes.
        /// </summary>
        private double m_Mod_pertes;

        /// <summary>
        /// Champs température de départ d'eau (°C).
        /// </summary>
        protected double m_Theta_Depart_2nd;

        /// <summary>
        /// Champs température retour d'eau (°C).
        /// </summary>
        private double m_Theta_Retour_2nd;

        /// <summary>
        /// Champs mode du circulateur (cachée dans l'interface 471)
        /// soit 0 soit valeur de l'enum RT_Gest_Circ_2nd.
        /// </summary>
        private double m_Mod_Circ;

        #endregion

        #region Champs_Protégé

        /// <summary>
        /// Etat du fonctionnement (cachée dans l'interface 471) 0 ou 1.
        /// </summary>
        protected int m_Delta_Fonc;
        #endregion

        #region Methodes publiques 

        /// <summary>
        /// Constructeur de la gestion de la régulation CTA.
        /// </summary>
        /// <param name="aCOMETH_Gestion_Regulation_CTA">Gestion de la ventilation CTA.</param>
        public COMETH_Gestion_Regulation_CTA(NORBEMEX_Gestion_Regulation_CTA aCOMETH_Gestion_Regulation_CTA)
        {
            m_Groupe_Collection = new COMETH_Groupe_Collection();

            _ = ParentZone;

            m_Rat_Bes_Gr = new Dictionary<int, double>();

            #region Copy

            // Copy must run before the selections below, which read the copied modes.
            Copy(aCOMETH_Gestion_Regulation_CTA);
            #endregion

            #region Modulation des debits demandés

            // A mode matching none of these leaves Calcul_Debit_Requis null. The call in
            // Debit_Requis_Diminution_Theta_Fluide then throws when the network runs.
            if (m_Mode_Reg_Debit == RT_Mode_Reg_Debit_CTA.Regulation_Debit_Variable)
            {
                Calcul_Debit_Requis = Debit_Requis_Regulation_Debit_Variable;
            }
            else if (m_Mode_Reg_Debit == RT_Mode_Reg_Debit_CTA.Regulation_Debit_Constant_et_Fonctionnement_Intermittent)
            {
                Calcul_Debit_Requis = Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Intermittent;
            }
            else if (m_Mode_Reg_Debit == RT_Mode_Reg_Debit_CTA.Regulation_Debit_Constant_et_Fonctionnement_Continu)
            {
                Calcul_Debit_Requis = Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Continu;
            }
            #endregion

            #region Selection mode de circulateur

            // An unmatched Gest_Circ_2nd leaves Gestion_Circulateur null, and
            // Calcul_Reseau_Hydraulique calls it on every run.
            if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Pas_De_Circulateurs)
            {
                Gestion_Circulateur = Gestion_Circ_Pas_De_Circulateurs;
            }
            else if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Vitesse_Constante)
            {
                Gestion_Circulateur = Gestion_Circ_Vitesse_Constante;
            }
            else if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante)
            {
                Gestion_Circulateur = Gestion_Circ_Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante;
            }
            else if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Vitesse_Variable_Et_Variation_Du_Pression_Differentielle)
            {
                Gestion_Circulateur = Gestion_Circ_Vitesse_Variable_Et_Variation_Du_Pression_Differentielle;
            }
            #endregion
        }
        #endregion

        #region Public Method

        public abstract void Start_Horaire_Gestion_Regulation();

        public abstract void Indicateur_Fonctionnement();

        #endregion

        #region Properties

        public RT_Type_2nd Type_2nd
        {
            get { return m_Type_2nd; }
            set { m_Type_2nd = value; }
        }

        public RT_Gest_Circ_2nd Gest_Circ_2nd
        {
            get { return m_Gest_Circ_2nd; }
            set { m_Gest_Circ_2nd = value; }
        }

        public RT_Mode_Reg_Debit_CTA Mode_Reg_Debit
        {
            get { return m_Mode_Reg_Debit; }
            set { m_Mode_Reg_Debit = value; }
        }

        public double Q2nd_Resid
        {
            get { return m_Q2nd_Resid; }
            set { m_Q2nd_Resid = value; }
        }

        public double Qnom
        {
            get { return m_Qnom; }
            set { m_Qnom = value; }
        }

        public double Delta_Theta_Em_Dim
        {
            get { return m_Delta_Theta_Em_Dim; }
            set { m_Delta_Theta_Em_Dim = value; }
        }

        public double Theta_Dep_Dim
        {
            get { return m_Theta_Dep_Dim; }
            set { m_Theta_Dep_Dim = value; }
        }

        public double Theta_Ret_Dim
        {
            get { return m_Theta_Ret_Dim; }
            set { m_Theta_Ret_Dim = value; }
        }

        /// <summary>
        /// Accéder ou modifier la collection de groupe <see cref="COMETH_Groupe_Collection" /> . 
        /// </summary>
        public COMETH_Groupe_Collection Groupe_Collection
        {
            get
            {
                return m_Groupe_Collection;
            }

            set
            {
                m_Groupe_Collection = value;
            }
        }

        /// <summary>
        /// Accéder ou modifier la ventilation mécanique <see cref="IMoteur_Ventilation_Mecanique" /> . 
        /// </summary>
        public IMoteur_Ventilation_Mecanique Ventilation_Mecanique
        {
            get
            {
                return m_ventilation_mecanique;
            }

            set
            {
                m_ventilation_mecanique = value;
            }
        }

        /// <summary>
        /// Accéder ou modifier le besoin de la distribution (W). 
        /// </summary>
        public double Q
        {
            get
            {
                return m_Q;
            }

            set
            {
                m_Q = value;
            }
        }

        /// <summary>
        /// Accéder ou modifier le debit effectif 2eme. 
        /// </summary>
        public double Qeff
        {
            get
            {
                return m_Qeff;
            }
        }

        /// <summary>
        /// Accéder ou modifier le champs modulation des pertes. 
        /// </summary>
        public double Mod_pertes
        {
            get
            {
                return m_Mod_pertes;
            }
        }

        /// <summary>
        /// Accéder ou modifier  un booleen 
        /// pour savoir si on est en relance. 
        /// </summary>
        public bool Irelance
        {
            // True as soon as one group is in relance; false for an empty collection.
            get
            {
                foreach (COMETH_Groupe item in m_Groupe_Collection)
                {
                    if (item.Relance.Irelance)
                    {
                        return true;
                    }
                }

                return false;
            }
        }

        /// <summary>
        /// Accéder ou modifier le champs Température de départ d'eau (°C). 
        /// </summary>
        public double Theta_Depart_2nd
        {
            get
            {
                return m_Theta_Depart_2nd;
            }
        }

        /// <summary>
        /// Accéder ou modifier le champs Température de retour d'eau (°C). 
        /// </summary>
        public double Theta_Retour_2nd
        {
            get
            {
                return m_Theta_Retour_2nd;
            }
        }

        /// <summary>
        /// Accéder ou modifier le champs Mode du circulateur. 
        /// </summary>
        public double Mod_Circ
        {
            get
            {
                return m_Mod_Circ;
            }
        }

        /// <summary>
        /// Accéder ou modifier le champs  etat du fonctionnement. 
        /// </summary>
        public int Delta_Fonc
        {
            get
            {
                return m_Delta_Fonc;
            }
        }

        /// <summary>
        /// Accéder ou modifier le champs du ratio besoin 
        /// du groupe sur le besoin total.
        /// </summary>
        public Dictionary<int, double> Rat_Bes_Gr
        {
            get
            {
                return m_Rat_Bes_Gr;
            }

            set
            {
                m_Rat_Bes_Gr = value;
            }
        }
        #endregion

        #region Methodes privées

        /// <summary>
        /// Copie les données dans l'objet.
        /// </summary>
        /// <param name="aGestion_Regulation_CTA_Froid">Interface de <see cref="NORBEMEX_Gestion_Regulation_CTA"/>.</param>
        public void Copy(NORBEMEX_Gestion_Regulation_CTA aGestion_Regulation_CTA_Froid)
        {
            #region Copy

            // Only design data and modes are copied. Q, the groups and the ventilation link are
            // assigned separately.
            m_Type_2nd = aGestion_Regulation_CTA_Froid.Type_2nd;

            m_Gest_Circ_2nd = aGestion_Regulation_CTA_Froid.Gest_Circ_2nd;

            m_Qnom = aGestion_Regulation_CTA_Froid.Qnom;

            m_Q2nd_Resid = aGestion_Regulation_CTA_Froid.Q2nd_Resid;

            m_Delta_Theta_Em_Dim = aGestion_Regulation_CTA_Froid.Delta_Theta_Em_Dim;

            m_Theta_Dep_Dim = aGestion_Regulation_CTA_Froid.Theta_Dep_Dim;

            m_Theta_Ret_Dim = aGestion_Regulation_CTA_Froid.Theta_Ret_Dim;

            m_Mode_Reg_Debit = aGestion_Regulation_CTA_Froid.Mode_Reg_Debit;
            #endregion
        }

        /// <summary>
        /// Calcul ratio debit.
        /// </summary>
        public void Calcul_Ratio_Debit()
        {
            #region Calcul Dénominateur

            // The denominator is the total supply airflow of every supply unit of the linked
            // ventilation system.
            double I_DennomRatBes = 0.0;

            foreach (var item in m_ventilation_mecanique.Ventil_Specifique_Soufflage_Collection)
            {
                I_DennomRatBes = I_DennomRatBes + item.Qv_souf;
            }
            #endregion

            #region Calcul ratio

            foreach (var item in m_Groupe_Collection)
            {
                // Reset before summing, because the loop adds. This also creates the key that each
                // send reads.
                m_Rat_Bes_Gr[item.Index] = 0.0;
                foreach (var jtem in item.Ventil_Specifique_Souffle_Collection)
                {
                    if (jtem.Index_Systeme_Mecanique == m_ventilation_mecanique.Index)
                    {
                        // Each group gets its share of airflow from the terminals of this system;
                        // 600 and 400 out of a 1000 total give 0.6 and 0.4. A zero total makes the
                        // ratio NaN or infinite.
                        m_Rat_Bes_Gr[item.Index] += jtem.Qv_souf / I_DennomRatBes;
                    }
                }
            }
            #endregion
        }

        /// <summary>
        /// Débit Requis.
        /// </summary>
        public void Debit_Requis_Diminution_Theta_Fluide()
        {
            // Delta_Fonc 1 means the network runs this hour. Otherwise flows and loss modulation
            // drop to 0, so the losses vanish.
            if (m_Delta_Fonc == 1)
            {
                Calcul_Debit_Requis();
            }
            else
            {
                m_Delta_Theta_Em = 0;
                m_Q2nd_Req = 0;
                m_Qeff = 0;
                m_Mod_pertes = 0;
            }
        }

        /// <summary>
        /// Debit Requis Regulation_Debit_Variable.
        /// </summary>
        private void Debit_Requis_Regulation_Debit_Variable()
        {
            m_Delta_Theta_Em = m_Delta_Theta_Em_Dim;
            // Flow follows demand at the design temperature drop: Q 11606.74 W with 10 K gives
            // 1.0. Qeff never falls below Q2nd_Resid.
            m_Q2nd_Req = m_Q / (1160.674 * m_Delta_Theta_Em_Dim);
            m_Qeff = Math.Max(m_Q2nd_Req, m_Q2nd_Resid);
            m_Mod_pertes = 1.0;
        }

        /// <summary>
        /// Debit Requis Regulation_Debit_Constant_Fonctionnement_Intermittent.
        /// </summary>
        private void Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Intermittent()
        {
            m_Delta_Theta_Em = m_Delta_Theta_Em_Dim;
            m_Q2nd_Req = m_Qnom;
            m_Qeff = m_Qnom;
            // Flow stays nominal, and losses scale with the share of nominal capacity used, capped
            // at 1. For example, Q 11606.74 W, Qnom 2 and 10 K give 0.5.
            m_Mod_pertes = Math.Min(1, m_Q / (1160.674 * m_Qnom * m_Delta_Theta_Em));
        }

        /// <summary>
        /// Debit Requis Regulation_Debit_Constant_Fonctionnement_Continu.
        /// </summary>
        private void Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Continu()
        {
            // Flow stays nominal, so the temperature drop follows demand instead: Q 11606.74 W
            // with Qnom 2 gives 5 K.
            m_Delta_Theta_Em = m_Q / (1160.674 * m_Qnom);
            m_Q2nd_Req = m_Qnom;
            m_Qeff = m_Qnom;
            m_Mod_pertes = 1;
        }

        /// <summary>
        /// Température de départ à température de départ constante.
        /// </summary>
        protected void Calcul_T_Depart_Temperature_Depart_Constante()
        {
            // Relies on Delta_Fonc being 0 or 1. When stopped, the supply sits at the mean indoor
            // air temperature.
            m_Theta_Depart_2nd = m_Delta_Fonc * m_Theta_Dep_Dim + (1 - m_Delta_Fonc) * Ventilation_Mecanique.T_air_int_moy;
        }

        /// <summary>
        /// Température de départ à température de retour constante.
        /// </summary>
        protected void Calcul_T_Depart_Temperature_Retour_Constante()
        {
            // While running, Theta_Ret_Dim 30 and Delta_Theta_Em 7 give 37.
            m_Theta_Depart_2nd = m_Delta_Fonc * (m_Theta_Ret_Dim + m_Delta_Theta_Em) + (1 - m_Delta_Fonc) * Ventilation_Mecanique.T_air_int_moy;
        }

        /// <summary>
        /// T Retour 2nd.
        /// </summary>
        private void Calcul_Temperature_Retour()
        {
            if (m_Delta_Fonc == 0)
            {
                // When stopped there is no temperature change across the network.
                m_Theta_Retour_2nd = m_Theta_Depart_2nd;
            }
            else
            {
                // Flow-weighted mix of the required flow, shifted by Delta_Theta_Em, and any
                // residual surplus at supply temperature. For example, Req 0.5, Resid 1.0, 45 °C
                // and 10 K give (0.5*35 + 0.5*45) / 1.0 = 40 °C. Qeff must be non-zero here.
                m_Theta_Retour_2nd = (m_Q2nd_Req * (m_Theta_Depart_2nd - m_Delta_Theta_Em) + Math.Max(0, m_Q2nd_Resid - m_Q2nd_Req) * m_Theta_Depart_2nd) / m_Qeff;
            }
        }

        /// <summary>
        /// Calcul réseau hydraulique.
        /// </summary>
        public void Calcul_Reseau_Hydraulique()
        {
            // Order matters: the running state feeds the flows, and Delta_Theta_Em feeds the
            // supply temperature. Supply temperature and flows then feed the return, and Qeff
            // feeds the pump.
            Indicateur_Fonctionnement();

            Debit_Requis_Diminution_Theta_Fluide();

            Calcul_Temperature_Depart();

            Calcul_Temperature_Retour();

            Gestion_Circulateur();
        }

        /// <summary>
        /// Gestion Circulateurs.
        /// </summary>
        private void Gestion_Circ_Pas_De_Circulateurs()
        {
            m_Mod_Circ = 0;
        }

        /// <summary>
        /// Gestion Circulateurs.
        /// </summary>
        private void Gestion_Circ_Vitesse_Constante()
        {
            m_Mod_Circ = m_Delta_Fonc;
        }

        /// <summary>
        /// Gestion Circulateurs.
        /// </summary>
        private void Gestion_Circ_Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante()
        {
            // Pump power follows the flow ratio to the power 2/3; a ratio of 0.5 gives about 0.63.
            // The cap holds it at 1 when Qeff exceeds Qnom.
            m_Mod_Circ = m_Delta_Fonc * Math.Pow(m_Qeff / m_Qnom, 2.0 / 3.0);
            m_Mod_Circ = Math.Min(m_Mod_Circ, 1);
        }

        /// <summary>
        /// Gestion Circulateurs.
        /// </summary>
        private void Gestion_Circ_Vitesse_Variable_Et_Variation_Du_Pression_Differentielle()
        {
            // For a ratio of 0.5: 0.25 + 0.125 = 0.375, which gives about 0.52.
            m_Mod_Circ = m_Delta_Fonc * Math.Pow(0.5 * (m_Qeff / m_Qnom) + 0.5 * Math.Pow(m_Qeff / m_Qnom, 2), 2.0 / 3.0);
            m_Mod_Circ = Math.Min(m_Mod_Circ, 1);
        }

        /// <summary>
        /// CalculReseauFictif.
        /// </summary>
        public void Calcul_Reseau_Fictif()
        {
            // Everything goes to 0, including Delta_Fonc. Q is kept, so the distribution can still
            // report it as demand.
            m_Theta_Depart_2nd = 0;
            m_Theta_Retour_2nd = 0;
            m_Mod_Circ = 0;
            m_Mod_pertes = 0;
            m_Delta_Fonc = 0;
            m_Qeff = 0;
        }
        #endregion

        #region Delegates

        private delegate void D_Calcul_Debit_Requis();

        protected delegate void D_Calcul_T_Depart();

        private delegate void D_Calcul_Gestion_Circulateur();
        #endregion
    }
}
