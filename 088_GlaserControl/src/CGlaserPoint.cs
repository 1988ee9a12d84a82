/*
 * Holds one diagram sample as four doubles (sd, saturated and partial vapour pressure,
 * temperature) for COM clients; the Plot classes use sd as every curve's x value.
 */
using System.Runtime.InteropServices;

namespace GlaserControl
{
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class CGlaserPoint : IGlaserPoint
	{
		public double sd {
			get;
			set;
		}
		public double saturatedVP {
			get;
			set;
		}
		public double partialVP {
			get;
			set;
		}
		public double temperature {
			get;
			set;
		}
		
		/// <summary>
		/// COM creation needs this parameterless constructor; values are then filled in through
		/// Set.
		/// </summary>
		public CGlaserPoint() 
		{
			
		}
		
		public CGlaserPoint(double sd, double saturatedVP, double partialVP, double temperature)
		{
			Set(sd, saturatedVP, partialVP, temperature);
		}
		
		public void Set(double sd, double saturatedVP, double partialVP, double temperature) {
			this.sd = sd;
			this.saturatedVP = saturatedVP;
			this.partialVP = partialVP;
			this.temperature = temperature;
		}
	}
}
