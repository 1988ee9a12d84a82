/*
 * Computes a rotary exchanger operating point and fills RWT.result. The steps run in order: flow
 * area, mass flows (from Vdot_h when control[6] is 0), inlet states through FillAir1R, and
 * kaltindex as the cooler of sides 1 and 3. Next come the percent-scale values max_dp_ts, dp_wt
 * and dp_ts from RWT.Parameter and the outlet states through FillAir2R. Leakage, heat flows,
 * effectiveness, Efficiency and Zwilling follow. The public Fkt wraps this for the CYVELIN types.
 */
using System;
using MatlabCommon;
using static MatlabCommon.ExchangerDefinitions;

namespace MatlabRWT {
	/// <summary>
	/// Calculates the manipulating variable of a rotary heat exchanger
	/// </summary>
	public static class Milazo_RWT {
		public static CYVELIN.CYVELINDefinitions.RWTResult Fkt(CYVELIN.CYVELINDefinitions.AIR airIn, CYVELIN.CYVELINDefinitions.RWT rwtIn, CYVELIN.CYVELINDefinitions.Control controlIn) {
			var air = new AIR(airIn);
			var rwt = new RWT(rwtIn);
			var control = new Control(controlIn);

			var res = Fkt(air, rwt, control);
			CYVELIN.CYVELINDefinitions.RWTResult rv = res.GetAsRWTCASERResult();
			return rv;
		}

