/*
 * Holds fixed lists of numeric points keyed by a requested count, plus one in-place correction of
 * a coefficient matrix. Each extractTemps_ method turns a count into a newly allocated double
 * array of exactly that length, and returns null for any count it does not list, which includes
 * zero and negatives since every table starts at 1. Within one table a larger count keeps the
 * smaller count's values, but some tables insert the new value at the front or middle, so a given
 * index does not always hold the same value as the count grows. AppliqueCorrectionSiNonCertifie
 * shares no state with the tables: it scales COP cells by 0.9 where COR holds 2, and rejects codes
 * other than 1 or 2 next to nonzero COP cells.
 */
namespace RE2020
{ 
    partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Rescales COP in place, cell by cell, according to the code in the matching COR cell; it
        /// returns nothing, so the caller's COP array is the result. The loop bounds come from COR
        /// alone, so COP must be at least as large as COR in both dimensions or indexing throws
        /// IndexOutOfRangeException, and COP rows or columns beyond COR's size are left untouched.
        /// </summary>
        static void AppliqueCorrectionSiNonCertifie(double[,] COP, double[,] COR)
        {
            // COR is walked in row-major order. If the exception below fires partway, cells
            // visited earlier have already been scaled and stay scaled. Each call applies the
            // factor again to every code-2 cell, so running it twice on the same COP turns 3.0
            // into 2.7 and then 2.43; it must be run once per matrix.
            for (int i = 0; i < COR.GetLength(0); i++)
            {
                for (int j = 0; j < COR.GetLength(1); j++)
                {
                    // Code 2 multiplies the cell by 0.9, a 10% reduction: COP 3.0 with COR 2
                    // becomes 2.7. The test is an exact double comparison, so a COR value such as
                    // 2.0000001 does not match and falls through to the checks below.
                    if (COR[i, j] == 2)
                    {
                        COP[i, j] = COP[i, j] * 0.9;
                    }
                    else if (COR[i, j] != 1)
                    {
                        // Reached for any code other than 1 or 2, including 0, negatives and NaN;
                        // code 1 skips both branches and leaves the cell unchanged. An unknown
                        // code is tolerated only where the COP cell is exactly zero, so COR 0
                        // beside COP 0 passes, while COR 3 beside COP 1.5 throws.
                        if (COP[i, j] != 0)
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2 COR");
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns the list for counts 1 to 5, or null otherwise. Counts 1 to 3 append 32.5, 42.5
        /// and 51 in turn, but count 4 puts 23.5 in front, so index 0 holds 32.5 up to count 3 and
        /// 23.5 from count 4 on; count 5 then appends 60. Every list here is ascending.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_Ch(int ltempAval)
        {

            // Each branch allocates a new array, so a caller may alter the returned values without
            // changing what the next call returns.
            if (ltempAval == 1)
            {
                return new double[] { 32.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 32.5, 42.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 32.5, 42.5, 51 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 23.5, 32.5, 42.5, 51 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            }
            // Any count other than 1 to 5 lands here; callers must check for null before reading
            // the length or indexing.
            return null;
        }
        /// <summary>
        /// Holds the same five lists as extractTemps_Aval_Air_Eau_Ch, value for value and in the
        /// same order: count 4 returns 23.5, 32.5, 42.5, 51. Counts outside 1 to 5 give null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Eau_Ch(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 32.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 32.5, 42.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 32.5, 42.5, 51 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 23.5, 32.5, 42.5, 51 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            }
            return null;
        }
        /// <summary>
        /// Same table again as extractTemps_Aval_Air_Eau_Ch: counts 1 to 5, ascending, with 23.5
        /// inserted at the front from count 4, which moves 32.5 from index 0 to index 1.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Air_Exterieur_Eau_Ch(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 32.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 32.5, 42.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 32.5, 42.5, 51 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 23.5, 32.5, 42.5, 51 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            }
            return null;
        }



        /// <summary>
        /// Returns ascending lists for counts 1 to 5, or null. The lists do not only grow at the
        /// end: count 3 inserts 15 between 9.5 and 20.5, count 4 appends 26 and count 5 puts 4 in
        /// front, so 20.5 sits at index 1, then 2, then 2, then 3 as the count goes from 2 to 5.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_Fr(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 9.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 9.5, 20.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 9.5, 15, 20.5 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 9.5, 15, 20.5, 26 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 4, 9.5, 15, 20.5, 26 };
            }
            return null;
        }

        /// <summary>
        /// Supports counts 1 to 7, two more than the tables above. Each larger count appends one
        /// value to the previous list, in the order 45, 35, 25, 55, 15, 65, 5, so an index keeps
        /// its value across counts but the list is not sorted: count 4 gives 45, 35, 25, 55.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 45 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 45, 35 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 45, 35, 25 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 45, 35, 25, 55 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 45, 35, 25, 55, 15 };
            }
            else if (ltempAval == 6)
            {
                return new double[] { 45, 35, 25, 55, 15, 65 };
            }
            else if (ltempAval == 7)
            {
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            }
            // Counts 0, 8 and above, and negatives return null.
            return null;
        }
        /// <summary>
        /// Same seven lists as extractTemps_Aval_Air_Eau_Ecs, each one value longer than the last;
        /// count 6 returns 45, 35, 25, 55, 15, 65.
        /// </summary>
        public double[] extractTemps_Aval_Air_Ambiant_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 45 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 45, 35 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 45, 35, 25 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 45, 35, 25, 55 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 45, 35, 25, 55, 15 };
            }
            else if (ltempAval == 6)
            {
                return new double[] { 45, 35, 25, 55, 15, 65 };
            }
            else if (ltempAval == 7)
            {
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            }
            return null;
        }

        /// <summary>
        /// Counts 1 to 5 give descending lists. Count 3 puts 25 in front of 20 and 15, while counts
        /// 4 and 5 append 10 and then 5, so 20 is at index 0 for counts 1 and 2 but at index 1 from
        /// count 3 on.
        /// </summary>
        public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 20};
            }
            else if (ltempAval == 2)
            {
                return new double[] { 20, 15 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 25, 20, 15 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 25, 20, 15, 10 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 25, 20, 15, 10, 5 };
            }
            return null;
        }

        /// <summary>
        /// Only counts 1 to 4 exist here: ascending lists built outward from 27, with 22 placed
        /// first at count 2 and 32 and 37 appended after. Count 5 returns null, unlike
        /// extractTemps_Aval_Air_Exterieur_Air_Recycle.
        /// </summary>
        public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 27 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 22, 27 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 22, 27, 32 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 22, 27, 32, 37 };
            }
            return null;
        }

        /// <summary>
        /// Descending lists for counts 1 to 5 that include negative values. Count 2 appends -7,
        /// count 3 inserts 2 between 7 and -7, count 4 puts 20 in front and count 5 appends -15;
        /// count 3 therefore returns 7, 2, -7.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Air_Neuf(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 7 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 7, -7 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 7, 2, -7 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 20, 7, 2, -7 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 20, 7, 2, -7, -15 };
            }
            return null;
        }

        /// <summary>
        /// Counts 1 to 5. Counts 1 to 3 descend by 10 from 35, then count 4 inserts 45 at index 2,
        /// before 15, giving 35, 25, 45, 15, and count 5 appends 5. Code reading index 2 gets 15
        /// for count 3 but 45 for counts 4 and 5.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Air_Neuf_Fr(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 35 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 35, 25 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 35, 25, 15 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 35, 25, 45, 15 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 35, 25, 45, 15, 5 };
            }
            return null;
        }
        /// <summary>
        /// Same append-only seven lists as extractTemps_Aval_Air_Eau_Ecs; count 7 returns 45, 35,
        /// 25, 55, 15, 65, 5, and any count beyond 7 returns null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 45 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 45, 35 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 45, 35, 25 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 45, 35, 25, 55 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 45, 35, 25, 55, 15 };
            }
            else if (ltempAval == 6)
            {
                return new double[] { 45, 35, 25, 55, 15, 65 };
            }
            else if (ltempAval == 7)
            {
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            }
            return null;
        }
        /// <summary>
        /// The append-only seven-entry table used by the other Ecs methods; the value at an index
        /// never changes as the count rises, so index 3 is 55 for every count from 4 to 7.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 45 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 45, 35 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 45, 35, 25 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 45, 35, 25, 55 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 45, 35, 25, 55, 15 };
            }
            else if (ltempAval == 6)
            {
                return new double[] { 45, 35, 25, 55, 15, 65 };
            }
            else if (ltempAval == 7)
            {
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            }
            return null;
        }
        /// <summary>
        /// Identical to extractTemps_Aval_Air_Eau_Fr: ascending lists for counts 1 to 5, with 15
        /// inserted mid-list at count 3 and 4 put in front at count 5.
        /// </summary>
        public double[] extractTemps_Aval_Eau_Eau_Fr(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 9.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 9.5, 20.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 9.5, 15, 20.5 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 9.5, 15, 20.5, 26 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 4, 9.5, 15, 20.5, 26 };
            }
            return null;
        }



        /// <summary>
        /// Identical to extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr: four ascending lists from a
        /// single 27 up to 22, 27, 32, 37; count 5 and above return null.
        /// </summary>
        public double[] extractTemps_Aval_Eau_Air_Fr(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 27 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 22, 27 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 22, 27, 32 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 22, 27, 32, 37 };
            }
            return null;
        }
        /// <summary>
        /// Same five lists as extractTemps_Aval_Air_Eau_Ch, including the shift at count 4 where
        /// 23.5 becomes the first value.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Eau(int ltempAval)
        {

           if (ltempAval == 1)
            {
                return new double[] { 32.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 32.5, 42.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 32.5, 42.5, 51 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 23.5, 32.5, 42.5, 51 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            }
            return null;
        }

        /// <summary>
        /// Same append-only seven lists as the other Ecs methods, valid for counts 1 to 7.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 45 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 45, 35 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 45, 35, 25 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 45, 35, 25, 55 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 45, 35, 25, 55, 15 };
            }
            else if (ltempAval == 6)
            {
                return new double[] { 45, 35, 25, 55, 15, 65 };
            }
            else if (ltempAval == 7)
            {
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            }
            return null;
        }

        /// <summary>
        /// Uses the same five values as extractTemps_Aval_Air_Eau_Ch in a different order: 23.5 and
        /// 60 are appended at counts 4 and 5 instead of 23.5 going first. The lists keep each index
        /// stable but are not sorted; count 4 gives 32.5, 42.5, 51, 23.5, while the other table
        /// gives 23.5 first.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Boucle_Eau_Ch(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 32.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 32.5, 42.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 32.5, 42.5, 51 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 32.5, 42.5, 51, 23.5 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 32.5, 42.5, 51, 23.5, 60 };
            }
            return null;
        }

        /// <summary>
        /// Append-only seven-entry table like the other Ecs methods, for counts 1 to 7.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Boucle_Eau_Ecs(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 45 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 45, 35 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 45, 35, 25 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 45, 35, 25, 55 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 45, 35, 25, 55, 15 };
            }
            else if (ltempAval == 6)
            {
                return new double[] { 45, 35, 25, 55, 15, 65 };
            }
            else if (ltempAval == 7)
            {
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            }
            return null;
        }

        /// <summary>
        /// Same values and order as extractTemps_Aval_Air_Eau_Ch for counts 1 to 5, ascending, with
        /// 23.5 moved to the front from count 4.
        /// </summary>
        public double[] extractTemps_Aval_Eau_Glycolee_Eau(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 32.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 32.5, 42.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 32.5, 42.5, 51 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 23.5, 32.5, 42.5, 51 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            }
            return null;
        }
        /// <summary>
        /// Same descending lists as extractTemps_Aval_Air_Exterieur_Air_Recycle: 25 goes in front
        /// at count 3, then 10 and 5 are appended.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Air(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 20 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 20, 15 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 25, 20, 15 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 25, 20, 15, 10 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 25, 20, 15, 10, 5 };
            }
            return null;
        }

        /// <summary>
        /// Same four ascending lists as extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr; only counts
        /// 1 to 4 give a list.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Air_Fr(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 27 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 22, 27 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 22, 27, 32 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 22, 27, 32, 37 };
            }
            return null;
        }
        /// <summary>
        /// Same five ascending lists as extractTemps_Aval_Air_Eau_Fr; count 4, for example, gives
        /// 9.5, 15, 20.5, 26.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Eau_Fr(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 9.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 9.5, 20.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 9.5, 15, 20.5 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 9.5, 15, 20.5, 26 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 4, 9.5, 15, 20.5, 26 };
            }
            return null;
        }
        /// <summary>
        /// Same descending five-count table as extractTemps_Aval_Eau_De_Nappe_Air; count 5 gives
        /// 25, 20, 15, 10, 5.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Boucle_Air(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 20 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 20, 15 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 25, 20, 15 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 25, 20, 15, 10 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 25, 20, 15, 10, 5 };
            }
            return null;
        }
        /// <summary>
        /// Same five ascending lists as extractTemps_Aval_Air_Eau_Ch, whereas
        /// extractTemps_Aval_Eau_De_Boucle_Eau_Ch orders the same values differently from count 4.
        /// </summary>
        public double[] extractTemps_Aval_Sol_Eau_Ch(int ltempAval)
        {

            if (ltempAval == 1)
            {
                return new double[] { 32.5 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 32.5, 42.5 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 32.5, 42.5, 51 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 23.5, 32.5, 42.5, 51 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            }
            return null;
        }
        /// <summary>
        /// Append-only seven-entry table shared with the other Ecs methods.
        /// </summary>
        public double[] extractTemps_Aval_Sol_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 45 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 45, 35 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 45, 35, 25 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 45, 35, 25, 55 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 45, 35, 25, 55, 15 };
            }
            else if (ltempAval == 6)
            {
                return new double[] { 45, 35, 25, 55, 15, 65 };
            }
            else if (ltempAval == 7)
            {
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            }
            return null;
        }
        /// <summary>
        /// Accepts only a count of 1, returning the single value 35; every other count, including
        /// 2, returns null, while extractTemps_Amont_Sol_Sol_Ch accepts counts 1 to 4. A caller
        /// passing the same count above 1 to both gets null here.
        /// </summary>
        public double[] extractTemps_Aval_Sol_Sol_Ch(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 35 };
            }
            return null;
        }
        /// <summary>
        /// Ascending lists for counts 1 to 5 that include negatives. Count 2 puts -7 before 7,
        /// count 3 inserts 2 between them, count 4 appends 20 and count 5 puts -15 first, so 7
        /// moves from index 0 to 1, then 2, and finally 3.
        /// </summary>
        public double[] extractTemps_Amont_Air_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 7 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { -7, 7 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { -7, 2, 7 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { -7, 2, 7, 20 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { -15, -7, 2, 7, 20 };
            }
            return null;
        }
        /// <summary>
        /// Append-only lists for counts 1 to 5 in the order 20, 15, 25, 10, 5, so indexes keep
        /// their values across counts but the lists are not sorted.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 20 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 20, 15 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 20, 15, 25 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 20, 15, 25, 10 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 20, 15, 25, 10, 5 };
            }
            return null;
        }
        /// <summary>
        /// Supports six counts, one more than extractTemps_Aval_Air_Extrait_Air_Exterieur_Eau_Ch.
        /// Values are appended in the order 15, 10, 5, 20, 25, 0, so count 3 gives 15, 10, 5 and
        /// count 6 ends with 0.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Exterieur_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 15 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 15, 10 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 15, 10, 5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 15, 10, 5, 20 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 15, 10, 5, 20, 25 };
            }
            else if (ltempAmont == 6)
            {
                return new double[] { 15, 10, 5, 20, 25, 0 };
            }
            return null;
        }
        /// <summary>
        /// Ascending lists for counts 1 to 5 built outward from 35: 25, 15 and 5 are put in front
        /// in turn, then 45 is appended, so index 0 changes with every count from 1 to 4.
        /// </summary>
        public double[] extractTemps_Amont_Air_Eau_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 35 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 25, 35 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 15, 25, 35 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 5, 15, 25, 35 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 5, 15, 25, 35, 45 };
            }
            return null;
        }
        /// <summary>
        /// Counts 1 to 5, append-only in the order 7, 2, 20, -7, 35, so count 4 gives 7, 2, 20, -7
        /// and the list is not sorted. Counts 6 and 7, which extractTemps_Aval_Air_Eau_Ecs accepts,
        /// return null here.
        /// </summary>
        public double[] extractTemps_Amont_Air_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 7 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 7, 2 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 7, 2, 20 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 7, 2, 20, -7 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 7, 2, 20, -7, 35 };
            }
            return null;
        }
        /// <summary>
        /// Six append-only counts in the order 15, 20, 10, 25, 30, 5. Count 7, accepted by
        /// extractTemps_Aval_Air_Ambiant_Eau_Ecs, returns null here.
        /// </summary>
        public double[] extractTemps_Amont_Air_Ambiant_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 15 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 15, 20 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 15, 20, 10 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 15, 20, 10, 25 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 15, 20, 10, 25, 30 };
            }
            else if (ltempAmont == 6)
            {
                return new double[] { 15, 20, 10, 25, 30, 5 };
            }
            return null;
        }
        /// <summary>
        /// Same ascending five-count table as extractTemps_Amont_Air_Eau_Ch, from a single 7 up to
        /// -15, -7, 2, 7, 20.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 7 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { -7, 7 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { -7, 2, 7 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { -7, 2, 7, 20 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { -15, -7, 2, 7, 20 };
            }
            return null;
        }
        /// <summary>
        /// Same ascending table as extractTemps_Amont_Air_Eau_Fr; unlike
        /// extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr, which stops at 4, it accepts count 5 and
        /// returns 5, 15, 25, 35, 45.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 35 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 25, 35 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 15, 25, 35 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 5, 15, 25, 35 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 5, 15, 25, 35, 45 };
            }
            return null;
        }
        /// <summary>
        /// Same append-only table as extractTemps_Amont_Air_Extrait_Eau_Ch: 20, 15, 25, 10, 5 for
        /// counts 1 to 5.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Neuf(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 20 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 20, 15 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 20, 15, 25 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 20, 15, 25, 10 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 20, 15, 25, 10, 5 };
            }
            return null;
        }
        /// <summary>
        /// Four append-only counts in the order 27, 32, 22, 37, so count 3 gives 27, 32, 22; these
        /// are the values of extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr in another order.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Neuf_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 27 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 27, 32 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 27, 32, 22 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 27, 32, 22, 37 };
            }
            
            // Count 5 and beyond, 0 and negatives all return null.
            return null;
        }
        /// <summary>
        /// Six append-only counts: 20, 15, 25, 10, 30, 5. It matches
        /// extractTemps_Amont_Air_Extrait_Eau_Ch up to count 4, but at count 5 this list ends in 30
        /// and that one in 5.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 20 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 20, 15 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 20, 15, 25 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 20, 15, 25, 10 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 20, 15, 25, 10, 30 };
            }
            else if (ltempAmont == 6)
            {
                return new double[] { 20, 15, 25, 10, 30, 5 };
            }
            return null;
        }
        /// <summary>
        /// Seven append-only counts: 15, 10, 5, 20, 25, 30, 0. Up to count 5 it matches
        /// extractTemps_Amont_Air_Extrait_Air_Exterieur_Eau_Ch; at count 6 that table ends in 0
        /// while this one ends in 30.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 15 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 15, 10 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 15, 10, 5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 15, 10, 5, 20 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 15, 10, 5, 20, 25 };
            }
            else if (ltempAmont == 6)
            {
                return new double[] { 15, 10, 5, 20, 25, 30 };
            }
            else if (ltempAmont == 7)
            {
                return new double[] { 15, 10, 5, 20, 25, 30, 0 };
            }
            return null;
        }
        /// <summary>
        /// Ascending lists for counts 1 to 5 spaced 10 apart: 22.5, 12.5 and 2.5 are put in front
        /// one by one, then 42.5 is appended, so count 4 gives 2.5, 12.5, 22.5, 32.5.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Eau_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 32.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 22.5, 32.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 12.5, 22.5, 32.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 2.5, 12.5, 22.5, 32.5 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
            }
            return null;
        }
        /// <summary>
        /// Same five ascending lists as extractTemps_Amont_Eau_Eau_Fr.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Air_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 32.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 22.5, 32.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 12.5, 22.5, 32.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 2.5, 12.5, 22.5, 32.5 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
            }
            return null;
        }
        /// <summary>
        /// Four append-only counts in the order 8.5, 3.5, 13.5, 18.5; count 5 returns null.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Eau(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 8.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 8.5, 3.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 8.5, 3.5, 13.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 8.5, 3.5, 13.5, 18.5 };
            }
            return null;
        }
        /// <summary>
        /// Holds the same four values as extractTemps_Amont_Eau_De_Nappe_Eau but keeps them
        /// ascending, so count 2 gives 3.5, 8.5 here and 8.5, 3.5 there; reading the same index
        /// from both can give different values.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 8.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 3.5, 8.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 3.5, 8.5, 13.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 3.5, 8.5, 13.5, 18.5 };
            }
            return null;
        }
        /// <summary>
        /// Five append-only counts including negatives: -1.5, 3.5, 8.5, -6.5, 13.5, so from count 4
        /// the lowest value, -6.5, sits at index 3 rather than first.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Glycolee_Eau(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { -1.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { -1.5, 3.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { -1.5, 3.5, 8.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { -1.5, 3.5, 8.5, -6.5 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { -1.5, 3.5, 8.5, -6.5, 13.5 };
            }
            return null;
        }
        /// <summary>
        /// Same append-only four-count table as extractTemps_Amont_Eau_De_Nappe_Eau.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Air(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 8.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 8.5, 3.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 8.5, 3.5, 13.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 8.5, 3.5, 13.5, 18.5 };
            }
            return null;
        }
        /// <summary>
        /// Ascending lists for counts 1 to 4: 17.5 is appended at count 2, 7.5 put in front at
        /// count 3 and 22.5 appended at count 4, so 12.5 moves from index 0 to index 1.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Air_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 12.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 12.5, 17.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 7.5, 12.5, 17.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 7.5, 12.5, 17.5, 22.5 };
            }
            return null;
        }
        /// <summary>
        /// Same four ascending lists as extractTemps_Amont_Eau_De_Nappe_Air_Fr.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Eau_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 12.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 12.5, 17.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 7.5, 12.5, 17.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 7.5, 12.5, 17.5, 22.5 };
            }
            return null;
        }
        /// <summary>
        /// Ascending lists for counts 1 to 5 spaced 5 apart around 18.5: 13.5 and 8.5 go in front
        /// at counts 2 and 4, while 23.5 and 28.5 are appended at counts 3 and 5.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Boucle_Air(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 18.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 13.5, 18.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 13.5, 18.5, 23.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 8.5, 13.5, 18.5, 23.5 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 8.5, 13.5, 18.5, 23.5, 28.5 };
            }
            return null;
        }
        /// <summary>
        /// Same five values as extractTemps_Amont_Eau_De_Boucle_Air but append-only and unsorted:
        /// 18.5, 13.5, 23.5, 8.5, 28.5, so 18.5 stays at index 0 for every count.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Boucle_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 18.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 18.5, 13.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 18.5, 13.5, 23.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 18.5, 13.5, 23.5, 8.5 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 18.5, 13.5, 23.5, 8.5, 28.5 };
            }
            return null;
        }
        /// <summary>
        /// Same append-only table as extractTemps_Amont_Eau_De_Boucle_Eau_Ch for counts 1 to 5.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Boucle_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 18.5 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 18.5, 13.5 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { 18.5, 13.5, 23.5 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { 18.5, 13.5, 23.5, 8.5 };
            }
            else if (ltempAmont == 5)
            {
                return new double[] { 18.5, 13.5, 23.5, 8.5, 28.5 };
            }
            return null;
        }
        /// <summary>
        /// Ascending lists for counts 1 to 4: 1.5 and then -4 are put in front and 6.5 appended, so
        /// count 3 gives -4, 1.5, 4.
        /// </summary>
        public double[] extractTemps_Amont_Sol_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 4 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 1.5, 4 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { -4, 1.5, 4 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { -4, 1.5, 4, 6.5 };
            }
            return null;
        }
        /// <summary>
        /// Same four ascending lists as extractTemps_Amont_Sol_Eau_Ch.
        /// </summary>
        public double[] extractTemps_Amont_Sol_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 4 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 1.5, 4 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { -4, 1.5, 4 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { -4, 1.5, 4, 6.5 };
            }
            return null;
        }
        /// <summary>
        /// Same four lists again, accepting counts 1 to 4, although extractTemps_Aval_Sol_Sol_Ch
        /// returns a list only for count 1.
        /// </summary>
        public double[] extractTemps_Amont_Sol_Sol_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new double[] { 4 };
            }
            else if (ltempAmont == 2)
            {
                return new double[] { 1.5, 4 };
            }
            else if (ltempAmont == 3)
            {
                return new double[] { -4, 1.5, 4 };
            }
            else if (ltempAmont == 4)
            {
                return new double[] { -4, 1.5, 4, 6.5 };
            }
            return null;
        }
        /// <summary>
        /// Descending append-only lists for counts 1 to 5 in the order 60, 50, 45, 35, 30, so the
        /// first value is 60 whatever the count.
        /// </summary>
        public double[] extractTemps_Aval_ECS(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 60 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 60, 50 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 60, 50, 45 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 60, 50, 45, 35 };
            }
            else if (ltempAval == 5)
            {
                return new double[] { 60, 50, 45, 35, 30 };
            }
            return null;
        }

        /// <summary>
        /// Four append-only counts in the order 45, 50, 35, 30, so count 2 gives 45, 50 and the
        /// lists are not sorted; count 5 returns null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_Classique(int ltempAval)
        {
            if (ltempAval == 1)
            {
                return new double[] { 45 };
            }
            else if (ltempAval == 2)
            {
                return new double[] { 45, 50 };
            }
            else if (ltempAval == 3)
            {
                return new double[] { 45, 50, 35 };
            }
            else if (ltempAval == 4)
            {
                return new double[] { 45, 50, 35, 30 };
            }
            return null;
        }
    }
}
