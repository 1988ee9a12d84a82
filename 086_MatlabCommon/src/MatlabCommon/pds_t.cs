/*
 * Static helpers over temperature t, humidity ratio x, pressure p and relative humidity phi, plus
 * two post-processing steps for exchanger results. pds_t is the base: phi_t_x_p, xs_t_p and
 * x_t_phi_p call it directly, and rho reaches it twice, once through phi_t_x_p. t_pds inverts its
 * two branches. Zwilling and Efficiency only combine the temperatures, flows and enthalpies passed
 * to them. Each method is stateless, and several wrap a single double in a Res struct.
 */
using System;

namespace MatlabCommon {
	/// <summary>
	/// Calculates the saturated water pressure of the air
	/// </summary>
	public static class pds_t {
		
		/// <summary>
		/// Struct "pds_t"
		/// </summary>
		public struct Res {
			public double pds_tx;
		}

		/// <summary>
		/// Function "pds_t"
		/// </summary>
		/// <param name="t">temperature in °C</param>
		public static Res Fkt(double t) {
			Res r;
			// The branch switches at t = 0, where the t < 0 formula gives exactly 611.2; t_pds
			// uses that same value to pick its inverse branch.
			if (t < 0) {
				r.pds_tx = 611.2 * Math.Pow((1 + t / 148.6), 12.2);
			} else {
				r.pds_tx = Math.Exp(23.62 - 4065 / (t + 236.27));
			}
			return r;
		}
	}

	/// <summary>
	/// Function "phi_t_x_p"
	/// </summary>
	public static class phi_t_x_p {
		public static double Fkt(double t, double x, double p) {
			double pds_tx = pds_t.Fkt(t).pds_tx;
			// dxpxRF is p scaled by x / (0.622 + x): p = 101325 and x = 0.01 give about 1603,
			// which is then divided by pds_tx.
			double dxpxRF = (p * x / (0.622 + x));
			double phi = dxpxRF / pds_tx;
			// Only an upper cap applies, so phi never exceeds 1, but a negative x still gives a
			// negative phi.
			if (phi > 1) phi = 1;
			return phi;
		}
	}

	/// <summary>
	/// Function "rho"
	/// </summary>
	public static class rho {
		/// <summary>
		/// Struct "rho"
		/// </summary>
		public struct Res {
			public double _t;
		}
		
		public static double Fkt(double t, double x, double p) {
			double v1 = 18, v2 = 28.96, v3 = 8314.472;
			double pds_tx = phi_t_x_p.Fkt(t, x, p) * pds_t.Fkt(t).pds_tx;
			// The capped share is weighted by v1 and the rest of p by v2, and the sum is divided
			// by v3 times (273.15 + t).
			return 1d/ ( v3 * (273.15 + t)) * (v1 * pds_tx + v2 * (p - pds_tx));
		}
	}

	/// <summary>
	/// Function "Taupunkt_t_phi"
	/// </summary>
	public static class Taupunkt_t_phi {
		/// <summary>
		/// Struct "Taupunkt_t_phi"
		/// </summary>
		public struct Res {
			public double tp;
		}
		/// <summary>
		/// Function "Taupunkt_t_phi"
		/// </summary>
		public static Res Fkt(double t, double phi) {
			double a = 17.5043;
			double b = 241.2;
			Res r;
			// phi must be above 0: Math.Log(0) is negative infinity, which makes both terms
			// infinite and the result NaN.
			r.tp = b * (a * t / (b + t) + Math.Log(phi)) / (a * b / (b + t) - Math.Log(phi));
			return r;
		}
		
	}

	/// <summary>
	/// Function "t_pds"
	/// </summary>
	public static class t_pds {
		public static double Fkt(double pds) {
			// This inverts pds_t: below 611.2 the t < 0 branch is solved for t, otherwise the t >=
			// 0 branch.
			if (pds < 611.2) {
				return (Math.Pow(pds / 611.2, (1d / 12.2)) - 1) * 148.6;
			} else {
				return -4065 / (Math.Log(pds) - 23.62) - 236.27;
			}
		}
	}

	/// <summary>
	/// Function "xs_t_p"
	/// </summary>
	public static class xs_t_p {
		/// <summary>
		/// Function "xs_t_p"
		/// </summary>
		public static double Fkt(double t, double p) {
			double pds_tx = pds_t.Fkt(t).pds_tx;
			double rv;
			// When pds_tx exceeds p the denominator below would be negative, so a fixed 20 is
			// returned instead.
			if (pds_tx > p) {
				rv = 20d;
			} else {
				rv = 0.622 * pds_tx / (p - pds_tx);
			}
			return rv;
		}
	}
	
