using System;
using COMETH.Moteur.Bat.Enveloppe;
using COMETH.Moteur.Constantes;

using RT2012.Extensions;
using COMETH.Moteur.Cadenceur;
using System.ComponentModel.Composition;


/**
* \defgroup Moteur_Batiment_MCP Moteur_Batiment_MCP
* \ingroup Moteur_Batiment
* @{
*/
namespace COMETH.Moteur.Bat.MCP
{
    #region [-- COMETH_MCP --]
    /// <summary>
    /// Classe représentant une enveloppe MCP
    /// </summary>
    internal class COMETH_MCP: COMETH_Objet
    {
        // Propriété du matériau :
        /// <summary>
        /// Champ représentant la surface de l’enveloppe de MCP
        /// </summary>
        private double m_A_mcp;
        /// <summary>
        /// Champ représentant l’épaisseur de la MCP
        /// </summary>
        private double m_E_mcp;
        /// <summary>
        /// Champ représentant la masse volumique de la MCP
        /// </summary>
        private double m_Rho_mcp;
        /// <summary>
        /// Champ représentant la chaleur spécifique (hors plage de fusion/solification) de la MPC
        /// </summary>
        private double m_Cp_mcp_b;
        /// <summary>
        /// Champ représentant la chaleur latente de fusion de la MPC
        /// </summary>
        private double m_Lv;
        // Profil de variation de la chaleur spécifique :
        /// <summary>
        /// Champ représentant la température de début de fusion de la MPC
        /// </summary>
        private double m_T_1F;
        /// <summary>
        /// Champ représentant la température de fin de fusion de la MPC
        /// </summary>
        private double m_T_2F;
        /// <summary>
        /// Champ représentant la température de début de sollidification de la MPC
        /// </summary>
        private double m_T_1S;
        /// <summary>
        /// Champ représentant la température de fin de sollidification de la MPC
        /// </summary>
        private double m_T_2S;
        // Propriété de fonctionnement :
        /// <summary>
        /// Champ représentant la capacité thermique de la MPC au pas de temps précédent
        /// </summary>
        private double m_Cp_mce_prev;
        /// <summary>
        /// champ représentant la capacité thermique maxi de la phase de fusion de la MPC
        /// </summary>
        private double m_Cp_maxF;
        /// <summary>
        /// champ représentant la capacité thermique maxi de la phase de solidification de la MPC
        /// </summary>
        private double m_Cp_maxS;
        /// <summary>
        /// Champ temporaire représentant la capacité thermique maxi
        /// </summary>
        private double m_Cp_max;
        /// <summary>
        /// Champ temporaire représentant le coefficient global d’échange thermique avec l’air à travers la MPC
        /// </summary>
        private double m_H_gmcp;
        /// <summary>
        /// Champ temporaire représentant la température de début de changement de phase (au sens bilan thermique)
        /// </summary>
        private double m_T1;
        /// <summary>
        /// Champ temporaire représentant la température de fin de changement de phase (au sens bilan thermique)
        /// </summary>
        private double m_T2;
        /// <summary>
        /// Champ représentant la température de la MCP
        /// </summary>
        private double m_theta_mcp_prev;
        /// <summary>
        /// Champ temporaire représentant le flux de chaleur radiatif et sensible absorbé par la MCP
        /// </summary>
        private double m_phi_mcp;
        /// <summary>
        /// Champ temporaire représentant la température de l’air dans l’espace tampon
        /// </summary>
        public double m_theta_s_prev;
        /// <summary>
        /// Champ temporaire représentant le facteur solaire des Baies d’un espace tampon MCP
        /// </summary>
        private double m_Fsa;
        private COMETH_Flux_sd m_COMETH_Flux_sd;
        private COMETH_Enveloppe m_COMETH_Enveloppe;
        private COMETH_Apport_Interne_Collection m_COMETH_Apport_Interne_Collection;
        private COMETH_Calcul_Pertes_Recuperables m_COMETH_Pertes_Reccuperable;

        // temporaires
        public double m_P_mcp; // Flux de chaleur absorbé par le MCP qui doit être soustrait aux apports internes
        public double m_theta_mcp; // Température du MCP
        /// <summary>
        /// Pas de Calcul
        /// </summary>
        private double m_dt;

        // Accesseur

        /// <summary>
        /// Propriété indiquant la surface de l’enveloppe de MCP
        /// </summary>
        public double A_mcp
        {
            get { return m_A_mcp; }
            set { m_A_mcp = value; }
        }

