// Brought from 046_RE2020 (Core/Engine/COMETH_Boucle_Solaire.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;
using COMETH.Moteur.Gen.Generateur;
using RT2012.Extensions.Boucle_Solaire;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using RT2012;
namespace COMETH
{
    using RT2012.Math_GARTARA;
    using System;

    // Generateur Boucle Solaire
    public class COMETH_Boucle_Solaire : COMETH_Generateur, IMoteur_Service_ECS, IMoteur_Boucle_Solaire, IMoteur_Generateur, IMoteur_Service_Chauffage
    {
        private bool m_Is_PCAD; // booléen
        private double m_Isr_star; // W/m² ensoleillement global
        private int[] m_Id_Mass; // O N S E SE inconnue, la même chose retourné par la fonction
        private double m_theta_amb = 20.0; // °C températeur de l'air intérieur du garage
        private double m_theta_b1; // °C
        private int m_Id_Ori;
        // Température moyenne du capteur, racine d'une equation du 2eme degre  ax²+bx+c=0
        private double m_theta_m;
        /// <summary>
        /// Solar power before the regulator check; the regulator delegates turn it into m_p_sol.
        /// </summary>
        private double m_p_sol_int;
        /// <summary>
        /// Temperature used in the regulator and ambient-loss terms: the root m_theta_m when there
        /// is an exchanger, the inlet temperature m_theta_b1 when there is none.
        /// </summary>
        private double m_theta_comp;
        private IMoteur_Masque_Collection m_Masque_Collection;
        private bool Aut_ch;
        // A solar loop has no nominal power; only generators on a water loop are asked for one.
        public double Pn_Gen_Ch => throw new NotSupportedException();
        public double Pn_Gen_Ecs => throw new NotSupportedException();

        private double m_a;
        private double m_nu_0;
        private double m_a_1;
        private double m_a_2;
        private double m_ua_te;
        private double m_ua_ti;
        private double m_ua_hx;
        private double m_k_theta;
        private double m_p_np;
        private double m_alpha_p;
        private double m_mCp;
        private double m_delta_theta_reg;
        private double m_Isr_min; // seuil en deçà duquel le régulateur d'irradiance arrête la pompe

        private double m_p_sol;
        private double m_p_p;
        private double m_theta_ec;
        private double m_theta_sc;
        private double m_theta_ee;
        private double m_theta_se;

        private COMETH_Data_Sortie_Boucle_Solaire m_Data_Sortie_Boucle_Solaire;
        private delegate void D_Calcul_Pour_Boucle_Solaire();
        /// <summary>
        /// Chosen in the constructor from Is_avec_echangeur. It sets m_p_sol_int and m_theta_comp,
        /// which the second delegate reads, so it must run first.
        /// </summary>
        private D_Calcul_Pour_Boucle_Solaire Calcul_Puissance_Solaire_Intermediaire;
        /// <summary>
        /// Chosen in the constructor; it decides whether the pump runs and sets m_p_sol and m_p_p.
        /// </summary>
        private D_Calcul_Pour_Boucle_Solaire Calcul_Puissance_Solaire;
        /// <summary>
        /// Upper temperature limit, initialised from m_theta_max; without PCAD, an inlet at or
        /// above it stops the loop.
        /// </summary>
        public double m_theta { get; set; }
        public int Id_Ori
        {
            get
            {
                return m_Id_Ori;
            }
            set
            {
                m_Id_Ori = value;
            }
        }

        public double Isr_star
        {
            get
            {
                return m_Isr_star;
            }
            set
            {
                m_Isr_star = value;
            }
        }

        public int[] Id_Mas
        {
            get
            {
                return m_Id_Mass;
            }
            set
            {
                m_Id_Mass = value;
            }
        }

        /// <summary>
        /// Write-only. Run_Ecs and Run_Ch overwrite it with aTheta_aval, so a value set here lasts
        /// only until the next run.
        /// </summary>
        public double theta_b1 { set { m_theta_b1 = value; } }

        public IMoteur_Masque_Collection Masque_Collection
        {
            get
            {
                return m_Masque_Collection;
            }
            set
            {
                m_Masque_Collection = value;
            }
        }

