/*
 * Derives outlet states 2 and 4 on a clone of the input air, from inlets 1 and 3 and the PWTtmp
 * values. The steps keep a fixed order: x before rF, rho and h, and rho before Vdot and v.
 */
using MatlabCommon;
using static MatlabCommon.ExchangerDefinitions;

namespace MatlabPWT {
	/// <summary>
	/// Calculates the missing airdata for the plate heat exchanger
	/// </summary>
	public static class FillAir2P {

		/// <summary>
		/// Function "FillAir2P"
		/// </summary>
		public static AIR Fkt(AIR airfull, PWTtmp PWTtmp) {

			AIR air = airfull.Clone();

			// Air intlet side
			air.p[2] = air.p[1] - PWTtmp.dpFL;
			
			air.mdot[2] = air.mdot[1];
			// T[2] drops by the RWZ_FL share of T[1] − T[3]: 20, 0 and 0.7 give 6.
			air.T[2] = air.T[1] - PWTtmp.RWZ_FL * (air.T[1] - air.T[3]);
			air.x[2] = air.x[1] - PWTtmp.mcond / air.mdot[2];
			air.xliquid[2] = air.x[1] - air.x[2];
			air.rF[2] = phi_t_x_p.Fkt(air.T[2], air.x[2], air.p[2]);
			air.rho[2] = rho.Fkt(air.T[2], air.x[2], air.p[2]);
			air.Vdot[2] = air.mdot[2] / air.rho[2];
			air.v[2] = air.v[1] * air.rho[1] / air.rho[2];
			air.h[2] = h_t_x_p.Fkt(air.T[2], air.x[2], air.p[2]).h;

			// Air outlet side
			air.p[4] = air.p[3] - PWTtmp.dpZL;
			
			air.mdot[4] = air.mdot[3];
			air.T[4] = air.T[3] + PWTtmp.RWZ_ZL * (air.T[1] - air.T[3]);
			// Side 4 keeps the humidity and liquid load of side 3 unchanged.
			air.x[4] = air.x[3];
			air.rho[4] = rho.Fkt(air.T[4], air.x[4], air.p[4]);
			air.Vdot[4] = air.mdot[4] / air.rho[4];
			air.v[4] = air.v[3] * air.rho[3] / air.rho[4];
			air.h[3] = h_t_x_p.Fkt(air.T[3], air.x[3], air.p[3]).h;
			air.h[4] = h_t_x_p.Fkt(air.T[4], air.x[4], air.p[4]).h;
			air.xliquid[4] = air.xliquid[3];
			air.rF[4] = phi_t_x_p.Fkt(air.T[4], air.x[4], air.p[4]);

			return air;
		}
	}
}
