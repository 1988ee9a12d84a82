/*
 * Coil exchanger immersed in a stratified tank. The constructor spreads the total conductance over
 * the tank zones according to how much of each zone's relative height the coil spans, and it
 * records the zones holding the coil's two ends. Run_Generique passes the secondary flow through
 * the zones in index order and raises its temperature in each. It takes heat from each zone in
 * proportion to that zone's temperature rise, limited by the heat the zone holds, and returns the
 * unmet demand. Init_OnNewHour clears the per-hour results.
 */
using System;
using System.Collections.Generic;
using System.Linq;


namespace DALDENIX.Moteur.Sto.Echangeur_Ballon
{
    class DALDENIX_Echangeur_Interne : DALDENIX_Objet
    {
        private bool m_Is_APPOINT_SEPARE;
        private double UAech;
        private double h_bas_ech_rel;
        private double h_haut_ech_rel;

        private int mNzone;
        private double mVtot;
        private double[] mUA_ech_zone;
        private double[] mV_zone;
        private double[] mNUT_zone;

        private double mQ_iter;

        private double T_sortie_ballon_i;
        
        private const double m_Rho_Cp_Eau = 1160.674; // Wh/m3.K

        public DALDENIX_Echangeur_Interne(DALDENIX_Data_Echangeur_Interne Data, bool aIs_APPOINT_SEPARE,
                                        int aNzone, double[] aVz, double aVtot)
        {
            Name = Data.Name;
            UAech = Data.UAech;
            h_bas_ech_rel = Data.h_bas_ech_rel;
            h_haut_ech_rel = Data.h_haut_ech_rel;
            
            mNzone = aNzone;
            mVtot = aVtot;
            m_Is_APPOINT_SEPARE = aIs_APPOINT_SEPARE;

            mV_zone = new double[aNzone];
            // The zone volumes are copied, so later changes to the caller's array do not affect
            // this exchanger.
            aVz.CopyTo(mV_zone, 0);

            mUA_ech_zone = new double[mNzone];

            PreTraitement_Echangeur_Interne(aNzone, aVz, aVtot);
            
            mNUT_zone = new double[mNzone];
            mQpreleve = new double[mNzone];
            // Cap on the heat taken per call: enough to warm the whole tank volume by 2 K.
            mQ_iter = m_Rho_Cp_Eau * aVtot * 2;
        }

        public int z_ech_bas { get; set; }
        public int z_ech_haut { get; set; }
        public double Theta_amb { get; set; }
        public double Vp_iter { get; set; }
        public double Qrest { get; set; }
        public double[] mQpreleve { get; set; }
        public bool ForceArretPuisage { get; set; }

        /// <summary>
        /// Zone z spans the relative band [hz_haut, hz_bas], built by adding up volume fractions
        /// from index 0. Each zone's conductance share is proportional to its overlap with the coil
        /// band [h_bas_ech_rel, h_haut_ech_rel].
        /// </summary>
        private void PreTraitement_Echangeur_Interne(int aNzone, double[] aVz, double aVtot)
        {
            // Pour cycle dans les zones de puisage
            double hz_haut = 0;
            double hz_bas = 0;

            for (int z = 0; z < aNzone; z++)
            {
                hz_haut = hz_bas;
                hz_bas = (aVz[z] / aVtot) + hz_haut;

                if ((h_bas_ech_rel < hz_bas) && (h_haut_ech_rel >= hz_haut))
                {
                    // Example: UAech 300, coil from 0 to 0.5, zone fractions 0.25, 0.25 and 0.5.
                    // The first two zones each get 600 × 0.25 = 150, and the third gets 600 × 0 =
                    // 0, so the shares add up to 300.
                    mUA_ech_zone[z] = (UAech / (h_haut_ech_rel - h_bas_ech_rel)) * Math.Min(Math.Min(aVz[z] / aVtot, h_haut_ech_rel - h_bas_ech_rel), Math.Min(hz_bas - h_bas_ech_rel, h_haut_ech_rel - hz_haut));
                }
                // These record the zones that hold the coil's lower and upper bounds. In the
                // example, these are zones 0 and 1.
                if ((h_bas_ech_rel >= hz_haut) && (h_bas_ech_rel < hz_bas)) z_ech_bas = z;
                if ((h_haut_ech_rel > hz_haut) && (h_haut_ech_rel <= hz_bas)) z_ech_haut = z;
            }
        }

