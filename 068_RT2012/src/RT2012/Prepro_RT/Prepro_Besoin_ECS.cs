/*
 * Turns a zone's occupancy data into an hourly hot-water draw-off profile. The caller sets the
 * inputs through the properties, then calls Init, then Calcul_Volume_Hebdomadaire_Eau_Puisee,
 * which fills V40_h hour by hour. For single-house and collective-housing usages, Init replaces nu
 * and a with values derived from floor area and dwelling count. For any other usage Init changes
 * nothing, so nu and a keep whatever the caller set.
 */
using System;
using System.Linq;
using RT2012.Extensions;

namespace RT2012.Prepro_RT
{
    internal class Prepro_Besoin_ECS
    {
        private double m_theta_cw;
        private double m_corr_em_e;
        private double m_nu;
        private double[] m_ah;
        private double m_a;
        private RT2012.Extensions.RT_Usage m_Usage;
        private double m_agr_em_e;
        private double m_a_hab;
        private double m_nb_lgt;
        private double m_nb_maison_gr_e;
        private double m_v_uw_hebdo_corr;
        /// <summary>
        /// Sized once by the constructor to the simulation length. The fill loop writes one value
        /// per hour and reads ah at the same index, so ah must have at least this many entries.
        /// </summary>
        public double[] m_V40_h;
        private double m_n_adeq_gr;
        private double m_n_max_gr;
        private double m_A_lgt_gr;
        private double m_A_maison_gr;
        private double m_v_uw_hebdo;

        public double theta_cw
        {
            get { return m_theta_cw; }
            set { m_theta_cw = value; }
        }
        public double corr_em_e
        {
            get { return m_corr_em_e; }
            set { m_corr_em_e = value; }
        }
        public double nu
        {   set { m_nu = value; }  }

        public double[] ah
        { set { m_ah = value; } }

        public double a
        {set { m_a = value; } }

        public RT_Usage Usage
        {
            get { return m_Usage; }
            set { m_Usage = value; }
        }

        public double agr_em_e
        {
            get { return m_agr_em_e; }
            set { m_agr_em_e = value; }
        }

        public double a_hab
        {
            get { return m_a_hab; }
            set { m_a_hab = value; }
        }
        public double nb_lgt
        {
            get { return m_nb_lgt; }
            set { m_nb_lgt = value; }
        }
        public double nb_maison_gr_e
        {
            get { return m_nb_maison_gr_e; }
            set { m_nb_maison_gr_e = value; }
        }
        public double v_uw_hebdo_corr
        {
            get { return m_v_uw_hebdo_corr; }
            set { m_v_uw_hebdo_corr = value; }
        }
        public double[] V40_h
        {
            get { return m_V40_h; }
            set { m_V40_h = value; }
        }

        public Prepro_Besoin_ECS(int dureeSimu)
        {
            m_V40_h = new double[dureeSimu];
        }

        /// <summary>
        /// Only the two residential usages recompute nu and a. Any other usage leaves them as set,
        /// so the caller must set both before calling this.
        /// </summary>
        public void Init()
        {
            switch (m_Usage)
            {
                case RT_Usage.Maison_individuelle:
                    this.Init_En_Residentiel_Individuel();
                    break;
                case RT_Usage.Residentiel_collectif:
                    this.Init_En_Residentiel_Collectif();
                    break;
                default:
                    break;
            }
        }
        private void Init_En_Residentiel_Individuel()
        {
            // Average area per house. A zero house count makes this infinite or NaN under double
            // division, and that value then flows into the bands below.
            m_A_maison_gr = m_agr_em_e / m_nb_maison_gr_e;
            // The bands are piecewise linear in area and continuous at both breaks. At 30 the
            // middle formula gives 1.75 - 0.01875*40 = 1.0, and at 70 both sides give 1.75.
            if (m_A_maison_gr < 30.0)
            {
                m_n_max_gr = 1.0;
            }
            else if (m_A_maison_gr < 70.0)
            {
                m_n_max_gr = 1.75 - 0.01875 * (70.0 - m_A_maison_gr);
            }
            else
            {
                m_n_max_gr = 0.025 * m_A_maison_gr;
            }
            // Above 1.75 only 30% of the excess counts. Example: one house of 100 m² gives n_max =
            // 2.5, so n_adeq = 1.75 + 0.3*0.75 = 1.975.
            if (m_n_max_gr < 1.75)
            {
                m_n_adeq_gr = m_nb_maison_gr_e * m_n_max_gr;
            }
            else
            {
                m_n_adeq_gr = m_nb_maison_gr_e * (1.75 + 0.3*(m_n_max_gr-1.75));
            }

            // The derived count overwrites any nu the caller set.
            m_nu = m_n_adeq_gr;
            
            // The result is capped at 500. In the 100 m² example, 40*100/1.975 ≈ 2025, so a = 500.
            m_a = Math.Min(500.0, 40 * m_agr_em_e/m_n_adeq_gr);
        }

        private void Init_En_Residentiel_Collectif()
        {
            // Same scheme as the single-house case, with a_hab split over nb_lgt dwellings. The
            // breaks are at 10 and 50 and the slope above is 0.035. At 10 the middle formula gives
            // 1.0, and at 50 both sides give 1.75.
            m_A_lgt_gr = m_a_hab / m_nb_lgt;
            if (m_A_lgt_gr < 10.0)
            {
                m_n_max_gr = 1.0;
            }
            else if (m_A_lgt_gr < 50.0)
            {
                m_n_max_gr = 1.75 - 0.01875 *
                  (50.0 - m_A_lgt_gr);
            }
            else
            {
                m_n_max_gr = 0.035 * m_A_lgt_gr;
            }
            if (m_n_max_gr < 1.75)
            {
                m_n_adeq_gr = m_nb_lgt * m_n_max_gr;
            }
            else
            {
                m_n_adeq_gr = m_nb_lgt * (1.75 + 0.3 *
                (m_n_max_gr - 1.75));
            }

            m_nu = m_n_adeq_gr;
            m_a = Math.Min(500.0, 40 * m_a_hab / m_n_adeq_gr);
        }

        public void Calcul_Volume_Hebdomadaire_Eau_Puisee(E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The weekly volume does not depend on t. Only the hourly share ah[t] varies.
            for (int t = 0; t < m_V40_h.Length; t++)
            {
                m_v_uw_hebdo = m_a * m_nu; 

                // The pessimistic scenario scales the volume by 1.3 and the optimistic one by 0.7.
                // Any other study type leaves it unchanged.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)
                    m_v_uw_hebdo *= 1.3;
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste)
                    m_v_uw_hebdo *= .7;


                // The corrected volume is kept for the property only, and V40_h below uses the
                // uncorrected volume. Example: a = 500 and nu = 1.975 under the pessimistic
                // scenario give 987.5*1.3 = 1283.75, so each hour gets 1283.75*ah[t].
                m_v_uw_hebdo_corr = m_v_uw_hebdo * m_corr_em_e;
                m_V40_h[t] = m_v_uw_hebdo * m_ah[t];
            }
        }
    }
}
