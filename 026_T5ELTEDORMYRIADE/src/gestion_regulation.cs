/*
 * Drives the tank models in slices no larger than the smallest zone, so each mixing step stays
 * within one zone volume.
 */
using System;
using System.Linq;
using System.Xml.Serialization;

namespace T5_ELTEDOR_MYRIADE
{
    class gestion_regulation
    {
        #region Variables internes
        internal double V_p, Vp_i, Qw_sto_unit_report, nbh_report, nbh;
        internal const double cw = 1.163;
        internal const double rhow = 1;
        #endregion

        #region Méthodes internes
        /// <summary>
        /// Splits Vp_5 into slices equal to the smallest zone volume and trims the last one. E.g.
        /// zones of 40 and Vp_5 = 100 give slices of 40, 40 and 20. A Vp_5 of zero or less moves
        /// nothing.
        /// </summary>
        internal void Run_ballon_integre(ballon ballon, double Vp_5, double T_entrant, int zone_entrant)
        {
            Vp_i = 0;
            int N_inter = 1;
            for (V_p = 0; V_p < Vp_5; ){
                Vp_i = Math.Min(ballon.Vz[1], ballon.Vz[2]);
                Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
                Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
                Vp_i = Math.Min(Vp_i, ballon.Vz[5]);
                V_p += Vp_i;
                if (V_p > Vp_5){
                    V_p -= Vp_i;
                    Vp_i = Vp_5 - V_p;
                    V_p = Vp_5;
                }
                ballon.iteration(Vp_i, T_entrant, zone_entrant);
                N_inter++;
            }
        }
        /// <summary>
        /// Rotates the temperature history first, then sends up to five slices through
        /// iteration_PAC. The n-th slice enters at the temperature of zone 6 − n, lowered by
        /// Delta_Theta_Evap_Ch. Volume beyond five slices is not moved, and a Vp_PAC of 0 only
        /// rotates the history.
        /// </summary>
        internal void Run_ballon_PAC(ballon ballon, double Theta_Max, double Delta_Theta_Evap_Ch, double Vp_PAC)
        {
            double[] theta = new double[6];
            Vp_i = 0;
            for (int j = 1; j < 6; j++){
                ballon.thetabz_h2[j] = ballon.thetabz_h1[j];
                ballon.thetabz_h1[j] = ballon.thetabz[j];
            }
            // The inlet temperatures are fixed here, before any slice, so later slices do not see
            // changes made by earlier ones.
            for (int i = 5; i > 0; i--){
                theta[i] = ballon.thetabz[i] - Delta_Theta_Evap_Ch;
            }
            int N_inter = 1;
            V_p = 0;
            if (Vp_PAC != 0){
                Vp_i = Math.Min(ballon.Vz[1], ballon.Vz[2]);
                Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
                Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
                Vp_i = Math.Min(Vp_i, ballon.Vz[5]);
                V_p += Vp_i;
                if (V_p > Vp_PAC){
                    V_p -= Vp_i;
                    Vp_i = Vp_PAC - V_p;
                    V_p = Vp_PAC;
                }
                ballon.iteration_PAC(Vp_i, theta[6 - N_inter]);
                N_inter++;
                while (V_p < Vp_PAC & N_inter < 6)
                {
                    Vp_i = Math.Min(ballon.Vz[1], ballon.Vz[2]);
                    Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
                    Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
                    Vp_i = Math.Min(Vp_i, ballon.Vz[5]);
                    V_p += Vp_i;
                    if (V_p > Vp_PAC){
                        V_p -= Vp_i;
                        Vp_i = Vp_PAC - V_p;
                        V_p = Vp_PAC;
                    }
                    ballon.iteration_PAC(Vp_i, theta[6 - N_inter]);
                    N_inter++;
                }
            }
        }
        #endregion
    }
}
