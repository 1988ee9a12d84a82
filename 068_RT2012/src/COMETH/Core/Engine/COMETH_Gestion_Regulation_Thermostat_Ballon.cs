// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_Thermostat_Ballon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.Interfaces_Extension.Enums.RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Works out whether the tank thermostat is on this step, and the power needed to bring the
    /// zones from m_z upward to theta_c.
    /// </summary>
    public class COMETH_Gestion_Regulation_Thermostat_Ballon : COMETH_Objet
    {
        #region Déclarations
        /// <summary>
        /// Température des zones de l'itération précédente
        /// </summary>
        protected double[] m_theta_z_prec;
        public double[] theta_z_prec
        {
            get { return m_theta_z_prec; }
            set { m_theta_z_prec = value; }
        }

        /// <summary>
        /// Température des zones 2h avant l'itération précédente
        /// </summary>
        double[] m_theta_z_prec_h_2;
        public double[] theta_z_prec_h_2
        {
            get { return m_theta_z_prec_h_2; }
            set { m_theta_z_prec_h_2 = value; }
        }

        /// <summary>
        /// Déperition des zones de l'itération précédente
        /// </summary>
        private double[] m_p_e_z;
        public double[] p_e_z
        {
            get { return m_p_e_z; }
            set { m_p_e_z = value; }
        }

        /// <summary>
        /// Appel non nul de ECS de l'itération précédente
        /// </summary>
        private double m_p_ap_t_prec;
        public double p_ap_t_prec
        {
            set { m_p_ap_t_prec = value; }
        }

        /// <summary>
        /// Energie puisée de l'itération
        /// </summary>
        protected double m_qw_sto_unit_e;
        public double qw_sto_unit_e
        {
            set { m_qw_sto_unit_e = value; }
        }

        /// <summary>
        /// Température maximale du générateur ECS
        /// </summary>
        protected double m_theta_ecs_max;
        public double theta_ecs_max
        {
            get { return m_theta_ecs_max; }
            set { m_theta_ecs_max = value; }
        }

        /// <summary>
        /// Température maximale du générateur de chauffage
        /// </summary>
        protected double m_theta_ch_max;
        public double theta_ch_max
        {
            get { return m_theta_ch_max; }
            set { m_theta_ch_max = value; }
        }

        /// <summary>
        /// Température de la zone du ballon de l'itération précédente
        /// </summary>
        protected double[] m_Theta_bz_iter_prec;
        public double[] Theta_bz_iter_prec
        {
            get { return m_Theta_bz_iter_prec; }
            set { m_Theta_bz_iter_prec = value; }
        }

        const double m_Rho_Cp_Eau = 1160.674;

        /// <summary>
        /// Consigne de regulation intérieur de la zone de recoupe 
        /// </summary>
        private double m_theta_c;
        public double theta_c
        {
            get { return m_theta_c; }
            set { m_theta_c = value; }
        }

        /// <summary>
        /// Ecart de régulation de la consigne de reg ...
        /// </summary> 
        private double m_delta_theta;
        public double delta_theta
        {
            get { return m_delta_theta; }
            set { m_delta_theta = value; }
        }

        /// <summary>
        /// Zone de l'échangeur interne
        /// </summary>
        private int m_z;
        public int z
        {
            get { return m_z; }
            set { m_z = value; }
        }

        /// <summary>
        /// Zone pour la régulation .... de la consigne de reg ...
        /// </summary>
        private int m_z_reg;
        public int z_reg
        {
            get { return m_z_reg; }
            set { m_z_reg = value; }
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
        /// Type de gestion Temperature
        /// </summary>
        private int m_type_gest_th;
        public int type_gest_th
        {
            get { return m_type_gest_th; }
            set { m_type_gest_th = value;}
        }

        /// <summary>
        /// Nombre de zones
        /// </summary>
        protected int m_n_zone;
        public int n_zone
        {
            get { return m_n_zone; }
            set { m_n_zone = value; }
        }

        /// <summary>
        /// Puissance requise pour le maintien en Sortie du ballon
        /// </summary>
        private double m_p_req_sto;
        public double p_req_sto
        {
            get { return m_p_req_sto; }
        }

        /// <summary>
        /// Volume mis à zéro dans le ballon pour l'ECS et/ou CH
        /// </summary>
        protected double m_v_p;
        public double vp_tot
        {
            get { return m_vp_tot; }
            set { m_vp_tot = value; }
        }
        private double m_vp_tot;

        /// <summary>
        /// Energie restante de l'itération
        /// </summary>
        protected double m_qw_sto_unit_report_e;
        private IMoteur_Gestion_Regulation_Thermostat_Ballon m_Gestion_Regulation_Thermostat_Ballon_Extension;

        /// <summary>
        /// flag fonctionnement:
        /// 0 à l'arrete
        /// 1 en fonctionnement
        /// </summary>
        private int m_f_p;
        public int F_p
        {
            get { return m_f_p; }
        }

        /// <summary>
        /// Volume mis à zéro (donc température maxi) au cours de la présente itération.
        /// Il sert à définir la quantité d’eau à ajouter dans le ballon (raccord chaud et froid) lors de l'ECS sortie robinet.
        /// </summary>
		protected double m_v_zone_min;
        public double v_zone_min
        {
            get { return m_v_zone_min; }
            set { m_v_zone_min = value; }
        }
        #endregion

        /// <summary>
        /// Constructeur de la classe COMETH_Gestion_Regulation_Thermostat_Ballon
        /// </summary>
        /// <param name="aGestion_Regulation_Thermostat_Ballon"></param>
        /// <param name="aMoteur_Gestion_Regulation_Thermostat_Ballon"></param>
        public COMETH_Gestion_Regulation_Thermostat_Ballon(NORBEMEX_Gestion_Regulation_Thermostat_Ballon aGestion_Regulation_Thermostat_Ballon,
                                                           IMoteur_Gestion_Regulation_Thermostat_Ballon aMoteur_Gestion_Regulation_Thermostat_Ballon)
            : base()
        {
            // Copy must run first, because n_zone and v_z, which size the arrays below, come from
            // it.
            Copy(aGestion_Regulation_Thermostat_Ballon);
            m_Gestion_Regulation_Thermostat_Ballon_Extension = aMoteur_Gestion_Regulation_Thermostat_Ballon;

            m_theta_z_prec = new double[m_n_zone];
            m_theta_z_prec_h_2 = new double[m_n_zone];
            m_p_e_z = new double[m_n_zone];

            m_Theta_bz_iter_prec = new double[m_n_zone];

            // This is the smallest zone volume, so at least one zone is required.
            m_v_zone_min = m_v_z[0];
            for (int Z = 1; Z < m_n_zone; Z++)
                m_v_zone_min = Math.Min(m_v_zone_min, m_v_z[Z]);
        }
        public void Copy(NORBEMEX_Gestion_Regulation_Thermostat_Ballon aGestion_Regulation_Thermostat_Ballon)
        {
            m_theta_c = aGestion_Regulation_Thermostat_Ballon.theta_c;
            m_delta_theta = aGestion_Regulation_Thermostat_Ballon.delta_theta;
            m_z = aGestion_Regulation_Thermostat_Ballon.z;
            m_z_reg = aGestion_Regulation_Thermostat_Ballon.z_reg;
            // v_z is held by reference, not copied.
            m_v_z = aGestion_Regulation_Thermostat_Ballon.v_z;
            m_type_gest_th = aGestion_Regulation_Thermostat_Ballon.type_gest_th;
            m_n_zone = aGestion_Regulation_Thermostat_Ballon.n_zone;
        }
        
        /// <summary>
        /// Calcul flag fonctionnement 
        /// </summary>
        /// <param name="IsBase"></param>
        private void Calcul_de_f_p(bool IsBase)
        {
            // When an extension is given, its base or top-up mode decides and type_gest_th is
            // ignored.
            if (m_Gestion_Regulation_Thermostat_Ballon_Extension != null)
            {
                RT_Gestion_Thermostat_Ballon_Extension LThermostatBallonExt;
                if (IsBase == true)
                {
                    LThermostatBallonExt = m_Gestion_Regulation_Thermostat_Ballon_Extension.Data.Type_gestion_th_base;
                }
                else
                {
                    LThermostatBallonExt = m_Gestion_Regulation_Thermostat_Ballon_Extension.Data.Type_gestion_th_appoint;
                }
                switch (LThermostatBallonExt)
                {
                    case RT_Gestion_Thermostat_Ballon_Extension.Chauffage_Permanent:
                        Chauffage_permanent();
                        break;
                    case RT_Gestion_Thermostat_Ballon_Extension.Chauffage_De_Nuit:
                        Chauffage_de_nuit();
                        break;
                    case RT_Gestion_Thermostat_Ballon_Extension.Autre:
                        m_f_p = m_Gestion_Regulation_Thermostat_Ballon_Extension.Calcul_de_f_p();
                        break;
                    // An unlisted mode leaves m_f_p as the previous call set it.
                    default:
                        break;
                }
            }
            else
            {
                // type_gest_th 1 means night, 2 means day, and any other value means permanent.
                if (m_type_gest_th == 1)
                    Chauffage_de_nuit();
                else if (m_type_gest_th == 2)
                    Chauffage_de_jour();
                else
                    Chauffage_permanent();
            }
        }

        /// <summary>
        /// Flag fonctionnement de nuit
        /// indique au programme les heures pendant lesquelles le chauffage est actif :
        ///      1 de nuit 
        ///      0 sinon
        /// </summary>
        private void Chauffage_de_nuit()
        {
            int Heure = this.Cadenceur.Heure_Legal.Valeur;
            // Heating is on for hours below 5, that is 0 to 4, and for any value above 23.
            if ((Heure > 23) || (Heure < 5))
            {
                m_f_p = 1;
            }
            else
            {
                m_f_p = 0;
            }
        }

        /// <summary>
        /// Flag fonctionnement de jour
        ///      1 de jour
        ///      0 sinon
        /// </summary>
        private void Chauffage_de_jour()
        {
            int Heure = this.Cadenceur.Heure_Legal.Valeur;
            // Heating is on from 11 to 16 inclusive, which is six hours.
            if ((Heure > 10) && (Heure < 17))
            {
                m_f_p = 1;
            }
            else
            {
                m_f_p = 0;
            }
        }

        /// <summary>
        /// Flag fonctionnement en permanance
        /// </summary>
        private void Chauffage_permanent()
        {
            m_f_p = 1;
        }

        /// <summary>
        /// Zone réçoit chaleur pour la première partie du ballon en chauffage
        /// </summary>
        /// <returns></returns>
        private bool Zone_Recoit_Chaleur(int zone, bool IsBase)
        {
            if (m_Gestion_Regulation_Thermostat_Ballon_Extension != null)
            {
                return m_Gestion_Regulation_Thermostat_Ballon_Extension.Zone_Recoit_Chaleur(zone, IsBase, m_theta_c, m_Rho_Cp_Eau, m_vp_tot, m_z_reg, m_delta_theta, m_theta_z_prec, m_theta_z_prec_h_2, m_v_z, m_p_e_z);
            }
            else
            {
                if (IsBase)
                {
                    // In base mode, the zone must be below the setpoint raised by its losses in
                    // degrees (p_e_z over v_z times m_Rho_Cp_Eau), and the regulation zone must
                    // call for heat. Top-up mode needs only the latter.
                    return m_theta_z_prec[zone] < m_theta_c + (m_p_e_z[zone] / (m_v_z[zone] * m_Rho_Cp_Eau)) && IsZoneChauffe();
                }
                else
                {
                    return IsZoneChauffe();
                }
            }
        }

        /// <summary>
        /// Zone chauffée pour la deuxiéme partie du ballon 
        /// </summary>
        /// <returns></returns>
        private bool IsZoneChauffe()
        {
            bool zone_ch_2 = false;
            // This is hysteresis on zone m_z_reg. It heats when water has been drawn, when the
            // zone is at or below theta_c - delta_theta, or when it is inside the band and warmer
            // than in theta_z_prec_h_2. For example, with theta_c 55 and delta 5, a zone at 50
            // heats, a rising 52 heats, and a steady or falling 52 does not. The 0.001 ends
            // in-band heating just short of theta_c.
            if ((m_vp_tot > 0) ||
                (m_theta_z_prec[m_z_reg] <= (m_theta_c - m_delta_theta)) ||
                ((m_theta_c - m_delta_theta <= m_theta_z_prec[m_z_reg])
                 && (m_theta_z_prec[m_z_reg] < (m_theta_c - 0.001))
                 && (m_theta_z_prec_h_2[m_z_reg] < m_theta_z_prec[m_z_reg])))
            {
                zone_ch_2 = true;
            }
            return zone_ch_2;
        }

        /// <summary>
        /// Calcul de la puissance requise pour le maintien en Sortie du ballon
        /// </summary>
        private void Calcul_Puissance_Requise(bool IsBase)
        {
            if (m_f_p == 0)
            {
                m_p_req_sto = 0;
                return;
            }

            if (Zone_Recoit_Chaleur(m_z, IsBase))
            {
                double Vz_sum = 0,
                        Num = 0,
                        pe = 0;
                for (int i = m_z; i < m_n_zone; i++)
                {
                    Vz_sum += m_v_z[i];
                    Num += m_v_z[i] * m_Theta_bz_iter_prec[i];
                    pe += m_p_e_z[i];
                }

                // Energy to bring the volume-weighted mean of zones m_z and up to theta_c, plus
                // their losses, never negative. For example, two 0.1 zones at 50 and 54 with
                // theta_c 55 and losses 20 give 1160.674 × 0.2 × 3 + 20 ≈ 716.4.
                m_p_req_sto = Math.Max(m_Rho_Cp_Eau * (Vz_sum * (m_theta_c - Num / Vz_sum)) + pe, 0);
            }
            else
                m_p_req_sto = 0;
        }

        /// <summary>
        /// Calcul du flag de fonctionnement et puissance requise
        /// </summary>
        public void Calcul_fp_et_Puissance_Requise(bool IsBase)
        {
            // f_p must be set first, since Calcul_Puissance_Requise returns zero power when it is
            // 0.
            Calcul_de_f_p(IsBase);

            //Reset à 0 de l'energie puisée et energie restante
            m_qw_sto_unit_e = 0;
            m_qw_sto_unit_e = 0;
            Calcul_Puissance_Requise(IsBase);
        }
    }
}
