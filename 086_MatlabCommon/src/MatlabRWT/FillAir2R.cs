/*
 * Computes the warmindex+1 and kaltindex+1 outlet states on a cloned AIR. The sensible part is RWZ
 * percent of the inlet temperature gap. The moisture offered by the warmindex side is limited to
 * what the kaltindex side can take up to saturation. Pressures drop by dp_WL and dp_KL, and mass
 * flows pass through unchanged.
 */
using System;
using MatlabCommon;
using static MatlabCommon.ExchangerDefinitions;

namespace MatlabRWT {
	/// <summary>
	/// Calculates the missing airdata for the rotary heat exchanger
	/// </summary>
	public static class FillAir2R {

		/// <summary>
		/// Function "FillAir2R"
		/// </summary>
		public static AIR Fkt(AIR airfull, int kaltindex, int warmindex, double eps_KL, double eps_WL, double RWZ, double dp_KL, double dp_WL, double kdP, double typrot) {

			AIR air = airfull.Clone();

			air.p[warmindex + 1] = air.p[warmindex] - dp_WL;
			air.mdot[warmindex + 1] = air.mdot[warmindex];

			air.p[kaltindex + 1] = air.p[kaltindex] - dp_KL;
			air.mdot[kaltindex + 1] = air.mdot[kaltindex];

			air.xliquid.SetValues(0, 0, 0, 0);

			// With T at 0 and 20 on kaltindex and warmindex and RWZ = 70, t_KL is 14; Q_SUM is
			// mdot times that 14 K rise and is added to h directly.
			double t_KL = air.T[kaltindex] + RWZ / 100d * (air.T[warmindex] - air.T[kaltindex]);
			double Q_SUM = air.mdot[kaltindex] * (t_KL - air.T[kaltindex]);
			double h_KL_a = air.h[kaltindex] + Q_SUM / air.mdot[kaltindex];
			double t_KL_a = t_h_x_p.Fkt(h_KL_a, air.x[kaltindex], air.p[kaltindex]);
			double x_sKL_a = xs_t_p.Fkt(t_KL_a, air.p[kaltindex]);
			// The moisture flow offered by warmindex is its mass flow scaled by eps_WL and by kdP
			// percent.
			double x_WL_abl = air.mdot[warmindex] * eps_WL * kdP / 100d;
			double x_KL_a = x_WL_abl / air.mdot[kaltindex] + air.x[kaltindex];

			// The kaltindex outlet humidity is capped at saturation at t_KL_a, so x_WL_lat never
			// exceeds x_WL_abl.
			double x_KL_lat = Math.Min(x_sKL_a, x_KL_a);
			double x_WL_lat = air.mdot[kaltindex] * (x_KL_lat - air.x[kaltindex]);

			// After this block x_WL_abl equals x_WL_lat up to rounding, so what warmindex loses
			// below matches what kaltindex gains.
			if (x_WL_abl > x_WL_lat) {
				x_WL_abl = x_WL_lat;
				x_KL_a = x_WL_abl / air.mdot[kaltindex] + air.x[kaltindex];
				x_sKL_a = xs_t_p.Fkt(t_KL_a, air.p[kaltindex]);
				x_KL_lat = Math.Min(x_sKL_a, x_KL_a);
				air.xliquid[2] = (x_WL_abl - x_WL_lat) / (air.mdot[1]);
			}

			air.x[warmindex + 1] = air.x[warmindex] - x_WL_abl / air.mdot[warmindex];
			// The enthalpy drop is Q_SUM plus the moved moisture valued by hv_t at the warmindex
			// inlet temperature; T is then solved back from h.
			air.h[warmindex + 1] = air.h[warmindex] - (Q_SUM + x_WL_abl * hv_t.Fkt(air.T[warmindex])) / air.mdot[warmindex];
			air.T[warmindex + 1] = t_h_x_p.Fkt(air.h[warmindex + 1], air.x[warmindex + 1], air.p[warmindex + 1]);
			air.rF[warmindex + 1] = phi_t_x_p.Fkt(air.T[warmindex + 1], air.x[warmindex + 1], air.p[warmindex + 1]);
			air.rho[warmindex + 1] = rho.Fkt(air.T[warmindex + 1], air.x[warmindex + 1], air.p[warmindex + 1]);
			air.Vdot[warmindex + 1] = air.mdot[warmindex + 1] / air.rho[warmindex + 1];
			air.v[warmindex + 1] = air.v[warmindex] * air.rho[warmindex] / air.rho[warmindex + 1];

			air.x[kaltindex + 1] = x_KL_lat;
			air.h[kaltindex + 1] = air.h[kaltindex] + (Q_SUM + x_WL_lat * hv_t.Fkt(air.T[kaltindex])) / air.mdot[kaltindex];
			air.T[kaltindex + 1] = t_h_x_p.Fkt(air.h[kaltindex + 1], air.x[kaltindex + 1], air.p[kaltindex + 1]);
			air.rF[kaltindex + 1] = phi_t_x_p.Fkt(air.T[kaltindex + 1], air.x[kaltindex + 1], air.p[kaltindex + 1]);
			air.rho[kaltindex + 1] = rho.Fkt(air.T[kaltindex + 1], air.x[kaltindex + 1], air.p[kaltindex + 1]);
			air.Vdot[kaltindex + 1] = air.mdot[kaltindex + 1] / air.rho[kaltindex + 1];
			air.v[kaltindex + 1] = air.v[kaltindex] * air.rho[kaltindex] / air.rho[kaltindex + 1];

			return air;
		}
	}
}