        public double a
        {
            get
            {
                return m_a;
            }
        }

        public double nu_0
        {
            get
            {
                return m_nu_0;
            }
        }

        public double a_1
        {
            get
            {
                return m_a_1;
            }
        }

        public double a_2
        {
            get
            {
                return m_a_2;
            }
        }

        public double ua_te
        {
            get
            {
                return m_ua_te;
            }
        }

        public double ua_ti
        {
            get
            {
                return m_ua_ti;
            }
        }

        public double ua_hx
        {
            get
            {
                return m_ua_hx;
            }
        }

        public double k_theta
        {
            get
            {
                return m_k_theta;
            }
        }

        public double p_np
        {
            get { return m_p_np; }
        }

        public double alpha_p
        {
            get { return m_alpha_p; }
        }

        public double mCp
        {
            get { return m_mCp; }
            set { m_mCp = value; }
        }

        public double delta_theta_reg
        {
            get
            {
                return m_delta_theta_reg;
            }
        }

        public double Isr_min
        {
            get
            {
                return m_Isr_min;
            }
        }
        public bool Is_Connectee_Plancher_Solaire_Direct { get; set; }

        #region Implement IMoteur_Service_ECS
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public int IdGnr_ecs_saisonnier { get; set; }
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Cleared first because the same instance is refilled on every call.
            Q_Cef_Ecs.Clear();

            // The limit is read here. The regulator delegate applies the same non-PCAD test, so
            // when that test holds, m_p_sol is already 0 and the branch below only makes the zero
            // supply explicit.
            double l_Theta_Bz_i = m_theta;
            double m_Theta_amb = Climat.Theta_ext.Valeur;
            m_theta_b1 = aTheta_aval;

            // Order matters: the intermediate delegate sets m_p_sol_int and m_theta_comp, which
            // both the regulator delegate and the loss calculation read.
            Calcul_Puissance_Solaire_Intermediaire();
            Calcul_Puissance_Solaire();

            Calcul_Pertes_vers_Ambiance();

            // Without PCAD, an inlet at or above the limit supplies nothing; otherwise the loop
            // supplies its whole corrected solar power, even when that exceeds aQreq.
            if (!m_Is_PCAD && m_theta_b1 >= l_Theta_Bz_i)
            {
                m_Q_fou = 0;
            }
            else
            {
                m_Q_fou = m_p_sol;
            }
            // Unmet demand passed on, never negative. Example: aQreq = 1500 W and m_p_sol = 1000 W
            // leave 500 W; with m_p_sol = 2000 W the result is 0.
            m_Q_rest = Math.Max(aQreq - m_Q_fou, 0);
            // Collector inlet and outlet lie symmetrically around m_theta_m, each half the
            // collector gain over m_mCp away; the gain uses the outdoor temperature read at the
            // top.
            m_theta_ec = m_theta_m - (m_nu_0 * m_a * m_Isr_star * m_k_theta - m_a_1 * (m_theta_m - m_Theta_amb) - m_a_2 * Math.Pow(m_theta_m - m_Theta_amb, 2)) / (2.0 * m_mCp);
            m_theta_sc = m_theta_m + (m_nu_0 * m_a * m_Isr_star * m_k_theta - m_a_1 * (m_theta_m - m_Theta_amb) - m_a_2 * Math.Pow(m_theta_m - m_Theta_amb, 2)) / (2.0 * m_mCp);
            // Exchanger side, also symmetric: half of m_p_sol over m_mCp above and below
            // m_theta_m.
            m_theta_ee = m_theta_m + m_p_sol / (2.0 * m_mCp);
            m_theta_se = m_theta_m - m_p_sol / (2.0 * m_mCp);

            // Pump power is the only consumption. It is booked as electricity and also copied into
            // the inherited auxiliary fields.
            Q_Cef_Ecs[RT_Types_Energies.Electricite] = m_p_p;
            m_Waux = m_p_p;
            m_Pthrecact = m_p_sol;
            m_Waux_Pro = m_p_p;

            m_Rat_Fonct_ECS = 1;

