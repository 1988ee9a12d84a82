/*
 * Tolerance is the absolute difference of the first two parameters; any later ones are ignored.
 */
using System;
namespace RE2020.Math_GARTARA ;
internal class DifferenceRelative : ITolerance
{
	public double GetTolerance(params double[ ] aParameters) 
	{
    return Math.Abs(aParameters[1] - aParameters[0]);
	}
}
