/*
 * Runs the plate exchanger model: the public Fkt converts the CYVELIN inputs, calls the private
 * Fkt and converts its PWTResult back. With control[11] at 0, one Milazo_PWTSingle pass is
 * returned as is. Otherwise two passes are coupled for 10 rounds, each using the other's outlet as
 * its inlet, and combiAIR and FinalResult merge them.
 */
using static MatlabCommon.ExchangerDefinitions;

namespace MatlabPWT {
	/// <summary>
	/// Calculates the functionality of the plate heat exchanger
	/// </summary>
	public static class Milazo_PWT {

		public static CYVELIN.CYVELINDefinitions.PWTResult Fkt(CYVELIN.CYVELINDefinitions.AIR airIn, CYVELIN.CYVELINDefinitions.PWT pwtIn, CYVELIN.CYVELINDefinitions.Control controlIn) {
			AIR air = new AIR(airIn);
			PWT pwt = new PWT(pwtIn);
			Control control = new Control(controlIn);

			var res = Fkt(air, pwt, control);
			CYVELIN.CYVELINDefinitions.PWTResult rv = res.GetPWTAsCYVELINResult();
			return rv;
		}

		/// <summary>
		/// Function "Milazo_PWT"
		/// </summary>
		static MatlabCommon.ExchangerDefinitions.PWTResult Fkt(AIR airIn, PWT pwt, MatlabCommon.ExchangerDefinitions.Control control) {

			MatlabCommon.ExchangerDefinitions.PWTResult pwtResult = new PWTResult();

			if (control[11] == 0) {
				var res = Milazo_PWTSingle.Fkt(airIn, pwt, control);
				pwtResult.air = res.air.Clone();
				pwtResult.result = res.result;
				pwtResult.errorcodes = res.errorCodes;
			} else {
				AIR air = airIn.Clone();

				Result result1 = new Result(), result2 = new Result();
				AIR aircomb = new AIR(), oldaircomb = airIn.Clone();

				var res = Milazo_PWTSingle.Fkt(air, pwt, control);
				air = res.air.Clone(); result1 = res.result;

				Control control2 = control;
				// The coupled passes in the loop run with control2[6] = 1, while the first run
				// above used control as passed.
				control2[6] = 1;

				for (int r = 1; r <= 10; r++)
				{
					// First pass of a round: the side 1 inlet takes the last side 2 outlet, and
					// side 3 is reset to the original airIn values every round.
					air.T[1] = air.T[2];
					air.rF[1] = air.rF[2];
					air.p[1] = air.p[2];
					air.T[3] = oldaircomb.T[3];
					air.rF[3] = oldaircomb.rF[3];
					air.p[3] = oldaircomb.p[3];

					var r1 = Milazo_PWTSingle.Fkt(air, pwt, control2);
					air = r1.air.Clone();
					result2 = r1.result;
					AIR air2 = air.Clone();

					// Second pass: side 1 goes back to airIn, and the side 3 inlet takes the side
					// 4 outlet of the first pass.
					air.T[1] = oldaircomb.T[1];
					air.rF[1] = oldaircomb.rF[1];
					air.p[1] = oldaircomb.p[1];
					air.T[3] = air.T[4];
					air.rF[3] = air.rF[4];
					air.p[3] = air.p[4];

					var r2 = Milazo_PWTSingle.Fkt(air, pwt, control2);
					air = r2.air.Clone();
					result1 = r2.result;
					aircomb = combiAIR.Fkt(air, air2).cAIR.Clone();
				}

				// Only the results of the last round reach FinalResult, and errorcodes are zeroed
				// in every case.
				var general = FinalResult.Fkt(result1, result2, aircomb, control);

				pwtResult.air = aircomb.Clone();
				pwtResult.result = general.result;
				pwtResult.errorcodes.SetValue(0);
			}

			return pwtResult;
		}
	}
}
