using MatlabCommon;
using static MatlabCommon.ExchangerDefinitions;

namespace MatlabRWT {
	/// <summary>
	/// Fills in missing state of air
	/// </summary>
	public static class FillAir1R {

		public static AIR Fkt(AIR airIn, double A_Inflow) {

			AIR air = airIn.Clone();

			//work with both inflow-states -> T, rF and p are the only one needed
			int i = 3;

			air.x[i] = x_t_phi_p.Fkt(air.T[i], air.rF[i], air.p[i]);
			air.rho[i] = rho.Fkt(air.T[i], air.x[i], air.p[i]);
			// Each outlet starts with the same mass flow as its inlet.
			air.mdot[i + 1] = air.mdot[i];
			air.Vdot[i] = air.mdot[i] / air.rho[i];
			// Face velocity uses the same flow area for both streams.
			air.v[i] = air.Vdot[i] / A_Inflow;
			air.h[i] = h_t_x_p.Fkt(air.T[i], air.x[i], air.p[i]).h;

			i = 1;

			air.x[i] = x_t_phi_p.Fkt(air.T[i], air.rF[i], air.p[i]);
			air.rho[i] = rho.Fkt(air.T[i], air.x[i], air.p[i]);
			air.mdot[i + 1] = air.mdot[i];
			air.Vdot[i] = air.mdot[i] / air.rho[i];
			air.v[i] = air.Vdot[i] / A_Inflow;
			air.h[i] = h_t_x_p.Fkt(air.T[i], air.x[i], air.p[i]).h;

			return air;
		}
	}
}
