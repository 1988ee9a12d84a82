/*
 * Returns the sum of the absolute values of its arguments, the L1 norm: for 2 and -3 it gives 5,
 * and with no arguments it gives 0.
 */
using System;

namespace RE2020.Math_GARTARA
{
    /// <summary>
    /// Norme 1 du vecteur des parametres
    /// </summary>
    internal class NormeUn : ITolerance
    {
        public double GetTolerance(params double[] aParameters)
        {
            double SumParam = 0;
            for (int i = 0; i < aParameters.Length; i++)
            {
                SumParam += Math.Abs(aParameters[i]);
            }
            return SumParam;
        }
    }
}
