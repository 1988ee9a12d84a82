// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using RT2012.Extensions.Production_Stockage;

namespace COMETH
{
    /// <summary>
    /// Decides how much of a heating demand a loop can take from the lower part of a tank, up to
    /// and including zone m_z_ech_ch, counting only heat above Theta_gen_ch_max.
    /// </summary>
    public class COMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC
    {
        #region Déclarations
        /// <summary>
        /// Méthode permettant de calculer l'énergie puisée et restante
        /// </summary>
        public DCalcul_Energie_Puise_et_Restante Calcul_Energie_Puise_et_Restante;
        public delegate void DCalcul_Energie_Puise_et_Restante();

        /// <summary>
        /// Température des zones itération précédente
        /// </summary>
        private double[] m_Theta_bz_iter_prec;
        public double[] Theta_bz_iter_prec
        {
            get { return m_Theta_bz_iter_prec; }
            set { m_Theta_bz_iter_prec = value; }
        }

        /// <summary>
        /// Besoin en chauffage 
        /// </summary>
        private double m_Q_req_ch;
        public double Q_req_ch
        {
            get { return m_Q_req_ch; }
            set { m_Q_req_ch = value; }
        }

        /// <summary>
        /// Température maximale du générateur de chauffage
        /// </summary>
        private double m_Theta_gen_ch_max;
        public double Theta_gen_ch_max
        {
            get { return m_Theta_gen_ch_max; }
            set { m_Theta_gen_ch_max = value; }
        }

        /// <summary>
        /// Température extérieure 
        /// </summary>
        private double m_Theta_amb;
        public double Theta_amb
        {
            get { return m_Theta_amb; }
            set { m_Theta_amb = value; }
        }

        /// <summary>
        /// Consigne de la boucle de chauffage
        /// </summary>
        private double m_delta_reg_bcl_ch;
        public double delta_reg_bcl_ch
        {
            get { return m_delta_reg_bcl_ch; }
            set { m_delta_reg_bcl_ch = value; }
        }

        /// <summary>
        /// Zone de l'échangeur interne chauffage
        /// </summary>
        private int m_z_ech_ch;
        public int z_ech_ch
        {
            get { return m_z_ech_ch; }
            set { m_z_ech_ch = value; }
        }

        /// <summary>
        /// Volume des zones
        /// </summary>
        private double[] m_v_z;
        public double[] v_z
        {
            get { return m_v_z; }
            set { m_v_z = value; }
        }

        /// <summary>
        /// Enrégie puisée de la boucle de chauffage
        /// </summary>
        private double m_Q_puise_ch_SSC;
        public double Q_puise_ch_SSC
        {
            get { return m_Q_puise_ch_SSC; }
        }

        /// <summary>
        /// Enrégie restante
        /// </summary>
        protected double m_Q_rest;
        public double Q_rest
        {
            get { return m_Q_rest; }
        }

        /// <summary>
        /// Energie disponiible basse du ballon
        /// </summary>
        private double m_Q_sto_dispo_ch_SSC;

        private double m_Q_puise_ch_SSC_int;
        #endregion

        /// <summary>
        /// Constructeur de la classe COMETH_Gestion_regulation_Boucle_Chauffage_pour_SSC
        /// </summary>
        /// <param name="aGestion_Regulation_Boucle_Chauffage_pour_SSC"></param>
        /// <param name="aMoteur_Gestion_Regulation_Thermostat_Ballon"></param>
        public COMETH_Gestion_Regulation_Boucle_Chauffage_pour_SSC(NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC aGestion_Regulation_Boucle_Chauffage_pour_SSC,
                                                                   IMoteur_Gestion_Regulation_Thermostat_Ballon aMoteur_Gestion_Regulation_Thermostat_Ballon = null)
            : base()
        {
            // Holds four zones until Theta_bz_iter_prec is assigned. Readings index it by
            // m_z_ech_ch, so it must cover that zone.
            m_Theta_bz_iter_prec = new double[4];

            Copy(aGestion_Regulation_Boucle_Chauffage_pour_SSC);
        }

        /// <summary>
        /// Copie en parametre de la boucle chauffage
        /// </summary>
        /// <param name="aGestion_Regulation_Boucle_Chauffage_pour_SSC"></param>
        public void Copy(NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC aGestion_Regulation_Boucle_Chauffage_pour_SSC)
        {
            m_delta_reg_bcl_ch = aGestion_Regulation_Boucle_Chauffage_pour_SSC.delta_reg_bcl_ch;
            // The zone volume array is shared with the source rather than copied.
            m_v_z = aGestion_Regulation_Boucle_Chauffage_pour_SSC.v_z;
            m_z_ech_ch = aGestion_Regulation_Boucle_Chauffage_pour_SSC.z;
        }

        /// <summary>
        /// Calcul enregie disponible basse du ballon
        /// </summary>
        private void Calcul_Energie_disponible_Partie_Basse_Ballon()
        {
            double Sum = 0;
            // Only heat above Theta_gen_ch_max counts. For example, a volume of 0.1 at 10 degrees
            // above gives 1160.674.
            for (int z = 0; z <= m_z_ech_ch; z++)
                Sum += 1160.674 * m_v_z[z] * Math.Max(0, m_Theta_bz_iter_prec[z] - m_Theta_gen_ch_max);
            m_Q_sto_dispo_ch_SSC = Math.Max(Sum, 0);
        }

        /// <summary>
        /// Calcul d'energie max a puisée
        /// </summary>
        private void Calcul_Energie_Max_Puisable()
        {
            m_Q_puise_ch_SSC_int = Math.Min(m_Q_req_ch, m_Q_sto_dispo_ch_SSC);
        }

        /// <summary>
        /// Calcul de l'energie puisée de la boucle apres chauffage dans le cas independant
        /// </summary>
        public void Calcul_Energie_Puise_et_Restante_ap_ch_Independant()
        {
            // Availability must be computed before the drawable maximum, which reads it.
            Calcul_Energie_disponible_Partie_Basse_Ballon();
            Calcul_Energie_Max_Puisable();
            // For an independent loop, nothing is drawn when the zone below the exchanger is less
            // than delta_reg_bcl_ch above Theta_amb, or when the lower tank holds nothing usable.
            // Otherwise the loop takes what it can, and the remainder stays in Q_rest.
            if ((m_Theta_bz_iter_prec[m_z_ech_ch - 1] - m_Theta_amb) < m_delta_reg_bcl_ch || m_Q_sto_dispo_ch_SSC == 0)
            {
                m_Q_puise_ch_SSC = 0;
                m_Q_rest = m_Q_req_ch;
                return;
            }
            m_Q_puise_ch_SSC = m_Q_puise_ch_SSC_int;
            m_Q_rest = m_Q_req_ch - m_Q_puise_ch_SSC_int;
        }

        /// <summary>
        /// Calcul de l'energie puisée de la boucle apres chauffage dans le cas raccordée 
        /// </summary>
        public void Calcul_Energie_Puise_et_Restante_ap_ch_Raccorde()
        {
            Calcul_Energie_disponible_Partie_Basse_Ballon();
            Calcul_Energie_Max_Puisable();
            // A connected loop is all or nothing: it draws only when the lower tank covers the
            // whole demand.
            if (m_Q_puise_ch_SSC_int < m_Q_req_ch || m_Q_sto_dispo_ch_SSC == 0)
            {
                m_Q_puise_ch_SSC = 0;
                m_Q_rest = m_Q_req_ch;
                return;
            }
            m_Q_puise_ch_SSC = m_Q_req_ch;
            m_Q_rest = 0;
        }
    }
}
