namespace GlaserControl
{
	/// <summary>
	/// One plotted point in data units: myParameter is the x value (sd), myVariable the y value
	/// (temperature or vapour pressure).
	/// </summary>
	class CPoint
	{
		public double myParameter;
		public double myVariable;
		
		public CPoint(double parameter, double variable)
		{
			myParameter = parameter;
			myVariable = variable;
		}
	}
}
