/*
 * Maps a department number to an E_Zone_Climatique value through fixed static lists, one per zone.
 * The lists are checked in the order H1A, H1B, H1C, H2A, H2B, H2C, H2D, H3, and the first list
 * containing the number gives the zone. A number found in none of them raises InputDataException
 * instead of returning a default.
 */
using System;
using System.Collections.Generic;

namespace RT2012.Extensions
{
    public class Outil_Climat
    {
        /// <summary>
        /// These lists are shared by every call, and GetZoneClimatique tests them in a fixed order,
        /// so a number added to two lists would resolve to the zone tested first.
        /// </summary>
        protected static List<double> mDepartementDeH1A = new List<double> { 2, 14, 27, 28, 59, 60, 61, 62, 75, 76, 77, 78, 80, 91, 92, 93, 94, 95 };
        protected static List<double> mDepartementDeH1B = new List<double> { 8, 10, 45, 51, 52, 54, 55, 57, 58, 67, 68, 70, 88, 89, 90 };
        protected static List<double> mDepartementDeH1C = new List<double> { 1, 3, 5, 15, 19, 21, 23, 25, 38, 39, 42, 43, 63, 69, 71, 73, 74, 87 };

        protected static List<double> mDepartementDeH2A = new List<double> { 22, 29, 35, 50, 56 };
        protected static List<double> mDepartementDeH2B = new List<double> { 16, 17, 18, 36, 37, 41, 44, 49, 53, 72, 79, 85, 86 };
        protected static List<double> mDepartementDeH2C = new List<double> { 9, 12, 24, 31, 32, 33, 40, 46, 47, 64, 65, 81, 82 };
        protected static List<double> mDepartementDeH2D = new List<double> { 4, 7, 26, 48, 84 };

        protected static List<double> mDepartementDeH3 = new List<double> { 6, 11, 13, 30, 34, 66, 83, 99, 100 };

        public static E_Zone_Climatique GetZoneClimatique(int aDepartement)
        {
            // H1A here is only a starting value: every branch below either overwrites it or
            // throws.
            E_Zone_Climatique vZone = E_Zone_Climatique.H1A;

            // The int argument is widened to double for Contains, so 75 matches the 75.0 stored in
            // the H1A list and the method returns H1A.
            if (mDepartementDeH1A.Contains(aDepartement))
            {
                vZone = E_Zone_Climatique.H1A;
            }
            else if (mDepartementDeH1B.Contains(aDepartement))
            {
                vZone = E_Zone_Climatique.H1B;
            }
            else if (mDepartementDeH1C.Contains(aDepartement))
            {
                vZone = E_Zone_Climatique.H1C;
            }
            else if (mDepartementDeH2A.Contains(aDepartement))
            {
                vZone = E_Zone_Climatique.H2A;
            }
            else if (mDepartementDeH2B.Contains(aDepartement))
            {
                vZone = E_Zone_Climatique.H2B;
            }
            else if (mDepartementDeH2C.Contains(aDepartement))
            {
                vZone = E_Zone_Climatique.H2C;
            }
            else if (mDepartementDeH2D.Contains(aDepartement))
            {
                vZone = E_Zone_Climatique.H2D;
            }
            else if (mDepartementDeH3.Contains(aDepartement))
            {
                vZone = E_Zone_Climatique.H3;
            }
            else
            {
                // For example, 20 is in none of the lists, so GetZoneClimatique(20) ends here with
                // the message "département 20 non reconnu".
                throw (new InputDataException(String.Format("département {0} non reconnu", aDepartement.ToString())));
            }

            return vZone;
        }
    }
}