        /// <summary>
        /// Propriété indiquant l’épaisseur de la MCP
        /// </summary>
        public double E_mcp
        {
            get { return m_E_mcp; }
            set { m_E_mcp = value; }
        }

        /// <summary>
        /// Propriété indiquant la masse volumique de la MCP
        /// </summary>
        public double Rho_mcp
        {
            get { return m_Rho_mcp; }
            set { m_Rho_mcp = value; }
        }

        /// <summary>
        /// Propriété indiquant la chaleur spécifique (hors plage de fusion/solification) de la MPC
        /// </summary>
        public double Cp_mcp_b
        {
            get { return m_Cp_mcp_b; }
            set { m_Cp_mcp_b = value; }
        }

        /// <summary>
        /// Propriété indiquant la chaleur latente de fusion de la MPC
        /// </summary>
        public double Lv
        {
            get { return m_Lv; }
            set { m_Lv = value; }
        }

        // Profil de variation de la chaleur spécifique (plage de fusion/solification)
        /// <summary>
        /// Propriété indiquant la température de début de fusion de la MPC
        /// </summary>
        public double T_1F
        {
            get { return m_T_1F; }
            set { m_T_1F = value; }
        }

        /// <summary>
        /// Propriété indiquant la température de fin de fusion de la MPC
        /// </summary>
        public double T_2F
        {
            get { return m_T_2F; }
            set { m_T_2F = value; }
        }

        /// <summary>
        /// Propriété indiquant la température de début de sollidification de la MPC
        /// </summary>
        public double T_1S
        {
            get { return m_T_1S; }
            set { m_T_1S = value; }
        }

        /// <summary>
        /// Propriété indiquant la température de fin de sollidification de la MPC
        /// </summary>
        public double T_2S
        {
            get { return m_T_2S; }
            set { m_T_2S = value; }
        }

        /// <summary>
        /// Propriété indiquant l'enveloppe pour le MCP
        /// </summary>
        public COMETH_Enveloppe Enveloppe
        {
            get { return m_COMETH_Enveloppe; }
            set { m_COMETH_Enveloppe = value; }
        }

        /// <summary>
        /// Propriété indiquant le flux de chaleur sensible absorbé par le MCP
        /// </summary>
        public COMETH_Flux_sd Flux_sd
        {
            get { return m_COMETH_Flux_sd; }
            set { m_COMETH_Flux_sd = value; }
        }

        /// <summary>
        /// Propriété représentant la collection d'apports inetrnes radiatifs sur le MCP
        /// </summary>
        public COMETH_Apport_Interne_Collection Apport_Interne_Collection
        {
            get { return m_COMETH_Apport_Interne_Collection; }
            set { m_COMETH_Apport_Interne_Collection = value; }
        }

        /// <summary>
        /// Propriété donnant les pertes récupérables pour le MCP
        /// </summary>
        public COMETH_Calcul_Pertes_Recuperables Pertes_Reccuperable
        {
            get { return m_COMETH_Pertes_Reccuperable; }
            set { m_COMETH_Pertes_Reccuperable = value; }
        }

        #region [-- Constructeurs --]
        #region [-- Defaut--]
        /// <summary>
        /// Constructeur à partir des données d'entrée MCP
        /// </summary>
        public COMETH_MCP(NORBEMEX_MCP aCOMETH_MCP)
        {
            // The hourly subscription must exist before any Calcul_MCP call, because the
            // previous-step temperature only moves forward through this handler. The subscription
            // is never removed, so the timer's event keeps this instance alive.
            Cadenceur.OnNewHour += COMETH_MCP_init_pas_en_cours;
            copy(aCOMETH_MCP);
            InitMCP();
        }
        // Constructeur par défaut
        public COMETH_MCP()
            : base()
        {
        }
        #endregion