            // Results go into the slot of the current simulation step. Supplied heat is added
            // rather than overwritten, so several calls in one step accumulate.
            int m_iQ = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[m_iQ].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[m_iQ] += m_Q_fou;

            return m_Q_fou;
        }

        public COMETH_Data_Sortie_Boucle_Solaire Data_Sortie_Boucle_Solaire
        {
            get
            {
                return m_Data_Sortie_Boucle_Solaire;
            }
            set
            {
                m_Data_Sortie_Boucle_Solaire = value;
                // Picks the ratio that the output object reports, based on the generator's
                // function. Any other function throws a SimulationException, so the function must
                // be set before this property is assigned.
                if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                {
                    m_Data_Sortie_Boucle_Solaire.GetRatio = m_Data_Sortie_Boucle_Solaire.GetRatioCh;
                }
                else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement)
                {
                    m_Data_Sortie_Boucle_Solaire.GetRatio = m_Data_Sortie_Boucle_Solaire.GetRatioFr;
                }
                else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                {
                    m_Data_Sortie_Boucle_Solaire.GetRatio = m_Data_Sortie_Boucle_Solaire.GetRatioECS;
                }
                else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                {
                    m_Data_Sortie_Boucle_Solaire.GetRatio = m_Data_Sortie_Boucle_Solaire.GetRatioChECS;
                }
                else
                {
                    throw new COMETH.SimulationException($"La boucle solaire ne connait pas ce mode de fonctionnement générateur");
                }
            }
        }

        public double p_sol { get { return m_p_sol; } }

        public double p_p
        {
            get
            {
                return m_p_p;
            }
        }

        public double theta_ec
        {
            get
            {
                return m_theta_ec;
            }
        }

        public double theta_sc
        {
            get
            {
                return m_theta_sc;
            }
        }

        public double theta_ee
        {
            get
            {
                return m_theta_ee;
            }
        }

        public double theta_se
        {
            get
            {
                return m_theta_se;
            }
        }
        #endregion

        #region Implement IMoteur_Service_Chauffage
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        /// <summary>
        /// Heating service. Unlike Run_Ecs, it has no temperature-limit branch beyond what the
        /// regulator applies, and it leaves m_Rat_Fonct_ECS untouched.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            double l_Theta_ext = Climat.Theta_ext.Valeur;
            m_theta_b1 = aTheta_aval;

            Calcul_Puissance_Solaire_Intermediaire();
            Calcul_Puissance_Solaire();

            Q_Cef_Ch[RT_Types_Energies.Electricite] = m_p_p;
            m_Waux = m_p_p;

            Calcul_Pertes_vers_Ambiance();

            // Collector gain measured against outdoor temperature; it places the collector inlet
            // and outlet around m_theta_m. Example: a gain of 500 W with m_mCp = 50 W/K puts them
            // 5 K below and 5 K above.
            double l_P_capteur = m_nu_0 * m_a * m_Isr_star * m_k_theta - m_a_1 * (m_theta_m - l_Theta_ext) - m_a_2 * Math.Pow(m_theta_m - l_Theta_ext, 2);
            m_theta_ec = m_theta_m - l_P_capteur / (2.0 * m_mCp);
            m_theta_sc = m_theta_m + l_P_capteur / (2.0 * m_mCp);
            m_theta_ee = m_theta_m + m_p_sol / (2.0 * m_mCp);
            m_theta_se = m_theta_m - m_p_sol / (2.0 * m_mCp);

            m_Pthrecact = m_p_sol;
            m_Waux_Pro = m_p_p;
            // The full corrected solar power is supplied whatever aQreq is; only the remaining
            // demand is clipped at zero.
            m_Q_fou = m_p_sol;
            m_Q_rest = Math.Max(aQreq - m_Q_fou, 0);

            int l_iPas = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[l_iPas].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_fou_Ch[l_iPas] += m_Q_fou;

            return m_Q_fou;
        }
        #endregion

        /// <summary>
        /// Constructeur standard de COMETH_Boucle_Solaire
        /// </summary>
        public COMETH_Boucle_Solaire(COMETH_Data_Boucle_Solaire aNORBEMEXBoucleSolaire,
                                    COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
                                    Int32 aPos_Gen, Int32 aId_raccord_gnr) :
            base(aNORBEMEXBoucleSolaire,
                        aData_Sortie_Generateur,
                        aPos_Gen, aId_raccord_gnr)
        {
            // Set here and again in Copy from the same data.
            m_theta = aNORBEMEXBoucleSolaire.m_theta_max;
            if (aNORBEMEXBoucleSolaire.Is_avec_echangeur)
                Calcul_Puissance_Solaire_Intermediaire = Calcul_Puissance_Solaire_Intermediaire_Avec_Echangeur;
            else
                Calcul_Puissance_Solaire_Intermediaire = Calcul_Puissance_Solaire_Intermediaire_Sans_Echangeur;

            // When the data's Is_regulateur_temperature flag is true, the irradiance check is
            // bound; when it is false, the temperature-rise check is bound.
            if (aNORBEMEXBoucleSolaire.Is_regulateur_temperature)
                Calcul_Puissance_Solaire = Calcul_Puissance_Solaire_Avec_Regulateur_Irradiance;
            else
                Calcul_Puissance_Solaire = Calcul_Puissance_Solaire_Avec_Regulateur_Temperature;

            // Copy fills the coefficients the delegates read. The delegates are only bound above,
            // not called, so the order of binding and copying does not matter.
            this.Copy(aNORBEMEXBoucleSolaire);

            // Ajout des masques proches et maguettes
            ExtensionsManager.AjoutMasquesBoucleSolaire(this, aNORBEMEXBoucleSolaire);

            // Both consumption objects must exist before any Run call, because each Run clears its
            // object first.
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        /// <summary>
        /// Copies coefficients and m_theta only; the delegates stay as bound in the constructor.
        /// </summary>
        public void Copy(COMETH_Data_Boucle_Solaire aBoucle_solaire)
        {
            m_theta = aBoucle_solaire.m_theta_max;
            m_Is_PCAD = aBoucle_solaire.Is_PCAD;
            m_a = aBoucle_solaire.a;
            m_nu_0 = aBoucle_solaire.Eta;
            m_a_1 = aBoucle_solaire.a_1;
            m_a_2 = aBoucle_solaire.a_2;
            m_ua_te = aBoucle_solaire.ua_te;
            m_ua_ti = aBoucle_solaire.ua_ti;
            m_ua_hx = aBoucle_solaire.ua_hx;
            m_k_theta = aBoucle_solaire.k_theta;
            m_p_np = aBoucle_solaire.p_np;
            m_alpha_p = aBoucle_solaire.alpha_p;
            m_mCp = aBoucle_solaire.mCp;
            m_delta_theta_reg = aBoucle_solaire.delta_theta_reg;
            m_Isr_min = aBoucle_solaire.Isr_min;
        }

        // Calcul de la puissance solaire, dans le cas avec échangeur, avant correction par la température
        private void Calcul_Puissance_Solaire_Intermediaire_Avec_Echangeur()
        {
            double[] m_coefs = new double[3];
            double m_Theta_amb = Climat.Theta_ext.Valeur;

            m_coefs[2] = m_a_2;
            // Collector energy balance written as a quadratic in its mean temperature: optical
            // gain plus pump heat, minus linear and squared collector losses, equals losses to
            // outdoor air and to the 20 °C room plus transfer through the exchanger to m_theta_b1.
            // Indexes 0, 1 and 2 hold the constant, linear and squared coefficients.
            m_coefs[1] = m_a_1 + (m_ua_te + m_ua_ti + m_ua_hx) / m_a - 2.0 * m_a_2 * m_Theta_amb;
            m_coefs[0] = m_a_2 * m_Theta_amb * m_Theta_amb - m_a_1 * m_Theta_amb - m_nu_0 * m_Isr_star * m_k_theta - (m_alpha_p * m_p_np + (m_ua_te * m_Theta_amb + m_ua_ti * m_theta_amb + m_ua_hx * m_theta_b1)) / m_a;
            COMETH_EquationPolynomiale resole = new COMETH_EquationPolynomiale(2, m_coefs);
            double[] ChSol = resole.Resoudre();
            // With two roots the higher one is taken; with one root it is used directly.
            if (ChSol.Length >= 2)
            {
                m_theta_m = Math.Max(ChSol[0], ChSol[1]); //selctionne la racine la plus élevée si deux racines
            }
            else
            {
                m_theta_m = ChSol[0];
            }

            // Power through the exchanger from the collector mean temperature to the inlet
            // m_theta_b1. It is negative when the inlet is warmer, and the regulator later clips
            // it at zero.
            m_p_sol_int = m_ua_hx * (m_theta_m - m_theta_b1);
            m_theta_comp = m_theta_m;
        }

        // Calcul de la puissance solaire, dans le cas sans échangeur, avant correction par la température
        private void Calcul_Puissance_Solaire_Intermediaire_Sans_Echangeur()
        {
            double m_Theta_amb = Climat.Theta_ext.Valeur;
            // Calcul contradictoire, mais conforme à la RT, avec température extétrieure dans la stratification
            // et température d'amb dans le soutirage
            m_p_sol_int = m_nu_0 * m_a * m_Isr_star * m_k_theta - m_a * (m_a_1 + m_a_2 * (m_theta_b1 - m_Theta_amb)) * (m_theta_b1 - m_Theta_amb) - m_ua_te * (m_theta_b1 - m_Theta_amb) - m_ua_ti * (m_theta_b1 - m_theta_amb) + m_alpha_p * m_p_np;
            // Without an exchanger, the inlet temperature itself stands in for the collector
            // temperature in the regulator and loss terms.
            m_theta_comp = m_theta_b1;
        }

        // Récupère la puissance solaire et la corrige en fonction de la température
        private void Calcul_Puissance_Solaire_Avec_Regulateur_Temperature()
        {
            // The estimated temperature rise across the loop is compared with delta_theta_reg.
            // Example: m_p_sol_int = 1000 W, ambient and pump terms 0 and m_mCp = 100 W/K give
            // 2000/200 = 10 K, so the pump runs when delta_theta_reg = 5 K.
            if ((((2.0 * m_p_sol_int) + (m_ua_te * (m_theta_comp - m_theta_amb)) - (m_alpha_p * m_p_np)) / (2.0 * m_mCp)) < m_delta_theta_reg || (!m_Is_PCAD && m_theta_b1 >= m_theta))
            {
                m_p_sol = 0.0;
                m_p_p = 0.0;
            }
            else
            {
                // While running, a negative intermediate power is clipped to zero, but the pump
                // still draws its nominal p_np.
                m_p_sol = Math.Max(m_p_sol_int, 0);
                m_p_p = m_p_np;
            }
        }

        private void Calcul_Puissance_Solaire_Avec_Regulateur_Irradiance()
        {
            // Irradiance below Isr_min stops the pump; the non-PCAD temperature limit applies
            // exactly as in the temperature regulator.
            if (m_Isr_star < m_Isr_min || (!m_Is_PCAD && m_theta_b1 >= m_theta))
            {
                m_p_sol = 0.0;
                m_p_p = 0.0;
            }
            else
            {
                m_p_sol = Math.Max(m_p_sol_int, 0);
                m_p_p = m_p_np;
            }
        }

        // Calcul des pertes vers l'ambiance
        private void Calcul_Pertes_vers_Ambiance()
        {
            // Reads the member m_Theta_amb, which differs by case from the 20 °C field m_theta_amb
            // and from the locals of the same name; the losses are clipped so they are never
            // negative.
            m_Phi_vc = Math.Max(m_ua_ti * (m_theta_comp - m_Theta_amb), 0);
        }

        protected override void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // The base output is written first, then the pump and solar power for the current
            // step; solar power goes both to the loop's own output and to the generator output.
            base.Injecte_Data_Sortie(sender, e);

            int m_iQ = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Boucle_Solaire.O_p_p[m_iQ] = m_p_p;
            m_Data_Sortie_Boucle_Solaire.O_P_sol[m_iQ] = m_p_sol;
            m_Data_Sortie_Generateur.O_P_sol[m_iQ] = m_p_sol;
        }
    }
}
