/*
 * Maps a French department number to a climate zone. Eight static lists each hold the departments
 * of one zone. The first list that contains the number decides the zone, and a number found in
 * none of them raises InputDataException.
 */
using System;
using System.Collections.Generic;
using System.Linq;


namespace RE2020
{
    internal class Outil_Climat
    {
        /// <summary>
        /// The lists hold doubles, so the int passed to Contains is converted to double before
        /// comparing. For example, 75 matches 75.0.
        /// </summary>
        static protected List<double> mDepartementDeH1A = new List<double>( 
            new double[] { 2, 14, 27, 28, 59, 60, 61, 62, 75, 76, 77, 78, 80, 91, 92, 93, 94, 95 }
        );
        static protected List<double> mDepartementDeH1B = new List<double>(
            new double[] { 8, 10, 45, 51, 52, 54, 55, 57, 58, 67, 68, 70, 88, 89, 90 }
        );
        static protected List<double> mDepartementDeH1C = new List<double>(
            new double[] { 1, 3, 5, 15, 19, 21, 23, 25, 38, 39, 42, 43, 63, 69, 71, 73, 74, 87 }
        );
        static protected List<double> mDepartementDeH2A = new List<double>(
            new double[] { 22, 29, 35, 50, 56 }
        );
        static protected List<double> mDepartementDeH2B = new List<double>(
            new double[] { 16, 17, 18, 36, 37, 41, 44, 49, 53, 72, 79, 85, 86 }
        );
        static protected List<double> mDepartementDeH2C = new List<double>(
            new double[] { 9, 12, 24, 31, 32, 33, 40, 46, 47, 64, 65, 81, 82 }
        );
        static protected List<double> mDepartementDeH2D = new List<double>(
            new double[] { 4, 7, 26, 48, 84 }
        );
        static protected List<double> mDepartementDeH3 = new List<double>(
            new double[] { 6, 11, 13, 30, 34, 66, 83, 99, 100 }
        );


        /// <summary>
        /// Lists are checked in order from H1A to H3. For example, 69 is absent from H1A and H1B
        /// and found in H1C, so H1C is returned. Each number appears in only one list, so the order
        /// does not change the result.
        /// </summary>
        static public E_Zone_Climatique GetZoneClimatique (int aDepartement)
        {
            // This starting value is never returned as a fallback, because every path either
            // assigns a zone or throws.
            E_Zone_Climatique lZone =E_Zone_Climatique.H1A;
            if (mDepartementDeH1A.Contains(aDepartement)) {
                lZone = E_Zone_Climatique.H1A;
            } else if (mDepartementDeH1B.Contains(aDepartement))
            {
                lZone = E_Zone_Climatique.H1B;
            }
            else if (mDepartementDeH1C.Contains(aDepartement))
            {
                lZone = E_Zone_Climatique.H1C;
            }
            else if (mDepartementDeH2A.Contains(aDepartement))
            {
                lZone = E_Zone_Climatique.H2A;
            }
            else if (mDepartementDeH2B.Contains(aDepartement))
            {
                lZone = E_Zone_Climatique.H2B;
            }
            else if (mDepartementDeH2C.Contains(aDepartement))
            {
                lZone = E_Zone_Climatique.H2C;
            }
            else if (mDepartementDeH2D.Contains(aDepartement))
            {
                lZone = E_Zone_Climatique.H2D;
            }
            else if (mDepartementDeH3.Contains(aDepartement))
            {
                lZone = E_Zone_Climatique.H3;
            }
            else { 
                // Uses the single-string constructor, so the error report shows only this text,
                // with no object or field section.
                throw new InputDataException(String.Format("département {0} non reconnu",aDepartement.ToString()));
            }
            
        
         return lZone;
        }
    }
}
