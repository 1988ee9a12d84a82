/*
 * Contract returning a tolerance computed from any number of doubles.
 */
namespace RE2020.Math_GARTARA
{
    internal interface ITolerance
    {
        double GetTolerance(params double[] aParameters);
    }
}