        public void Init_OnNewHour()
        {
            Vp_iter = 0;
            Qrest = 0;

            for (int i = 0; i < mQpreleve.Length; i++) mQpreleve[i] = 0;
        }

        public double Run_Generique(double aTheta_depart, double aTheta_entrant,
                                    double[] aTheta_zone, double aQw_sto_unit, 
                                    double aqv_aval)
        {
            int z = 0;
            // Calculus when flow
            for (z = 0; z < mNzone; z++)
            {
                // A zone with zero conductance gets NTU 0, so 1/NTU is infinite in double
                // arithmetic and its pip below is 0.
                mNUT_zone[z] = mUA_ech_zone[z] / (m_Rho_Cp_Eau * aqv_aval);
            }

            // The heat taken is computed on the demand capped at mQ_iter, but Qrest below
            // subtracts from the uncapped demand.
            double Qimp_ech = Math.Min(aQw_sto_unit, mQ_iter);
            double sum_Qpreleve = 0;
            for (int i = 0; i < mQpreleve.Length; i++) mQpreleve[i] = 0;

            // test puissance des zones
            double[] DeltaV_Theta_bz_t = new double[mNzone];
            double[] pip = new double[mNzone];

            T_sortie_ballon_i = aTheta_entrant;
            ForceArretPuisage = false;
            
            for (z = 0; z <= mNzone - 1; z++)
            {
                // DeltaV is the heat a zone holds above the cold inlet. pip is the rise the flow
                // gains in that zone, divided by at least 1. For example, inlet 10, zone 60 and
                // NTU 2 give a divisor of 1 and a rise of 50.
                DeltaV_Theta_bz_t[z] = mV_zone[z] * m_Rho_Cp_Eau * Math.Max(0, (aTheta_zone[z] - aTheta_entrant));
                pip[z] = Math.Max(0, (aTheta_zone[z] - T_sortie_ballon_i) / Math.Max(1 / mNUT_zone[z] + 0.5, 1));
                T_sortie_ballon_i += pip[z];
            }

            // Target reached: each zone supplies its share of the total rise times the capped
            // demand, limited by its stored heat.
            if (T_sortie_ballon_i >= aTheta_depart)
            {
                for (z = 0; z <= mNzone - 1; z++)
                {
                    mQpreleve[z] = Math.Min(DeltaV_Theta_bz_t[z], pip[z] / (T_sortie_ballon_i - aTheta_entrant) * Qimp_ech);
                    sum_Qpreleve += mQpreleve[z];
                }
            }
            else if (m_Is_APPOINT_SEPARE && T_sortie_ballon_i > aTheta_entrant)
            {
                for (z = 0; z <= mNzone - 1; z++)
                {
                    // Target missed in back-up mode: shares are scaled by the target rise instead
                    // of the achieved one, and the flag reports that drawing stopped short. If
                    // neither branch applies, no zone gives heat.
                    mQpreleve[z] = Math.Min(DeltaV_Theta_bz_t[z], pip[z] / (aTheta_depart - aTheta_entrant) * Qimp_ech);
                    sum_Qpreleve += mQpreleve[z];
                }

                ForceArretPuisage = true;
            }
            // Volume drawn is the heat taken over the temperature rise achieved, with zero rise
            // giving zero volume.
            if (T_sortie_ballon_i - aTheta_entrant > 0)
                Vp_iter = sum_Qpreleve / (m_Rho_Cp_Eau * (T_sortie_ballon_i - aTheta_entrant));
            else
                Vp_iter = 0;

            // Unmet demand is the uncapped demand minus the heat taken from all zones.
            Qrest = aQw_sto_unit - sum_Qpreleve; // Stock OK
            
            return Qrest;
        }
    }

}