        #region [-- Copie --]
        /// <summary>
        /// Copie de la classe
        /// </summary>
        private void copy(NORBEMEX_MCP aCOMETH_MCP)
        {
            // Propiétés MCP :
            // Propiétés du matériau :
            m_A_mcp = aCOMETH_MCP.A_mcp;
            m_Cp_mcp_b = aCOMETH_MCP.Cp_mcp_b;
            m_E_mcp = aCOMETH_MCP.E_mcp;
            m_Lv = aCOMETH_MCP.Lv;
            m_Rho_mcp = aCOMETH_MCP.Rho_mcp;
            // Profil de variation de la chaleur spécifique :
            m_T_1F = aCOMETH_MCP.T_1F;
            m_T_1S = aCOMETH_MCP.T_1S;
            m_T_2F = aCOMETH_MCP.T_2F;
            m_T_2S = aCOMETH_MCP.T_2S;
            /*
             * Pas de Enveloppe, Flux_sd, Apport_Interne_Collection, Pertes_Reccuperable
             * car généré par le moteur plus tard
             */
        }
        #endregion
        #endregion

        #region [--Méthodes --]
        /// <summary>
        /// Initialisation des MCP
        /// </summary>
        private void InitMCP()
        {
            // Hourly step in seconds. It divides the stored-heat terms, so it must match the
            // timer's hourly event that advances m_theta_mcp_prev.
            m_dt = 1 * 3600;
            // Attention
            // la température de fusion de la MCP :
            // trop proche de la température de consigne peut faire osciller le code

            Calcul_profil_de_variation();
            // The wall starts on the melting branch. At 18 °C, only a melting range set below 18
            // makes the first step use the latent peak.
            m_T1 = m_T_1F;
            m_T2 = m_T_2F;
            m_Cp_max = m_Cp_maxF;
            // Both temperatures start equal, so the first step computes stored heat from the same
            // 18 °C baseline.
            m_theta_mcp_prev = 18;
            m_theta_mcp = 18;


            // The air-to-wall conductance depends only on area and the constant, so it is computed
            // once here. Changing A_mcp through the setter afterwards does not update it.
            m_H_gmcp = COMETH_Constantes.m_His * m_A_mcp;
        }

        /// <summary>
        /// Réinitilisation du pas en cours à chque heure pour les MCP 
        /// </summary>
        public void COMETH_MCP_init_pas_en_cours(object sender, EventArgs e)
        {
            // Runs once per hour. It promotes the temperature solved in the last Calcul_MCP as the
            // starting point for the next hour. If Calcul_MCP runs several times within one hour,
            // each run restarts from the same previous value.
            m_theta_mcp_prev = m_theta_mcp;
        }

        /// <summary>
        /// Calcul des MCP
        /// </summary>
        public double Calcul_MCP()
        {
            // Reset first so the returned value only reflects the current call.
            m_P_mcp = 0.0;
            // Order matters. The capacity uses the previous temperature, the temperature solve
            // needs both capacity and flux, and the absorbed flux needs the new temperature.
            calcul_capacite_thermique_equivalente();
            Calcul_Flux_sensible_radiatif();
            Calcul_temperature();
            Calcul_flux_chaleur_absorbe();
            return m_P_mcp;
        }

        /// <summary>
        /// Methode interne spécifique de Calcul des paroies MCP
        /// Profil de variation de la chaleur spécifique :
        /// calcul des capacités thermiques maxi des phases de fusion et de solidification
        /// </summary>
        private void Calcul_profil_de_variation()
        {
            // Calcul de la capacité thermique maxi de la phase de fusion de la MCP
            m_Cp_maxF = m_Cp_mcp_b + 2 * (m_Lv / (m_T_2F - m_T_1F));
            // Calcul de la capacité thermique maxi de la phase de solidification de la MCP
            m_Cp_maxS = m_Cp_mcp_b + 2 * (m_Lv / (m_T_2S - m_T_1S));
        }