	/// <summary>
	/// Function "x_t_phi_p"
	/// </summary>
	public static class x_t_phi_p {
		public static double Fkt(double t, double phi, double p) {
			double pdsxT = pds_t.Fkt(t).pds_tx * phi;
			double x = 0.622 * pdsxT / (p - pdsxT);
			return x;
		}
	}

	/// <summary>
	/// Function "Zwilling" 
	/// </summary>
	public static class Zwilling {
		public struct Res {
			public double RWZ2;
		}

		/// <summary>
		/// Function "Zwilling"
		/// </summary>
		public static Res Fkt(double T11, double T21, double RWZ) {

			Res r;

			double T22 = T21;
			double T12 = 0;

			// A fixed 20 rounds in which T12 and T22 feed each other. With T11 = 20, T21 = 0 and
			// RWZ = 0.5, T12 runs 10, 12.5, 13.125 and so on towards 13.33, so RWZ2 is about
			// 0.667.
			for (int i = 1; i <= 20; i++) {
				T12 = RWZ * (T11 - T22) + T22;
				double T1L = T11 - (T12 - T22);
				T22 = T21 + RWZ * (T1L - T21);
			}
			r.RWZ2 = (T12 - T21) / (T11 - T21);
			return r;
		}
	}

	/// <summary>
	/// Function "Efficiency" 
	/// </summary>
	public static class Efficiency {
		public struct Res {
			public double Effizienzzahl;
			public double Klasse, ERP16, ERP18;
			public double Total_Efficiency;
			public double Temperature_Effectiveness;
			public double Latent_Effectiveness;
			public double Total_Effectiveness;
			public double Temperature_Effectiveness_dry;
		}
		public static Res Fkt(MatlabCommon.ExchangerDefinitions.AIR air, double dp_KL, double RWZdry) {
			Res r = new Res();
			double p1 = air.mdot[3] * cp_t.Fkt(air.T[3]) * (air.T[1] - air.T[3]) * RWZdry;
			double p2 = air.Vdot[3] * dp_KL * 2.0d / 0.6;
			// An |p1| below 1E-06 counts as zero, and Effizienzzahl is then RWZdry unreduced;
			// otherwise p2 / |p1| lowers it.
			if (Math.Abs(p1) < 1E-06) {
				r.Effizienzzahl = RWZdry;
			} else {
				r.Effizienzzahl = RWZdry * (1d - p2 / Math.Abs(p1));
			}
			// Both values rise by 3000 per unit above 0.67 and 0.73 and are never negative: RWZdry
			// = 0.75 gives 240 and 60.
			r.ERP16 = Math.Max((RWZdry - 0.67d) * 3000d, 0);
			r.ERP18 = Math.Max((RWZdry - 0.73d) * 3000d, 0);
			// The thresholds are checked from the top with exclusive bounds: 0.60 gives Klasse 3,
			// and exactly 0.71 gives 2.
			if (r.Effizienzzahl > 0.71d) {
				r.Klasse = 1;
			} else if (r.Effizienzzahl > 0.64d) {
				r.Klasse = 2;
			} else if (r.Effizienzzahl > 0.55d) {
				r.Klasse = 3;
			} else if (r.Effizienzzahl > 0.45d) {
				r.Klasse = 4;
			} else if (r.Effizienzzahl > 0.36d) {
				r.Klasse = 5;
			} else {
				r.Klasse = 6;
			}
			r.Total_Efficiency = (air.h[4] - air.h[3]) / (air.h[1] - air.h[3]);
			// ecf is 1 when side 3 has the smaller or equal mass flow, otherwise mdot[3] /
			// mdot[1]; for example 1.2 over 1.0 gives 1.2. It scales every effectiveness below.
			double ecf = air.mdot[3] / Math.Min(air.mdot[3], air.mdot[1]); //* compensationsfaktor !!!
			r.Temperature_Effectiveness = ecf * (air.T[4] - air.T[3]) / (air.T[1] - air.T[3]);
			if (Math.Abs(air.x[1] - air.x[3]) < 1E-06) {
				r.Latent_Effectiveness = 0;
			} else {
				r.Latent_Effectiveness = ecf * (air.x[4] - air.x[3]) / (air.x[1] - air.x[3]);
			}
			r.Total_Effectiveness = ecf * (r.Total_Efficiency);
			r.Temperature_Effectiveness_dry = ecf * (RWZdry);
			return r;
		}
	}
}
