/*
 * Two-zone hot-water tank in which the stored volume V_z is re-split equally into an upper zone
 * (T_z_H) and a lower zone (T_z_B) after each draw or fill. iteration removes a drawn volume and
 * mixes part of the upper water into the lower zone. iteration_finale adds a volume at the inlet
 * temperature. Init_OnNewHour subtracts standing losses toward ambient. All volumes and
 * temperatures are shared fields that must be seeded before the first call.
 */
using System;
using System.Linq;

namespace RE2020.Core
{
    /// <summary>
    /// Type 5 used in GARTARA TRNSYS program (not from COMETH APIC Format)
    /// </summary>
    /// <remarks>
    /// T5_Ballon_EC_20211008.f90, TYPE 5
    /// </remarks>
    internal class T5_Ballon_EC
    {
        
        #region Parameters

        internal int nbh_Tcons;

        //Valeurs constantes
        internal const double c_w = 1.163;
        internal const double rho_w = 1.0;
        //Tcond_base_PACs = 55 ---> 50 PACs de test (60 parfois pour les PAC eau eau)
        internal const double thetac_base = 55;

        #endregion
        
        #region Input/Output Variables

        internal double V_tot { get; set; }
        internal double UA_s { get; set; }
        internal double T_entrant { get; set; }

        //variable sorties
        internal double U_z { get; set; }
        internal double V_z { get; set; }
        internal double V_z_H { get; set; }
        internal double V_z_B { get; set; }
        internal double UA_s_util { get; set; }
        internal double Pe_z_H { get; set; }
        internal double Pe_z_B { get; set; }
        internal double T_z_B { get; set; }
        internal double T_z_H { get; set; }
        internal double Pe { get; set; }

        #endregion

        #region iteration, iteration_finale, Init_OnNewHour (Equa / EndE+,

        internal void iteration(int Nbiter_vp, double Vp_i)
        {
            V_z -= Vp_i;
            V_z_H = V_z / 2.0;
            V_z_B = V_z / 2.0;

            if (V_z_H == 0)
            {
                T_z_H = T_z_H;
                T_z_B = T_z_B;
            }
            else
            {
                // The lower zone keeps V_z_B minus half the draw at its own temperature and takes
                // half the draw at the upper temperature; with V_z 200, T_z_H 55, T_z_B 40 and a
                // draw of 20, V_z_B is 90 and T_z_B becomes (80×40+10×55)/90 ≈ 41.7.
                T_z_B = ((V_z_B - Vp_i / 2.0) * T_z_B + Vp_i / 2.0 * T_z_H) / V_z_B;
                T_z_H = V_z_H * T_z_H / V_z_H;
            }

            if (T_z_B < 0)
            {
                throw new ArgumentException(
                    "Le ballon d'eau chaude est sous-dimensionné, Veuillez augmenter le volume de stockage",
                    "V_tot de l'objet EC");
            }
        }


        internal void iteration_finale(double Vc, double theta_entrant)
        {
            V_z += Vc;

            if (V_z_H + Vc == 0)
            {
                T_z_H = T_z_H;
                T_z_B = T_z_B;
            }
            else
            {
                // Uses the zone volumes from before this fill, since they are re-split only
                // afterwards. The upper zone takes lower-zone water first and inlet water only
                // once half the fill exceeds V_z_B.
                T_z_H = (V_z_H * T_z_H + Math.Min(V_z_B, Vc / 2.0) * T_z_B +
                         Math.Max(Vc / 2.0 - V_z_B, 0) * theta_entrant) / (V_z_H + Vc / 2.0);
                T_z_B = (Math.Max(0, V_z_B - Vc / 2.0) * T_z_B + Math.Min(Vc, V_z_B + Vc / 2.0) * theta_entrant) /
                        (V_z_B + Vc / 2.0);
            }

            V_z_H = V_z / 2.0;
            V_z_B = V_z / 2.0;
        }

        internal void Init_OnNewHour(double theta_ambiant2)
        {
            Pe = 0;

            //Perte de ballon avec température ambiante sur theta_ambiant2
            //Calcul des pertes par le ballon (en fonction des points température)
            U_z = UA_s_util * V_z / V_tot;

            Pe_z_H = U_z * (T_z_H - theta_ambiant2);
            Pe_z_B = U_z * (T_z_B - theta_ambiant2);

            Pe = Pe_z_H + Pe_z_B;

            if (V_z_H == 0)
            {
                T_z_H = T_z_H;
                T_z_B = T_z_B;
            }
            else
            {
                // Each zone's loss becomes a temperature drop through its volume times c_w; a loss
                // of 35 on a 50 volume zone lowers it by about 0.60.
                T_z_H -= Pe_z_H / (V_z_H * 1.0 * c_w);
                T_z_B -= Pe_z_B / (V_z_B * 1.0 * c_w);
            }
        }

        #endregion

    }
}
