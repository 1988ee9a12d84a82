/*
 * Computes the hourly behaviour of one geocooling emitter fed by a distribution loop. Run_Emission
 * takes the supply temperature Theta_d_dist and the room temperatures, derives the supply-pipe
 * losses and the emitter's full-flow output, and, when that output is cooling, derives the flow
 * Qeff, the outlet temperature and the return-pipe losses. Run_Consommation_Et_Pertes then uses
 * this emitter's share of the loop flow to allot circulator and upstream auxiliary energy and
 * recoverable losses. Geocooling_NonClimatise_Generation sets Is_On and Theta_d_dist before
 * emission and passes its totals afterwards. Init_OnNewHour zeroes the results, so an off hour
 * leaves them at zero.
 */
using System;
using static System.Math;

namespace RE2020.Core
{
    internal class Geocooling_NonClimatise_Emission : IMoteur_Emission_Rafraichissement_Direct_Extension
    {
        #region Fields
        double m_Ce = 4190;
        const double m_RhoSur3600 = 0.2777777777777778;

        #region Paramètres distribution régulation
        const double m_Part_recup_intg = 0.6;
        #endregion
        #endregion
        /// <summary>
        /// Yields null when Data is not a Geocooling_NonClimatise_Emission_Data, in which case any
        /// pData access throws.
        /// </summary>
        private Geocooling_NonClimatise_Emission_Data pData => Data as Geocooling_NonClimatise_Emission_Data;
        #region IMoteur_Emission_Rafraichissement_Direct
        public double m_Theta_s_eff;
        /// <summary>
        /// Convective fractions indexed by the emitter typology value minus one.
        /// </summary>
        private double[] m_List_Pem_conv_fr = new double[] { 0.95, 0.8, 0.5, 0.35, 0.2 };
        double m_Phi_Pertes_d;
        double m_Phi_Pertes_r;

        public NORBEMEX_Data_Emission_Rafraichissement_Direct Data { get; set; }
        public int Index => Data.Index;
        #endregion
        #region Constructeurs
        public Geocooling_NonClimatise_Emission()
        {
        }
        ~Geocooling_NonClimatise_Emission()
        {
        }
        #endregion
        public double Theta_sd { get; set; }
        public int I_occ { get; set; }
        public int IRelance { get; set; }
        public double Theta_Cons_Fr { get; set; }
        /// <summary>
        /// Pem_personnalise uses the entered Pem_conv. Any other typology indexes the five-entry
        /// table with its integer value minus one, so value 1 gives 0.95 and value 5 gives 0.2.
        /// </summary>
        private double m_Pem_Conv
        {
            get
            {
                if (pData.Typologie_Emetteur_Froid == Geocooling_NonClimatise_Emission_Data.E_Typologie_Emetteur_Fr.Pem_personnalise)
                    return pData.Pem_conv;
                else
                    return m_List_Pem_conv_fr[(int)pData.Typologie_Emetteur_Froid - 1];
            }
        }
        public int Aut_ch_eff { get; set; }
        public double Theta_i_moy { get; set; }
        public double Theta_rm_moy { get; set; }
        public double W_int_fin { get; set; }
        public double Theta_ext { get; set; }
        public double W_ext { get; set; }
        public double Phi_crois { get; set; }
        public double Theta_Cons { get; set; }
        public bool Is_On { get; set; }
        public double Phi_utile { get; set; }
        public double W_aux_dis { get; set; }
        public double W_aux_vent { get; set; }
        public double Qth_recup_vc { get; set; }
        public double Qeff { get; set; }
        public double Theta_s_eff
        {
            get { return m_Theta_s_eff; }
        }
        public double Theta_d_dist { get; set; }

        #region Méthodes
        public void Initialise()
        {
        }
        #endregion

