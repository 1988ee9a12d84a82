
/*
 * Picks a four-value coefficient array from aExp_BR and, when aIndOccZone equals 1, scales it by
 * aPocc.
 */
namespace RT2012.Prepro_RT2012
{
    internal class Prepro_Bruit_Conventionnel
    {
        internal Prepro_Bruit_Conventionnel()
        {
        }
        ~Prepro_Bruit_Conventionnel()
        {
        }
        /// <summary>
        /// Classes 2 and 3 give identical results. Each call builds new arrays, so a caller may
        /// change the one it gets back. Any aExp_BR other than 1, 2 or 3 throws RT_Data_Exception,
        /// whatever aIndOccZone is.
        /// </summary>
        internal double[] Get_Cpr(int aExp_BR, double aIndOccZone, double aPocc)
        {
            double[] cpr_occ = { 1, 1, 1, 1 };
            double[] cpr_unocc1 = { 0.7, 0.7, 0.7, 0.3 };
            double[] cpr_unocc2 = { 0.7, 0.7, 0.7, 0.3 };
            if (aExp_BR == 1)
            {
                if (aIndOccZone == 1)
                    return new double[] { aPocc, aPocc, aPocc, aPocc };
                else
                    return cpr_occ;
            }
            else if (aExp_BR == 2)
            {
                if (aIndOccZone == 1)
                    return new double[] { 0.7 * aPocc, 0.7 * aPocc, 0.7 * aPocc, 0.3 * aPocc };
                else
                    return cpr_unocc1;
            }
            else if (aExp_BR == 3)
            {
                if (aIndOccZone == 1)
                    return new double[] { 0.7 * aPocc, 0.7 * aPocc, 0.7 * aPocc, 0.3 * aPocc };
                else
                    return cpr_unocc2;
            }
            else
                throw new RT_Data_Exception("Coefficient de bruit n'existe pas. Doit être 1, 2 ou 3");
        }
    }
}
