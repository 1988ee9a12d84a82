using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using System;
using System.Linq;
using RT2012;

namespace COMETH.Moteur.Sto.Eau_Chaude
{
    /// <summary>
    /// Tank thermostat regulation where the drawn volume is taken zone by zone from the stored
    /// energy demand, with any energy not drawn carried to the next iteration.
    /// </summary>
    class COMETH_Gestion_Regulation_Thermostat_Ballon_AS_Instantane : COMETH_Gestion_Regulation_Thermostat_Ballon
    {
        /// <summary>
        /// Set when the drawing must stop at once (tank top zone hotter than the met-up), reset at each drawing calculation.
        /// </summary>
        public bool ForceArretPuisage { get; set; }

        public COMETH_Gestion_Regulation_Thermostat_Ballon_AS_Instantane(NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane aGestion_Regulation_Thermostat_Ballon_AS_Instantane,IMoteur_Gestion_Regulation_Thermostat_Ballon  aMoteur_Gestion_Regulation_Thermostat_Ballon= null)
            : base(aGestion_Regulation_Thermostat_Ballon_AS_Instantane,aMoteur_Gestion_Regulation_Thermostat_Ballon)
        {

        }
        // Calcul du volume puisé dans les zones 
        public void Calcul_Volume_puise(RT_Types_Fonctionnements_Generateur Id_Fou_sto)
        {
            ForceArretPuisage = false;
            // La température de l'eau froide si Régul_ECS = 1
            double Teau = Climat.Teau.Valeur;

             // On ajoute le report en énergie calculé à l'itération précédente
            m_qw_sto_unit_e += m_qw_sto_unit_report_e;


            double v_p_w = 0.0;
            m_v_p = 0.0;

            // The threshold depends on the operating mode: the hot-water maximum for this mode,
            // the heating maximum otherwise.
            double seuil = (Id_Fou_sto == RT_Types_Fonctionnements_Generateur.ECS) ? m_theta_ecs_max : m_theta_ch_max;

            // The top zone (index m_n_zone - 1) was above the threshold on the previous iteration,
            // so water is drawn at that zone's temperature.
            if (m_Theta_bz_iter_prec[m_n_zone - 1] > seuil)
            {
              
                // 1160.674 is 998 times 1.163, the same factor as in the carry-over below; e.g.
                // 11.6 kWh over a 10 K rise gives about 0.001 m3.
                v_p_w = m_qw_sto_unit_e / (1160.674 * (m_theta_z_prec[m_n_zone - 1] - Teau));           //  'Required volume of water (m3)
                // The draw is capped by m_v_zone_min; the energy the cap leaves undrawn is the
                // carry-over computed next.
                m_v_p = Math.Min(v_p_w, m_v_zone_min);

                // Le report de l'énergie en plus
                m_qw_sto_unit_report_e = m_qw_sto_unit_e - m_v_p * 998 * 1.163 * (m_theta_z_prec[m_n_zone - 1] - Teau);
            }
            else if (Teau <= m_Theta_bz_iter_prec[3] && ( m_Theta_bz_iter_prec[3] <= m_theta_ecs_max))
            {
                // Sized on the rise to m_theta_ecs_max, while the carry-over below uses the
                // top-zone temperature, so the two can differ.
                v_p_w = m_qw_sto_unit_e / (1160.674 * (m_theta_ecs_max - Teau));           //  'Required volume of water (m3)
                m_v_p = Math.Min(v_p_w, m_v_zone_min);

                // Le report de l'énergie en plus
                m_qw_sto_unit_report_e = m_qw_sto_unit_e - m_v_p * 998 * 1.163 * (m_theta_z_prec[m_n_zone-1 ] - Teau);

                //Stop l'émetteur immédiatement car on envoi 5°C de plus que le met-up dans la zone 4 du ballon
                ForceArretPuisage = true;
            }
            else
            {
                // Nothing is drawn and the whole demand is carried to the next iteration.
                m_v_p = 0;
                m_qw_sto_unit_report_e = m_qw_sto_unit_e;

            }

            // En fin de traitment, on met à zéro
            m_qw_sto_unit_e = 0;
            
            // On arrondi le report en énergie
            if (m_qw_sto_unit_report_e < 0.001)
			{
				// Carry-overs under 0.001, negative ones included, are reset to zero so rounding
				// errors do not accumulate.
				m_qw_sto_unit_report_e = 0;
			}
        }
    }
}
