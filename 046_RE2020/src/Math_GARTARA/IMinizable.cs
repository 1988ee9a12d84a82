/*
 * Contract for a function of any number of doubles, with parameter names.
 */
namespace RE2020.Math_GARTARA
{
    internal interface IMinizable
    {
        double Evaluate(params double[] aX);

        string[] ParameterNameList {get;}
    }
}
