using MatlabCommon;

namespace MatlabRWT {
	/// <summary>
	/// Calculates the hub dimension for a rotary heat exchanger
	/// </summary>
	public static class nabe {
		
		/// <summary>
		/// Function "nabe"
		/// </summary>
		/// <param name="durchmesser">rotor diameter</param>
		/// <param name="segment">number of segments</param>
		public static double Fkt(double durchmesser, double segment) {
			double rv = -1;

			// Diameter is rounded to whole millimetres before being compared with the thresholds.
			int DU = (int)System.Math.Round(durchmesser);
			System.Math.Round(segment);

			// Only 1, 4 or 8 segments are accepted; any other count throws.
			if (segment == 1) {
				rv = 0.055;
				// Example: diameter 1200 with one segment gives 0.098.
				if (DU > 999) { rv = 0.098; }
				if (DU > 1499) { rv = 0.300; }
				if (DU > 1899) { rv = 0.300; }
				if (DU > 2450) { rv = 0.423; }
			} else if (segment == 4) {
				rv = 0.35;
			} else if (segment == 8) {
				rv = 0.35; if (DU > 2999) { rv = 0.55; }
			} else {
				throw new FunctionFailedException( $"Fkt 'nabe(durchmesser {durchmesser}, segment {segment}' failed" );
			}

			return rv;
		}
	}
}
