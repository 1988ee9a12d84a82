using System;
using MatlabCommon;
using static MatlabCommon.ExchangerDefinitions;

namespace MatlabPWT {
	/// <summary>
	/// Result of two plate exchangers in series, from the results of both passes and the joined air
	/// </summary>
	public static class FinalResult {

		public struct Res {
			public Result result;
		}

		/// <summary>
		/// Function "FinalResult"; result1 belongs to exchanger A (first on stream 1), result2 to
		/// exchanger B (first on stream 3), aircomb as from combiAIR.
		/// </summary>
		public static Res Fkt(Result result1, Result result2, AIR aircomb, Control control) {
			Res res;
			res.result = new Result(result1.GetValues());
			Result r = res.result;
			AIR air = aircomb;

			// Pressure drops add up along each stream.
			foreach (int i in new[] { 1, 2, 3, 4, 6, 7 }) {
				r[i] = result1[i] + result2[i];
			}

			double dT = air.T[1] - air.T[3];
			if (Math.Abs(dT) > 1E-6) {
				r[8] = (air.T[1] - air.T[2]) / dT;
				r[10] = (air.T[4] - air.T[3]) / dT;
				// Dry values of the pair from the mean dry value of one exchanger
				r[9] = Zwilling.Fkt(air.T[1], air.T[3], (result1[9] + result2[9]) / 2).RWZ2;
				r[11] = Zwilling.Fkt(air.T[1], air.T[3], (result1[11] + result2[11]) / 2).RWZ2;
			}
			r[12] = air.mdot[1] * (air.h[1] - air.h[2]);
			r[13] = air.mdot[3] * (air.h[4] - air.h[3]);
			// Stream 1 leaves exchanger B, which meets the cold outdoor inlet.
			r[14] = result2[14];
			r[17] = result1[17] + result2[17];
			r[18] = result1[18] + result2[18];
			r[19] = r[11];
			r[37] = result1[37] + result2[37];
			r[38] = result1[38] + result2[38];

			Efficiency.Res eres = Efficiency.Fkt(air, r[4], r[11]);
			r[15] = eres.Effizienzzahl;
			r[16] = eres.Klasse;
			r[23] = eres.ERP16;
			r[24] = eres.ERP18;
			r[32] = eres.Total_Efficiency;
			r[33] = eres.Temperature_Effectiveness;
			r[34] = eres.Latent_Effectiveness;
			r[35] = eres.Total_Effectiveness;
			r[36] = eres.Total_Effectiveness;

			return res;
		}
	}
}