        /// <summary>
        /// Methode interne spécifique de Calcul des paroies MCP
        /// Calcul de la capacité thermique équivalente du MCP au pas de temps précédent
        /// </summary>
        private void calcul_capacite_thermique_equivalente()
        {
            double l_T_moy;
            // Recomputed every step, so edits to Lv or the bounds through the setters take effect
            // at once.
            Calcul_profil_de_variation();
            // Hysteresis: above the end of melting the wall switches to the solidification
            // profile. Below the start of solidification it switches back to melting. In between,
            // the previous branch stays.
            if (m_theta_mcp_prev > m_T_2F)
            {
                m_T1 = m_T_1S;
                m_T2 = m_T_2S;
                m_Cp_max = m_Cp_maxS;
            }
            if (m_theta_mcp_prev < m_T_1S)
            {
                m_T1 = m_T_1F;
                m_T2 = m_T_2F;
                m_Cp_max = m_Cp_maxF;
            }

            // The triangle's apex is at the midpoint of the active range.
            l_T_moy = (m_T1 + m_T2) / 2;
            if ((m_theta_mcp_prev >= m_T1) && (m_theta_mcp_prev <= l_T_moy))
            {
                // Rising side. The capacity goes from Cp_mcp_b at T1 to Cp_max at the midpoint.
                // For example with T1 = 22 and T2 = 26, θ = 23 gives base + 0.5·(max − base).
                m_Cp_mce_prev = m_Cp_mcp_b + 2 * (m_theta_mcp_prev - m_T1) / (m_T2 - m_T1) * (m_Cp_max - m_Cp_mcp_b);
            }
            else if ((m_theta_mcp_prev >= l_T_moy) && (m_theta_mcp_prev <= m_T2))
            {
                // Falling side, symmetric to the rising side, back to Cp_mcp_b at T2. At exactly
                // the midpoint the first branch is taken, and both give Cp_max.
                m_Cp_mce_prev = m_Cp_mcp_b + 2 * (m_T2 - m_theta_mcp_prev) / (m_T2 - m_T1) * (m_Cp_max - m_Cp_mcp_b);

            }
            else
            {
                // Outside the active range only the sensible heat capacity applies.
                m_Cp_mce_prev = m_Cp_mcp_b;
            }
        }

        /// <summary>
        /// Methode interne spécifique de Calcul des paroies MCP
        /// Calcul du flux de chaleur sensible et radiatif absorbé par le MCP
        /// </summary>
        private void Calcul_Flux_sensible_radiatif()
        {
            double l_A_part1;
            double l_A_part2;
            
            // The solar share is spread over the opaque loss surfaces only, meaning the total
            // minus bays. If every loss surface is a bay this divides by zero.
            l_A_part1 = (m_A_mcp / (m_COMETH_Enveloppe.A_totale_parois_deperditives - m_COMETH_Enveloppe.A_totale_baie));
            
            // Internal radiative gains and recoverable losses are spread over all loss surfaces,
            // bays included.
            l_A_part2 = (m_A_mcp / (m_COMETH_Enveloppe.A_totale_parois_deperditives));
            
            // m_Fsa is never assigned here, so it keeps its default unless set elsewhere, which
            // makes the solar factor (1 − m_Fsa).
            m_phi_mcp = (l_A_part1 * (1 - m_Fsa) * m_COMETH_Flux_sd.Calcul_Flux_sd()) 
                + ( l_A_part2 * ( m_COMETH_Apport_Interne_Collection.Flux_interne_radiatif_Occ + m_COMETH_Apport_Interne_Collection.Flux_interne_radiatif_Proc + Pertes_Reccuperable.Phi_int_rad));
        }

        /// <summary>
        /// Methode interne spécifique de Calcul des paroies MCP
        /// Calcul de la température de la MCP
        /// </summary>
        private void Calcul_temperature()
        {
            double l_Partie1 = 0;
            double l_Partie2 = 0;


            // Implicit energy balance over one step: H(θs − θ) + C(θprev − θ)/dt + φ = 0, solved for
            // θ. Here C = ρ·e·A·Cp uses the capacity at the previous temperature.
            l_Partie1 = (m_H_gmcp * m_theta_s_prev + (m_Rho_mcp * m_E_mcp * m_A_mcp * m_Cp_mce_prev * m_theta_mcp_prev) / m_dt + m_phi_mcp);
            
            l_Partie2 = (m_H_gmcp + (m_Rho_mcp * m_E_mcp * m_A_mcp * m_Cp_mce_prev) / m_dt);
            
            // Dividing by l_Partie2 is safe only if H or the heat capacity is nonzero. A wall with
            // zero area and zero mass divides by zero.
            m_theta_mcp = l_Partie1 / l_Partie2;
        }

        /// <summary>
        /// Methode interne spécifique de Calcul des paroies MCP
        /// Calcul du flux de chaleur absorbé par le MCP
        /// </summary>
        private void Calcul_flux_chaleur_absorbe()
        {
            // Stored heat over the step, with its sign flipped. A wall that warms returns a
            // negative power, which the comment on m_P_mcp says is taken off internal gains.
            m_P_mcp = -(((m_Rho_mcp * m_A_mcp * m_E_mcp) * m_Cp_mce_prev * (m_theta_mcp - m_theta_mcp_prev)) / m_dt);
        }
#endregion
    }
    /**@}*/
    #endregion
}
