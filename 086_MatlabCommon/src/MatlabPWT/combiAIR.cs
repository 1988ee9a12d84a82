using static MatlabCommon.ExchangerDefinitions;

namespace MatlabPWT {
	/// <summary>
	/// Joins the air states of two plate exchangers in series
	/// </summary>
	public static class combiAIR {

		public struct Res {
			public AIR cAIR;
		}

		/// <summary>
		/// Function "combiAIR": stream 1 enters exchanger A (air1) and leaves exchanger B (air2);
		/// stream 3 enters B and leaves A. So inlet 1 and outlet 4 come from A, outlet 2 and inlet 3 from B.
		/// </summary>
		public static Res Fkt(AIR air1, AIR air2) {
			Res res;
			res.cAIR = air1.Clone();
			AIR c = res.cAIR;
			var to = new[] { c.Vdot_h, c.Vdot, c.mdot, c.T, c.x, c.xliquid, c.h, c.rho, c.p, c.v, c.rF };
			var from = new[] { air2.Vdot_h, air2.Vdot, air2.mdot, air2.T, air2.x, air2.xliquid, air2.h, air2.rho, air2.p, air2.v, air2.rF };
			for (int k = 0; k < to.Length; k++) {
				to[k][2] = from[k][2];
				to[k][3] = from[k][3];
			}
			return res;
		}
	}
}
