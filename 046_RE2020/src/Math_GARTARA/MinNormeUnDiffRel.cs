using System;

namespace RE2020.Math_GARTARA
{
    /// <summary>
    /// La tolerance est le minimum entre la norme 1 et la difference relative
    /// </summary>
    internal class MinNormeUnDiffRel : ITolerance
    {
        public double GetTolerance(params double[] aParameters)
        {
            double SumParam = 0;
            for (int i = 0; i < aParameters.Length; i++)
            {
                SumParam += Math.Abs(aParameters[i]);
            }
            // Only the first two parameters enter the relative term, so at least two values are
            // required. Example: 1 and 3 give min(4, 2/4) = 0.5.
            return Math.Min( SumParam, Math.Abs(aParameters[1] - aParameters[0]) /  Math.Abs(aParameters[1] + aParameters[0]));
        }
    }
}