		/// <summary>
		/// Function "Milazo_RWT"
		/// </summary>
		static RWTResult Fkt(AIR airIn, RWT RWT, Control control) {

			RWTResult rv = new RWTResult();

			double L = RWT.definition[5];
			double Durchmesser = RWT.definition[6];

			// r is the diameter / 1000 − 0.032, and nabe gets definition[5] as segment count.
			// Diameter 1000 with one segment gives r = 0.968, rn = 0.098 and an area of about
			// 0.364.
			double r = Durchmesser / 1000 - 0.032;
			double rn = nabe.Fkt(Durchmesser, L);
			double durchstroemte_flaeche = (Math.Pow(r,2) - Math.Pow(rn,2)) * 3.141 / 4 * 0.5;

			AIR air = airIn.Clone();
			if (control[6] == 0) {
				// mdot[3] is taken from Vdot_h[4]; a Vdot_h of 3600 at p = 101325 gives 1.2.
				air.mdot[1] = air.Vdot_h[1] * 1.2 / 3600 * air.p[1] / 101325;
				air.mdot[3] = air.Vdot_h[4] * 1.2 / 3600 * air.p[3] / 101325;
			}

			air = FillAir1R.Fkt(air, durchstroemte_flaeche);

			int kaltindex, warmindex;
			double kaltVdot, warmVdot, ratio_mdot_m_KL_WL;

			// A temperature tie makes side 1 kaltindex; the two branches differ only in the
			// indices.
			if (air.T[1] <= air.T[3]) {
				kaltindex = 1; warmindex = 3;

				// kaltVdot and warmVdot divide mass flow, not Vdot, by the area.
				kaltVdot = air.mdot[kaltindex] / durchstroemte_flaeche;
				warmVdot = air.mdot[warmindex] / durchstroemte_flaeche;
				// Ratio is always cold-over-warm mass flow.
				ratio_mdot_m_KL_WL = kaltVdot / warmVdot;
			} else {
				kaltindex = 3; warmindex = 1;

				kaltVdot = air.mdot[kaltindex] / durchstroemte_flaeche;
				warmVdot = air.mdot[warmindex] / durchstroemte_flaeche;
				ratio_mdot_m_KL_WL = kaltVdot / warmVdot;
			}

			double f_Al_wt = RWT.Parameter[1];
			double f_Al_ts = RWT.Parameter[2];
			double f_Al_Wrg = RWT.Parameter[3];
			double delta_rF = RWT.Parameter[4];
			double eps_a = RWT.Parameter[5];
			double f_dp_wt = RWT.Parameter[6];
			double f_dp_ts = RWT.Parameter[7];
			double f_eps_Leck = RWT.Parameter[8];
			double smc_A = RWT.Parameter[11];
			double smc_B = RWT.Parameter[12];
			double smc_C = RWT.Parameter[13];
			double smc_K = RWT.Parameter[14];
			double smc_MB = RWT.Parameter[15];
			double smc_min_y = RWT.Parameter[16];
			double smc_max_deltay = RWT.Parameter[17];
			double max_ATZ = RWT.Parameter[18];

			double A_ts, A_wt;

			// A_wt and A_ts apply the same power law to kaltVdot and warmVdot.
			A_wt = f_Al_wt * (f_Al_ts * Math.Pow(kaltVdot, f_Al_Wrg));
			A_ts = f_Al_wt * (f_Al_ts * Math.Pow(warmVdot, f_Al_Wrg));

			// max_dp_ts starts as a quadratic in kaltVdot and is then offset and rescaled by the
			// smc values.
			double max_dp_ts = smc_A * (smc_B * Math.Pow(kaltVdot, 2) + smc_C * kaltVdot + smc_K) * 100;
			max_dp_ts += smc_MB;
			max_dp_ts = smc_min_y * max_dp_ts + smc_max_deltay;
			double c_max_dp_ts;

			// Both cubics give about 1 at ratio 1 (1.0000 and 1.0002), so the correction barely
			// jumps there.
			if (ratio_mdot_m_KL_WL == 1)
				c_max_dp_ts = max_dp_ts;
			else if (ratio_mdot_m_KL_WL < 1)
				c_max_dp_ts = max_dp_ts * (0.1166 * Math.Pow(ratio_mdot_m_KL_WL, 3) -
						0.3222*Math.Pow(ratio_mdot_m_KL_WL, 2) -
						0.1078 * ratio_mdot_m_KL_WL + 1.3134);

			else
				c_max_dp_ts = max_dp_ts * (0.0001 * Math.Pow(ratio_mdot_m_KL_WL, 3) + 0.0721 *
						Math.Pow(ratio_mdot_m_KL_WL, 2) -0.5606 * ratio_mdot_m_KL_WL + 1.4886);

			// The value is capped at 95, then lowered so that its product with the ratio stays at
			// most 95: 90 with ratio 1.2 becomes 79.17.
			max_dp_ts = Math.Min(c_max_dp_ts, 95);

			if (max_dp_ts * ratio_mdot_m_KL_WL > 95)
				max_dp_ts = 95 / ratio_mdot_m_KL_WL;

			// T of 0 and 20 with 70 gives t_KL = 14; the warmindex outlet estimate then subtracts
			// ratio times that rise, giving 6 at ratio 1.
			double t_KL = air.T[kaltindex] + max_dp_ts / 100.0 * (air.T[warmindex] - air.T[kaltindex]);
			double t_WL_e_max_dp_ts = air.T[warmindex] - ratio_mdot_m_KL_WL * (t_KL - air.T[kaltindex]);

			// max_ATZ_temp is never below max_dp_ts.
			double max_ATZ_temp = Math.Max((max_ATZ + max_dp_ts) / 2, max_dp_ts);
			double t_KL_atz = air.T[kaltindex] + max_ATZ_temp / 100 * (air.T[warmindex] - air.T[kaltindex]);

			double t_WL_e_max_ATZ = air.T[warmindex] - ratio_mdot_m_KL_WL * (t_KL_atz - air.T[kaltindex]);

			// Each term is the humidity above saturation at a predicted warmindex outlet
			// temperature, clipped to 0 below.
			double in_max_ts = air.x[warmindex] - xs_t_p.Fkt(t_WL_e_max_dp_ts, air.p[warmindex]);
			double in_max_ATZ = air.x[warmindex] - xs_t_p.Fkt(t_WL_e_max_ATZ, air.p[warmindex]);

			if (in_max_ts < 0) {
				in_max_ts = 0;
			}
			if (in_max_ATZ < 0) {
				in_max_ATZ = 0;
			}
			// The blend weight is 0 up to in_max_ts 0.001 and 1 from 0.002; 0.0015 gives 0.5, an
			// even mix.
			double use_max_ts = in_max_ts * 1000 - 1;
			use_max_ts = Math.Max(Math.Min(use_max_ts, 1d), 0);

			double in_max = in_max_ts * use_max_ts + in_max_ATZ * (1 - use_max_ts);

			double dp_wt = delta_rF * 100;
			dp_wt = Math.Max(0, dp_wt);

			double dp_ts = dp_wt * f_eps_Leck;

			// These first estimates are the fallback for the definition[4] > 1 branch.
			double dx_tmp = in_max;
			double dp_ts_tmp = dp_ts;
			double dp_wt_tmp = dp_wt;

			double durchschnittliche_geschwindigkeit = RWT.definition[4];

			if (RWT.definition[4] > 1) {

				// The humidity factor is 0.4 × mean rF + 0.8, clamped to 0.95–1.1, so a mean of
				// 0.5 gives 1.0. The pressure factor is 1.0 at 101325, clamped to 0.95–1.05.
				double F_dp_wt = 0.4 * ((air.rF[kaltindex] + air.rF[warmindex]) / 2) + 0.8;
				F_dp_wt = Math.Min(1.1, Math.Max(0.95, F_dp_wt));
				dp_wt = delta_rF * (eps_a * Math.Pow(kaltVdot, 2) + f_dp_wt * kaltVdot + f_dp_ts) * 100 * F_dp_wt;

				double F_dp_ts = 0.2 * (air.p[1] + air.p[3]) / 2 / 101325 + 0.8;
				dp_wt *= Math.Min(1.05, Math.Max(0.95, F_dp_ts));

				if (ratio_mdot_m_KL_WL == 1) {
					c_max_dp_ts = dp_wt;
				} else if (ratio_mdot_m_KL_WL < 1) {
					c_max_dp_ts = dp_wt * (0.1166 * Math.Pow(ratio_mdot_m_KL_WL, 3) -
					                       0.3222 * Math.Pow(ratio_mdot_m_KL_WL, 2) -
					                       0.1078 * ratio_mdot_m_KL_WL + 1.3134);
				} else {
					c_max_dp_ts = dp_wt * (0.0001 * Math.Pow(ratio_mdot_m_KL_WL, 3) +
					                       0.0721 * Math.Pow(ratio_mdot_m_KL_WL, 2) -
					                       0.5606 * ratio_mdot_m_KL_WL + 1.4886);
				}

				// The same two 95 caps as for max_dp_ts apply.
				dp_wt = Math.Min(c_max_dp_ts, 95);

				if (dp_wt * ratio_mdot_m_KL_WL > 95)
					dp_wt = 95 / ratio_mdot_m_KL_WL;

				dx_tmp = air.x[warmindex] - air.x[kaltindex];

				dp_ts = Math.Min(f_eps_Leck * dp_wt * ratio_mdot_m_KL_WL, 95);

				// If dx_tmp × dp_wt falls below in_max × dp_wt_tmp, all three values revert and
				// durchschnittliche_geschwindigkeit becomes 1; otherwise it stays definition[4].
				if (dx_tmp * dp_wt < in_max * dp_wt_tmp) {
					dx_tmp = in_max;
					dp_wt = dp_wt_tmp;
					dp_ts = dp_ts_tmp;

					durchschnittliche_geschwindigkeit = 1;
				}
			}

			// Arguments match by position: dp_wt fills eps_KL and dp_ts fills eps_WL. max_dp_ts
			// fills the percent RWZ, A_wt and A_ts fill dp_KL and dp_WL, dx_tmp fills kdP, and
			// durchschnittliche_geschwindigkeit fills typrot.
			air = FillAir2R.Fkt(air,kaltindex,warmindex,dp_wt,dp_ts,max_dp_ts,A_wt,A_ts,dx_tmp,durchschnittliche_geschwindigkeit);

			var leakd_res = Lekage_RWT.Fkt(
				control[9],
				RWT,
				air); // new air (after calc)

			double Q_KL = air.mdot[kaltindex] * (air.h[kaltindex + 1] - air.h[kaltindex]);
			double Q_WL = air.mdot[warmindex] * (air.h[warmindex] - air.h[warmindex + 1]);

			// from result in memory 3 is to be used xliquid "x1l (neu)"
			h_t_x_p.Res p31 = h_t_x_p.Fkt(air.T[4], Math.Min(air.x[3], air.x[4]), air.p[4]);
			h_t_x_p.Res p32 = h_t_x_p.Fkt(air.T[3], Math.Min(air.x[3], air.x[4]), air.p[3]);

			// p31 and p32 share min(x[3], x[4]), so dh_KL depends only on T and p of side 3,
			// whichever side is kaltindex; dh_WL_1 does the same for side 1.
			double dh_KL = air.mdot[3] *(p31.h - p32.h); 
			
			//  from result in memory 3 is to be used xliquid "x2l (neu)" in latent heat capacity
			h_t_x_p.Res pxx1 = h_t_x_p.Fkt(air.T[2], Math.Min(air.x[1], air.x[2]), air.p[2]);
			h_t_x_p.Res pxx2 = h_t_x_p.Fkt(air.T[1], Math.Min(air.x[1], air.x[2]), air.p[1]);


			double dh_WL_1 = air.mdot[1] * (pxx2.h - pxx1.h);
			double E_KL_x = (air.x[kaltindex + 1] - air.x[kaltindex]) / (air.x[warmindex] - air.x[kaltindex]);
			double E_WL_x = (air.x[warmindex] - air.x[warmindex + 1]) / (air.x[warmindex] - air.x[kaltindex]);
			double E_KL_t = (air.T[kaltindex + 1] - air.T[kaltindex]) / (air.T[warmindex] - air.T[kaltindex]);
			double E_WL_t = (air.T[warmindex] - air.T[warmindex + 1]) / (air.T[warmindex] - air.T[kaltindex]);

			// The divisions above run first: a zero gap gives infinity or NaN without throwing,
			// and any gap below 1E-6 overwrites those values with 0.
			if ((air.x[warmindex] - air.x[kaltindex]) < 1E-6) {
				E_KL_x = 0;
				E_WL_x = 0;
			}
			if ((air.T[warmindex] - air.T[kaltindex]) < 1E-6) {
				E_KL_t = 0;
				E_WL_t = 0;
			}

			//zu Serie hinzufügen
			if (kaltindex == 3) {
				RWT.result[1] = A_ts;
				RWT.result[2] = A_wt;
				RWT.result[3] = 0;
				RWT.result[4] = 0;
				RWT.result[5] = 0;
				RWT.result[6] = 0;
				RWT.result[7] = A_wt;
				RWT.result[8] = E_WL_t;
				RWT.result[9] = max_dp_ts / 100;
				RWT.result[10] = E_KL_t;
				RWT.result[11] = max_dp_ts / 100;
				RWT.result[12] = Q_WL;
				RWT.result[13] = Q_KL;
				RWT.result[21] = E_WL_x;
				RWT.result[22] = E_KL_x;
			} else {
				RWT.result[1] = A_wt;
				RWT.result[2] = A_ts;
				RWT.result[3] = 0;
				RWT.result[4] = 0;
				RWT.result[5] = 0;
				RWT.result[6] = 0;
				RWT.result[7] = A_ts;
				RWT.result[8] = E_KL_t;
				RWT.result[9] = max_dp_ts / 100;
				RWT.result[10] = E_WL_t;
				RWT.result[11] = max_dp_ts / 100;
				RWT.result[12] = Q_KL;
				RWT.result[13] = Q_WL;
				RWT.result[21] = E_KL_x;
				RWT.result[22] = E_WL_x;
			}
			// Efficiency receives A_wt in its dp_KL slot and the side 3 temperature effectiveness
			// as RWZdry.
			Efficiency.Res eres = Efficiency.Fkt(air, A_wt, RWT.result[10]);

			RWT.result[14] = -99;
			RWT.result[15] = eres.Effizienzzahl;
			RWT.result[16] = eres.Klasse;
			// These are the liquid mass flows of outlets 2 and 4.
			RWT.result[17] = air.xliquid[2] * air.mdot[2];
			RWT.result[18] = air.xliquid[4] * air.mdot[4];

			// Zwilling starts from the side 1 temperature effectiveness in slot 8.
			double RWZ2 = Zwilling.Fkt(air.T[1], air.T[3], RWT.result[8]).RWZ2;
			RWT.result[19] = RWZ2;

			RWT.result[20] = 0;

			RWT.result[23] = eres.ERP16;
			RWT.result[24] = eres.ERP18;
			
			RWT.result[25] = leakd_res.OACF;
			RWT.result[26] = 100 * leakd_res.EATR;
			RWT.result[27] = 0;
			RWT.result[28] = 0;
			RWT.result[29] = 0;
			RWT.result[30] = leakd_res.optSpuelzonenwinkel;
			RWT.result[31] = 0;
			RWT.result[32] = eres.Total_Efficiency;
			RWT.result[33] = eres.Temperature_Effectiveness;
			RWT.result[34] = eres.Latent_Effectiveness;
			RWT.result[35] = eres.Total_Effectiveness;
			RWT.result[36] = 0;

			RWT.result[37] = dh_WL_1;
			RWT.result[38] = dh_KL;

			RWT.result[39] = leakd_res.LCLASS;
			RWT.result[40] = 0;
			RWT.result[41] = 0;
			RWT.result[42] = 0;
			RWT.result[43] = 0;
			RWT.result[44] = 0;
			RWT.result[45] = 0;
			RWT.result[46] = 0;
			RWT.result[47] = 0;
			RWT.result[48] = 0;
			RWT.result[49] = 0;
			RWT.result[50] = 0;

			// rv.result is assigned RWT.result as this method filled it.
			rv.result = RWT.result;
			rv.errorcodes.SetValue(0);
			rv.air = air.Clone();
			return rv;
		}
	}
}
