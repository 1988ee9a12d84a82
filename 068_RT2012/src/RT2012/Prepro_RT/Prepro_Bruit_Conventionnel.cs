/*
 * Returns four conventional coefficients for a zone, chosen from a noise exposure class and an
 * occupancy flag. Class 1 gives all ones, and classes 2 and 3 both give 0.7, 0.7, 0.7 and 0.3.
 * When the occupancy flag equals 1, each value is replaced by that value times aPocc. Any other
 * class throws InputDataException.
 */
using RT2012.Extensions;
namespace RT2012.Prepro_RT
{
   internal class Prepro_Bruit_Conventionnel
    {
       internal Prepro_Bruit_Conventionnel()
       {

       }
       ~Prepro_Bruit_Conventionnel()
       {
       }

       internal double[] Get_Cpr(int aExp_BR, double aIndOccZone, double aPocc)
       {
           // The arrays are created on each call, so a caller that modifies a returned array does
           // not affect later calls.
           double[] baseLocation = new double[4] { 1.0, 1.0, 1.0, 1.0 };
           double[] local = new double[4] { 0.7, 0.7, 0.7, 0.3 };
           double[] dummy = new double[4] { 0.7, 0.7, 0.7, 0.3 }; 
           
           if (aExp_BR == 1)
           {
               if (aIndOccZone == 1)
                   return new double[4] { aPocc, aPocc, aPocc, aPocc }; 
               else
                   return baseLocation;
           }
           // Pas moins bruyant que minimum réglementaire
           else if (aExp_BR == 2)
           {
               if (aIndOccZone == 1)
                   return new double[4] { 0.7 * aPocc, 0.7 * aPocc, 0.7 * aPocc, 0.3 * aPocc };
               else    
                   return local; 
           }
           // Plus silencieux que les valeurs minimums réglementaires
           else if (aExp_BR == 3)
           {
               if (aIndOccZone == 1)
                   return new double[4] { 0.7 * aPocc, 0.7 * aPocc, 0.7 * aPocc, 0.3 * aPocc };
               else    
                   return dummy; 
           }
           else
           {
               throw new InputDataException("Coefficient de bruit n'existe pas. Doit être 1, 2 ou 3");
           }
       }
    }
}