        public void Termine(object sender, EventArgs e)
        {

        }
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Phi_utile = 0;
            Qeff = 0;
            m_Phi_Pertes_d = 0;
            m_Phi_Pertes_r = 0;
        }
        /// <summary>
        /// Both arguments are ignored; activity depends only on Is_On as pushed by the
        /// distribution.
        /// </summary>
        public bool Est_Active(bool aIsClimatise, bool aIRelance)
        {
            return Is_On;
        }
        // Recalcul de la température de consigne en fonction de la distribution
        public void Calcul_Temp_Cons()
        {
            Theta_Cons = Theta_Cons_Fr;
        }
        public void Run_Emission()
        {
            if (Is_On)
            {
                // Supply-leg exit temperature ldUd from a pipe balance over half of Lvc. The inlet
                // temperature is weighted by the capacity rate minus half the loss coefficient and
                // the room temperature Theta_i_moy by the full coefficient, and the sum is divided
                // by the capacity rate plus half the coefficient.
                double ldQdist = (pData.qv_nom_em * m_RhoSur3600 * m_Ce - pData.Uvc * (pData.Lvc / 2) / 2) * Theta_d_dist + pData.Uvc * (pData.Lvc / 2) * Theta_i_moy;
                double ldQdist_denom = (pData.qv_nom_em * m_RhoSur3600 * m_Ce + pData.Uvc * (pData.Lvc / 2) / 2);
                double ldUd = ldQdist / ldQdist_denom;
                m_Phi_Pertes_d = pData.qv_nom_em * m_RhoSur3600 * m_Ce * (Theta_d_dist - ldUd);
                double ldQs_denom = (1- pData.Pper_em);
                // Same balance for the emitter, with Kem_100 scaled by 1/(1 − Pper_em). The
                // surrounding temperature is a blend of Theta_i_moy and Theta_rm_moy, weighted by
                // m_Pem_Conv.
                double ldQs = (pData.qv_nom_em * m_RhoSur3600 * m_Ce - pData.Kem_100 / ldQs_denom / 2) * ldUd + (pData.Kem_100 / ldQs_denom) * (m_Pem_Conv * Theta_i_moy + (1 - m_Pem_Conv) * Theta_rm_moy);
                double ldQs_denom2 = pData.qv_nom_em * m_RhoSur3600 * m_Ce + pData.Kem_100 / ldQs_denom / 2;
                double ldUs = ldQs / ldQs_denom2;
                // Negative when the water leaves colder than the air side warms it, so cooling
                // appears as a negative value.
                double ldPhi_utile_100 = (1 - pData.Pper_em) * pData.qv_nom_em * m_RhoSur3600 * m_Ce * (ldUd - ldUs);
                // Max keeps the less negative of the two, so when Phi_crois is also negative the
                // emitter delivers no more cooling than Phi_crois.
                double ldPhi_utile = Max(ldPhi_utile_100, Phi_crois);
                // A non-negative value means no cooling, so Phi_utile and Qeff are zeroed.
                if (ldPhi_utile < 0)
                {
                    // Repeats the emitter balance at 30 % of nominal flow with Kem_30, which gives
                    // the output at the 30 % point used for flow interpolation.
                    double ldQs30 = (0.3 * pData.qv_nom_em * m_RhoSur3600 * m_Ce - pData.Kem_30 / (1- pData.Pper_em) / 2) * ldUd + (pData.Kem_30 / (1- pData.Pper_em)) * (m_Pem_Conv * Theta_i_moy + (1 - m_Pem_Conv) * Theta_rm_moy);
                    double ldQs30_denom2 = 0.3 * pData.qv_nom_em * m_RhoSur3600 * m_Ce + pData.Kem_30 / (1 - pData.Pper_em) / 2;
                    double ldUs30 = ldQs30 / ldQs30_denom2;
                    double ldPhi_utile_30 = (1 - pData.Pper_em) * 0.3 * pData.qv_nom_em * m_RhoSur3600 * m_Ce * (ldUd - ldUs30);
                    // Above the 30 % power point, flow is interpolated between 30 % and 100 % of
                    // nominal; below it, flow is proportional. Example: Phi100 = −1000, Phi30 =
                    // −400, demand −700 gives (300/600) × 0.7 + 0.3 = 65 % of qv_nom_em; demand
                    // −200 gives 0.5 × 0.3 = 15 %.
                    if (Abs(ldPhi_utile) > Abs(ldPhi_utile_30))
                    {
                        Qeff = (Abs((ldPhi_utile - ldPhi_utile_30) / (ldPhi_utile_100 - ldPhi_utile_30)) * 0.7 + 0.3) * pData.qv_nom_em;
                    }
                    else
                    {
                        Qeff = Abs(ldPhi_utile / ldPhi_utile_30) * 0.3 * pData.qv_nom_em;
                    }
                    // The flow never drops below qv_resid_em.
                    Qeff = Max(pData.qv_resid_em, Qeff);
                    // The outlet temperature rises by the absorbed heat. Example: with ldUd 16,
                    // Phi −1000 and Qeff × m_RhoSur3600 × m_Ce = 200, the outlet is 16 + 5 = 21.
                    m_Theta_s_eff = ldUd - ldPhi_utile / (Qeff * m_RhoSur3600 * m_Ce);
                    // Return-leg balance over the other half of Lvc, at the effective flow,
                    // starting from the outlet temperature.
                    double ldUr = ((Qeff * m_RhoSur3600 * m_Ce - pData.Uvc * (pData.Lvc / 2) / 2) * Theta_s_eff + pData.Uvc * (pData.Lvc / 2) * Theta_i_moy) / (Qeff * m_RhoSur3600 * m_Ce + pData.Uvc * (pData.Lvc / 2) / 2);
                    m_Phi_Pertes_r = Qeff * m_RhoSur3600 * m_Ce * (Theta_s_eff - ldUr);

                    Phi_utile = ldPhi_utile;
                }
                else
                {
                    Phi_utile = 0;
                    Qeff = 0;
                }
            }
        }
        
        /// <summary>
        /// Fan power is P_vcv_mv_em while cooling and P_vcv_veille_em otherwise. Circulator and
        /// upstream auxiliary energy are shared in proportion to this emitter's flow.
        /// </summary>
        public void Run_Consommation_Et_Pertes(double aQeff_dist, double aQnom_dist, double aWcirc_dist, double aWaux_am_dist, double aPhi_pertes_dist_d, double aPhi_pertes_dist_r)
        {
            if(Phi_utile < 0)
                W_aux_vent = pData.P_vcv_mv_em;
            else
                W_aux_vent = pData.P_vcv_veille_em;

            // Recoverable heat adds this emitter's own pipe losses to 60 % of the loop losses
            // prorated by flow share. Example: Qeff 0.2 out of 0.5 gives 0.6 × 0.4 = 24 % of the
            // loop losses.
            Qth_recup_vc = W_aux_vent + m_Phi_Pertes_d + m_Phi_Pertes_r + (aQeff_dist == 0 ? 0 : m_Part_recup_intg * (Qeff / aQeff_dist) * (aPhi_pertes_dist_d + aPhi_pertes_dist_r));
            // With no loop flow, the nominal flow share is used instead, so aQnom_dist must be
            // non-zero.
            if (aQeff_dist == 0)
                W_aux_dis = pData.qv_nom_em / aQnom_dist * (aWcirc_dist + aWaux_am_dist);
            else
                W_aux_dis = Qeff / aQeff_dist * (aWcirc_dist + aWaux_am_dist);
        }
    }
}
