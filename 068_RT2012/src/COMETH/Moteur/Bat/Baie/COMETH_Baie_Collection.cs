/*
 * Aggregates a set of glazed openings. It sums their heat-loss coefficients and each kind of solar
 * or daylight flux, and stores the three daylight totals in internal fields. Each sum reads
 * per-opening values that the openings' own step methods must have refreshed first.
 */
using RT2012.Extensions.Enums;
using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Baie
{
    public class COMETH_Baie_Collection : COMETH_Collection_Base<COMETH_Baie>
    {
        private double m_Httf = 4.0;
        internal double m_Total_Flt_1 = 0;
        internal double m_Total_Flt_2 = 0;
        internal double m_Total_Flt_3 = 0;
        #region CONSTRUCTEURS
        public COMETH_Baie_Collection()
            : base() { }

        public COMETH_Baie_Collection(COMETH_Baie_Collection lBaie_Collection)
            : base(lBaie_Collection) { }
        #endregion

        #region Getters Setters

        public double Httf
        {
            get { return m_Httf; }
            set { m_Httf = value; }
        }

        #endregion

        #region Méthodes
        /// <summary>
        /// Sums Hges_b, which each opening updates only in m_calcul_Hges. The total is stale until
        /// that has run for the current step.
        /// </summary>
        public double Coef_Trans_Ther()
        {
            double lHges = 0;
            foreach (COMETH_Baie lBaie in this)
            {
                lHges += lBaie.Hges_b;
            }
            return lHges;
        }

        /// <summary>
        /// Resets the three totals and adds each opening's bound T1, T2 and T3 delegates, so the
        /// results are not added on top of an earlier call.
        /// </summary>
        public void Calcul_des_flux_Einat()
        {
            m_Total_Flt_1 = 0;
            m_Total_Flt_2 = 0;
            m_Total_Flt_3 = 0;
            foreach (COMETH_Baie lBaie in this)
            {
                m_Total_Flt_1 += lBaie.Calcul_Flux_T1_baie();
                m_Total_Flt_2 += lBaie.Calcul_Flux_T2_baie();
                m_Total_Flt_3 += lBaie.Calcul_Flux_T3_baie();
            }
        }

        /// <summary>
        /// Each opening's s1 flux reads its m_Isr and protection factors, so Calcul_ISR and the
        /// protection refresh must run first. The s2 and s3 totals below need the same.
        /// </summary>
        public double Calcul_Total_Flux_s1()
        {
            double lTotal_flux_s1 = 0;
            foreach (COMETH_Baie lBaie in this)
            {
                lTotal_flux_s1 += lBaie.Calcul_Flux_s1_baie();
            }
            return lTotal_flux_s1;
        }

        public double Calcul_Total_Flux_s2()
        {
            double lTotal_flux_s2 = 0;
            foreach (COMETH_Baie lBaie in this)
            {
                lTotal_flux_s2 += lBaie.Calcul_Flux_s2_baie();
            }
            return lTotal_flux_s2;
        }

        public double Calcul_Total_Flux_s3()
        {
            double lTotal_flux_s3 = 0;
            foreach (COMETH_Baie lBaie in this)
            {
                lTotal_flux_s3 += lBaie.Calcul_Flux_s3_baie();
            }
            return lTotal_flux_s3;
        }

        /// <summary>
        /// Calls Calcul_Flux_tvc_baie directly, so openings with a non-zero Id_Et are summed with
        /// the same formula as the others.
        /// </summary>
        public double Calcul_Total_Flux_tvc()
        {
            double lTotal_flux_tvc = 0;
            foreach (COMETH_Baie lBaie in this)
            {
                lTotal_flux_tvc += lBaie.Calcul_Flux_tvc_baie();
            }
            return lTotal_flux_tvc;
        }
        #endregion
    }
}
