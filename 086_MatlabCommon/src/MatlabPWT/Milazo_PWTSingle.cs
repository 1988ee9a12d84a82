using System;
using MatlabCommon;
using static MatlabCommon.ExchangerDefinitions;

namespace MatlabPWT {
	/// <summary>
	/// Calculates one pass of the plate heat exchanger (cross flow); Milazo_PWT runs it once or,
	/// for two exchangers in series, repeatedly.
	/// </summary>
	public static class Milazo_PWTSingle {

		public struct Res {
			public AIR air;
			public Result result;
			public Errorcodes errorCodes;
		}

		/// <summary>
		/// Function "Milazo_PWTSingle"
		/// Index 1 is the exhaust inlet (outlet 2, side FL), index 3 the outdoor inlet (outlet 4, side ZL).
		/// pwt.definition: [4] Nennmaß/Plattenhöhe mm, [6] Plattenabstand mm, [7] Paketlänge mm, [9] Bypassbreite mm.
		/// pwt.geometry: [1] Materialdicke mm, [2] Rahmenbreite mm.
		/// pwt.physical: [1] Referenzgeschwindigkeit m/s, [2] Druckverlust bei Referenzgeschwindigkeit Pa, [3] Exponent Druckverlust,
		/// [4] Wärmeübergangskoeffizient bei 1 m/s W/(m²K), [5] Exponent Wärmeübergang, [6] Widerstandsbeiwert Bypass,
		/// [7] zulässiger Differenzdruck Pa, [8] Leckage % bei 250 Pa, [9] Faktor Druckverlust nass, [10] Leckageklasse.
		/// </summary>
		public static Res Fkt(AIR airIn, PWT pwt, Control control) {

			Res res;
			res.result = new Result();
			res.errorCodes = new Errorcodes();
			PWTtmp PWTtmp = new PWTtmp();

			AIR air = airIn.Clone();
			// As in Milazo_RWT: with control[6] = 0 the mass flow comes from the m³/h volume flows
			// at indices 1 and 4.
			if (control[6] == 0) {
				air.mdot[1] = air.Vdot_h[1] * 1.2 / 3600 * air.p[1] / 101325;
				air.mdot[3] = air.Vdot_h[4] * 1.2 / 3600 * air.p[3] / 101325;
			}

			// Geometrie; the bypass takes its width from the package length.
			PWTtmp.Hoehe = pwt.definition[4];
			PWTtmp.Plattenabstand = pwt.definition[6];
			PWTtmp.Breite = pwt.definition[7];
			PWTtmp.B_Bypass = pwt.definition[9];
			PWTtmp.Materialdicke = pwt.geometry[1];
			PWTtmp.G = pwt.geometry[2];
			PWTtmp.Breite_neu = PWTtmp.Breite - PWTtmp.B_Bypass;
			PWTtmp.Plattenzahl = Math.Floor(PWTtmp.Breite_neu / (PWTtmp.Plattenabstand + PWTtmp.Materialdicke));
			// Every second gap carries one stream.
			PWTtmp.A_Inflow = (PWTtmp.Hoehe - 2 * PWTtmp.G) / 1000 * PWTtmp.Breite_neu / 1000 / 2
				* PWTtmp.Plattenabstand / (PWTtmp.Plattenabstand + PWTtmp.Materialdicke);
			PWTtmp.A_Bypass = PWTtmp.Hoehe / 1000 * PWTtmp.B_Bypass / 1000;

			// Inlet states 1 and 3 from T, rF and p
			for (int i = 1; i <= 3; i += 2) {
				air.x[i] = x_t_phi_p.Fkt(air.T[i], air.rF[i], air.p[i]);
				air.rho[i] = rho.Fkt(air.T[i], air.x[i], air.p[i]);
				air.mdot[i + 1] = air.mdot[i];
				air.Vdot[i] = air.mdot[i] / air.rho[i];
				air.v[i] = air.Vdot[i] / PWTtmp.A_Inflow;
				air.h[i] = h_t_x_p.Fkt(air.T[i], air.x[i], air.p[i]).h;
			}
			PWTtmp.vrefFL = air.v[1];
			PWTtmp.vrefZL = air.v[3];

			// Druckverlust: dpStd at vrefStd and 1.2 kg/m³, scaled by the velocity power and density
			PWTtmp.vrefStd = pwt.physical[1];
			PWTtmp.dpStd = pwt.physical[2];
			double dpFL_dry = PWTtmp.dpStd * Math.Pow(PWTtmp.vrefFL / PWTtmp.vrefStd, pwt.physical[3]) * air.rho[1] / 1.2;
			double dpZL_dry = PWTtmp.dpStd * Math.Pow(PWTtmp.vrefZL / PWTtmp.vrefStd, pwt.physical[3]) * air.rho[3] / 1.2;
			PWTtmp.dpFL = dpFL_dry;
			PWTtmp.dpZL = dpZL_dry;

			// Bypass: the whole outdoor flow through the open bypass, zeta * rho / 2 * v²
			if (PWTtmp.A_Bypass > 0) {
				PWTtmp.vref_Bypass = air.Vdot[3] / PWTtmp.A_Bypass;
				PWTtmp.dp_Bypass = pwt.physical[6] * air.rho[3] / 2 * Math.Pow(PWTtmp.vref_Bypass, 2);
			}

			// Trockene Rückwärmzahlen: cross flow, both streams unmixed (NTU method)
			double alphaFL = pwt.physical[4] * Math.Pow(PWTtmp.vrefFL, pwt.physical[5]);
			double alphaZL = pwt.physical[4] * Math.Pow(PWTtmp.vrefZL, pwt.physical[5]);
			double kA = PWTtmp.Plattenzahl * Math.Pow(PWTtmp.Hoehe / 1000, 2) / (1 / alphaFL + 1 / alphaZL);
			double CFL = air.mdot[1] * (cp_t.Fkt(air.T[1]) + 1860 * air.x[1]);
			double CZL = air.mdot[3] * (cp_t.Fkt(air.T[3]) + 1860 * air.x[3]);
			double Cmin = Math.Min(CFL, CZL);
			double Cr = Cmin / Math.Max(CFL, CZL);
			double NTU = kA / Cmin;
			double eps = 1 - Math.Exp(Math.Pow(NTU, 0.22) / Cr * (Math.Exp(-Cr * Math.Pow(NTU, 0.78)) - 1));
			PWTtmp.RWZ_ZL_DRY = eps * Cmin / CZL;
			PWTtmp.RWZ_FL_DRY = FRWZ_EBalanceDry.Fkt(air, PWTtmp.RWZ_ZL_DRY, eps * Cmin / CFL).RWZFL;
			PWTtmp.RWZ_ZL = PWTtmp.RWZ_ZL_DRY;
			PWTtmp.RWZ_FL = PWTtmp.RWZ_FL_DRY;

			// Kondensation on the exhaust side: it leaves saturated, and the latent heat it gives
			// off goes to the outdoor side.
			air.x[2] = air.x[1];
			double T2 = air.T[1] - PWTtmp.RWZ_FL * (air.T[1] - air.T[3]);
			double xs2 = xs_t_p.Fkt(T2, air.p[1]);
			if (air.x[1] > xs2) {
				PWTtmp.cond = 1;
				air.x[2] = xs2;
				double Q = air.mdot[1] * (air.h[1] - h_t_x_p.Fkt(T2, xs2, air.p[1]).h);
				double T4 = t_h_x_p.Fkt(air.h[3] + Q / air.mdot[3], air.x[3], air.p[3]);
				PWTtmp.RWZ_ZL = Math.Min((T4 - air.T[3]) / (air.T[1] - air.T[3]), 1);
				PWTtmp.RWZ_FL = FRWZ_EBalance.Fkt(air, PWTtmp.RWZ_ZL, PWTtmp.RWZ_FL).RWZFL;
				T2 = air.T[1] - PWTtmp.RWZ_FL * (air.T[1] - air.T[3]);
				air.x[2] = Math.Min(air.x[1], xs_t_p.Fkt(T2, air.p[1]));
				// Wet plates raise the pressure drop of the exhaust side.
				PWTtmp.dpFL = dpFL_dry * pwt.physical[9];
			}
			PWTtmp.mcond = air.mdot[1] * (air.x[1] - air.x[2]);

			// Vereisung: condensate at the exhaust outlet freezes below 0 °C; this is the outdoor
			// inlet temperature at which T2 reaches 0 °C (-99: no condensate, no frost).
			PWTtmp.FreezingInputTemperature = -99;
			if (air.T[1] > 0 && air.T[1] > air.T[3] && air.x[1] > xs_t_p.Fkt(0, air.p[1]) && PWTtmp.RWZ_FL_DRY > 0) {
				PWTtmp.FreezingInputTemperature = air.T[1] - air.T[1] / PWTtmp.RWZ_FL_DRY;
			}

			air = FillAir2P.Fkt(air, PWTtmp);
			// Volume flows per second at 1.2 kg/m³
			for (int i = 1; i <= 4; i++) {
				air.Vdot_h[i] = air.mdot[i] / 1.2;
			}

			double Q_FL = air.mdot[1] * (air.h[1] - air.h[2]);
			double Q_ZL = air.mdot[3] * (air.h[4] - air.h[3]);
			// Sensible parts at the lower water content, as in Milazo_RWT
			double xFL = Math.Min(air.x[1], air.x[2]);
			double dh_FL = air.mdot[1] * (h_t_x_p.Fkt(air.T[1], xFL, air.p[1]).h - h_t_x_p.Fkt(air.T[2], xFL, air.p[2]).h);
			double dh_ZL = air.mdot[3] * (h_t_x_p.Fkt(air.T[4], air.x[3], air.p[4]).h - h_t_x_p.Fkt(air.T[3], air.x[3], air.p[3]).h);
			double E_FL_x = 0;
			if (Math.Abs(air.x[1] - air.x[3]) > 1E-6) {
				E_FL_x = (air.x[1] - air.x[2]) / (air.x[1] - air.x[3]);
			}

			Efficiency.Res eres = Efficiency.Fkt(air, PWTtmp.dpZL, PWTtmp.RWZ_ZL_DRY);

			Result result = res.result;
			result[1] = dpFL_dry;
			result[2] = dpZL_dry;
			result[3] = PWTtmp.dpFL;
			result[4] = PWTtmp.dpZL;
			result[6] = PWTtmp.dp_Bypass;
			result[7] = PWTtmp.dpStd;
			result[8] = PWTtmp.RWZ_FL;
			result[9] = PWTtmp.RWZ_FL_DRY;
			result[10] = PWTtmp.RWZ_ZL;
			result[11] = PWTtmp.RWZ_ZL_DRY;
			result[12] = Q_FL;
			result[13] = Q_ZL;
			result[14] = PWTtmp.FreezingInputTemperature;
			result[15] = eres.Effizienzzahl;
			result[16] = eres.Klasse;
			result[17] = air.xliquid[2] * air.mdot[2];
			result[18] = air.xliquid[4] * air.mdot[4];
			result[19] = Zwilling.Fkt(air.T[1], air.T[3], PWTtmp.RWZ_ZL_DRY).RWZ2;
			result[21] = E_FL_x;
			result[23] = eres.ERP16;
			result[24] = eres.ERP18;
			// Plates carry no air across: outdoor air correction factor 1, leakage from the
			// pressure difference between the sides (control[9]).
			result[25] = 1;
			result[26] = pwt.physical[8] * Math.Abs(control[9]) / 250;
			result[29] = PWTtmp.B_Bypass;
			result[31] = pwt.physical[7];
			result[32] = eres.Total_Efficiency;
			result[33] = eres.Temperature_Effectiveness;
			result[34] = eres.Latent_Effectiveness;
			result[35] = eres.Total_Effectiveness;
			result[36] = eres.Total_Effectiveness;
			result[37] = dh_FL;
			result[38] = dh_ZL;
			result[39] = pwt.physical[10];

			res.errorCodes.SetValue(0);
			res.air = air;
			return res;
		}
	}
}
