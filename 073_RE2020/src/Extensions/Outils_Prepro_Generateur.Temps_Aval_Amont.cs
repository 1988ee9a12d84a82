
/*
 * Each method maps a requested count of points to a fixed table of numeric values and returns a
 * new double array holding exactly that many. Any count outside a method's supported range,
 * including zero and negatives, returns null, so callers must check for null before indexing. The
 * methods share no state and can be called in any order, and every call builds a new array. Each
 * table grows by one value per count and keeps all the values of the smaller count. Some tables
 * add values in sorted order, so a value's index can move as the count grows; others append, so
 * earlier indices stay fixed.
 */
namespace RE2020.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Counts 1 to 5 give ascending lists from 32.5 up to 60. At count 4 the value 23.5 is
        /// placed first, so 32.5 moves from index 0 to index 1. For example, 4 gives {23.5, 32.5,
        /// 42.5, 51}, and 6 gives null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Eau_Ch(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 32.5 };
            else if (ltempAval == 2)
                return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3)
                return new double[] { 32.5, 42.5, 51 };
            else if (ltempAval == 4)
                return new double[] { 23.5, 32.5, 42.5, 51 };
            else if (ltempAval == 5)
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same values, in the same order, for each count as
        /// extractTemps_Aval_Air_Extrait_Eau_Ch. Counts 1 to 5 are supported and any other count
        /// gives null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Air_Exterieur_Eau_Ch(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 32.5 };
            else if (ltempAval == 2)
                return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3)
                return new double[] { 32.5, 42.5, 51 };
            else if (ltempAval == 4)
                return new double[] { 23.5, 32.5, 42.5, 51 };
            else if (ltempAval == 5)
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 5 give ascending lists. The middle value 15 is inserted at count 3 and 26 is
        /// added at the end at count 4, so index 1 holds 20.5 at count 2 but 15 from count 3
        /// onward. At count 5, 4 is placed first.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_Fr(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 9.5 };
            else if (ltempAval == 2)
                return new double[] { 9.5, 20.5 };
            else if (ltempAval == 3)
                return new double[] { 9.5, 15, 20.5 };
            else if (ltempAval == 4)
                return new double[] { 9.5, 15, 20.5, 26 };
            else if (ltempAval == 5)
                return new double[] { 4, 9.5, 15, 20.5, 26 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 7 are supported. Each count appends one value to the previous list, so
        /// indices stay stable: index 3 is 55 for every count from 4 up. Values spread outward from
        /// 45 (35, 25, then 55, 15, 65, 5), so the list is not sorted. Count 8 gives null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 35 };
            else if (ltempAval == 3)
                return new double[] { 45, 35, 25 };
            else if (ltempAval == 4)
                return new double[] { 45, 35, 25, 55 };
            else if (ltempAval == 5)
                return new double[] { 45, 35, 25, 55, 15 };
            else if (ltempAval == 6)
                return new double[] { 45, 35, 25, 55, 15, 65 };
            else if (ltempAval == 7)
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same seven-step appended sequence as extractTemps_Aval_Air_Eau_Ecs. For
        /// example, 3 gives {45, 35, 25} and 7 gives the full list ending in 5.
        /// </summary>
        public double[] extractTemps_Aval_Air_Ambiant_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 35 };
            else if (ltempAval == 3)
                return new double[] { 45, 35, 25 };
            else if (ltempAval == 4)
                return new double[] { 45, 35, 25, 55 };
            else if (ltempAval == 5)
                return new double[] { 45, 35, 25, 55, 15 };
            else if (ltempAval == 6)
                return new double[] { 45, 35, 25, 55, 15, 65 };
            else if (ltempAval == 7)
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            else
                return null;
        }

        /// <summary>
        /// Lists are in descending order. At count 3, 25 is put in front of {20, 15}, so 20 moves
        /// from index 0 to index 1. After that, 10 and 5 are appended. Counts above 5 return null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 20 };
            else if (ltempAval == 2)
                return new double[] { 20, 15 };
            else if (ltempAval == 3)
                return new double[] { 25, 20, 15 };
            else if (ltempAval == 4)
                return new double[] { 25, 20, 15, 10 };
            else if (ltempAval == 5)
                return new double[] { 25, 20, 15, 10, 5 };
            else
                return null;
        }

        /// <summary>
        /// The supported range stops at 4; count 5 returns null here. At count 2, 22 is placed
        /// before 27, and 32 and 37 are appended after that, giving ascending lists such as {22,
        /// 27, 32} for 3.
        /// </summary>
        public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 27 };
            else if (ltempAval == 2)
                return new double[] { 22, 27 };
            else if (ltempAval == 3)
                return new double[] { 22, 27, 32 };
            else if (ltempAval == 4)
                return new double[] { 22, 27, 32, 37 };
            else
                return null;
        }

        /// <summary>
        /// Uses the same five values as extractTemps_Amont_Air_Eau_Ch, but in descending order. At
        /// count 3, 2 is inserted between 7 and -7. At count 4, 20 is placed in front, so 7 moves
        /// to index 1. At count 5, -15 is appended last.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Air_Neuf(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 7 };
            else if (ltempAval == 2)
                return new double[] { 7, -7 };
            else if (ltempAval == 3)
                return new double[] { 7, 2, -7 };
            else if (ltempAval == 4)
                return new double[] { 20, 7, 2, -7 };
            else if (ltempAval == 5)
                return new double[] { 20, 7, 2, -7, -15 };
            else
                return null;
        }

        /// <summary>
        /// Count 4 inserts 45 at index 2, between 25 and 15, so the list is not sorted. Index 2
        /// holds 15 at count 3 and 45 at counts 4 and 5. Count 5 appends 5.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Air_Neuf_Fr(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 35 };
            else if (ltempAval == 2)
                return new double[] { 35, 25 };
            else if (ltempAval == 3)
                return new double[] { 35, 25, 15 };
            else if (ltempAval == 4)
                return new double[] { 35, 25, 45, 15 };
            else if (ltempAval == 5)
                return new double[] { 35, 25, 45, 15, 5 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same appended 45, 35, 25, 55, 15, 65, 5 sequence as the other seven-step
        /// methods. Counts 1 to 7 are accepted and anything else returns null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 35 };
            else if (ltempAval == 3)
                return new double[] { 45, 35, 25 };
            else if (ltempAval == 4)
                return new double[] { 45, 35, 25, 55 };
            else if (ltempAval == 5)
                return new double[] { 45, 35, 25, 55, 15 };
            else if (ltempAval == 6)
                return new double[] { 45, 35, 25, 55, 15, 65 };
            else if (ltempAval == 7)
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            else
                return null;
        }

        /// <summary>
        /// Matches extractTemps_Aval_Air_Extrait_Eau_Ecs count for count. Because each count only
        /// appends, the first n values are the same for any count of n or more.
        /// </summary>
        public double[] extractTemps_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 35 };
            else if (ltempAval == 3)
                return new double[] { 45, 35, 25 };
            else if (ltempAval == 4)
                return new double[] { 45, 35, 25, 55 };
            else if (ltempAval == 5)
                return new double[] { 45, 35, 25, 55, 15 };
            else if (ltempAval == 6)
                return new double[] { 45, 35, 25, 55, 15, 65 };
            else if (ltempAval == 7)
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same ascending lists as extractTemps_Aval_Air_Eau_Fr. For example, 5 gives {4,
        /// 9.5, 15, 20.5, 26}, and 0 or negative counts give null.
        /// </summary>
        public double[] extractTemps_Aval_Eau_Eau_Fr(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 9.5 };
            else if (ltempAval == 2)
                return new double[] { 9.5, 20.5 };
            else if (ltempAval == 3)
                return new double[] { 9.5, 15, 20.5 };
            else if (ltempAval == 4)
                return new double[] { 9.5, 15, 20.5, 26 };
            else if (ltempAval == 5)
                return new double[] { 4, 9.5, 15, 20.5, 26 };
            else
                return null;
        }


        /// <summary>
        /// Gives the same four-count ascending table as
        /// extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr: {27}, then 22 in front, then 32 and 37
        /// appended. Count 5 returns null.
        /// </summary>
        public double[] extractTemps_Aval_Eau_Air_Fr(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 27 };
            else if (ltempAval == 2)
                return new double[] { 22, 27 };
            else if (ltempAval == 3)
                return new double[] { 22, 27, 32 };
            else if (ltempAval == 4)
                return new double[] { 22, 27, 32, 37 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same ascending 23.5 to 60 table as extractTemps_Aval_Air_Extrait_Eau_Ch,
        /// including 23.5 moving to the front at count 4.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Eau(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 32.5 };
            else if (ltempAval == 2)
                return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3)
                return new double[] { 32.5, 42.5, 51 };
            else if (ltempAval == 4)
                return new double[] { 23.5, 32.5, 42.5, 51 };
            else if (ltempAval == 5)
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same seven-count appended sequence starting at 45. For example, 5 gives {45,
        /// 35, 25, 55, 15}.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 35 };
            else if (ltempAval == 3)
                return new double[] { 45, 35, 25 };
            else if (ltempAval == 4)
                return new double[] { 45, 35, 25, 55 };
            else if (ltempAval == 5)
                return new double[] { 45, 35, 25, 55, 15 };
            else if (ltempAval == 6)
                return new double[] { 45, 35, 25, 55, 15, 65 };
            else if (ltempAval == 7)
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            else
                return null;
        }

        /// <summary>
        /// Uses the same five values as extractTemps_Aval_Eau_De_Nappe_Eau but appends 23.5 at
        /// index 3 instead of placing it first. Here index 0 is 32.5 for every count, while in the
        /// sorted tables it becomes 23.5 from count 4 on. Callers that rely on position see
        /// different results between the two.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Boucle_Eau_Ch(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 32.5 };
            else if (ltempAval == 2)
                return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3)
                return new double[] { 32.5, 42.5, 51 };
            else if (ltempAval == 4)
                return new double[] { 32.5, 42.5, 51, 23.5 };
            else if (ltempAval == 5)
                return new double[] { 32.5, 42.5, 51, 23.5, 60 };
            else
                return null;
        }

        /// <summary>
        /// Gives the seven-count appended sequence 45, 35, 25, 55, 15, 65, 5. Count 0 and counts
        /// above 7 return null.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Boucle_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 35 };
            else if (ltempAval == 3)
                return new double[] { 45, 35, 25 };
            else if (ltempAval == 4)
                return new double[] { 45, 35, 25, 55 };
            else if (ltempAval == 5)
                return new double[] { 45, 35, 25, 55, 15 };
            else if (ltempAval == 6)
                return new double[] { 45, 35, 25, 55, 15, 65 };
            else if (ltempAval == 7)
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same sorted five-count table as extractTemps_Aval_Eau_De_Nappe_Eau. For
        /// example, count 3 gives {32.5, 42.5, 51}.
        /// </summary>
        public double[] extractTemps_Aval_Eau_Glycolee_Eau(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 32.5 };
            else if (ltempAval == 2)
                return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3)
                return new double[] { 32.5, 42.5, 51 };
            else if (ltempAval == 4)
                return new double[] { 23.5, 32.5, 42.5, 51 };
            else if (ltempAval == 5)
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same descending table as extractTemps_Aval_Air_Exterieur_Air_Recycle: 25
        /// enters at the front at count 3, and 10 and 5 are appended after it.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Air(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 20 };
            else if (ltempAval == 2)
                return new double[] { 20, 15 };
            else if (ltempAval == 3)
                return new double[] { 25, 20, 15 };
            else if (ltempAval == 4)
                return new double[] { 25, 20, 15, 10 };
            else if (ltempAval == 5)
                return new double[] { 25, 20, 15, 10, 5 };
            else
                return null;
        }

        /// <summary>
        /// Only counts 1 to 4 are supported, giving ascending lists built around 27. For example, 2
        /// gives {22, 27} and 4 gives {22, 27, 32, 37}.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Air_Fr(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 27 };
            else if (ltempAval == 2)
                return new double[] { 22, 27 };
            else if (ltempAval == 3)
                return new double[] { 22, 27, 32 };
            else if (ltempAval == 4)
                return new double[] { 22, 27, 32, 37 };
            else
                return null;
        }


        /// <summary>
        /// Gives the same ascending table as extractTemps_Aval_Air_Eau_Fr. At count 5, 4 is placed
        /// first, so 9.5 moves from index 0 to index 1.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Nappe_Eau_Fr(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 9.5 };
            else if (ltempAval == 2)
                return new double[] { 9.5, 20.5 };
            else if (ltempAval == 3)
                return new double[] { 9.5, 15, 20.5 };
            else if (ltempAval == 4)
                return new double[] { 9.5, 15, 20.5, 26 };
            else if (ltempAval == 5)
                return new double[] { 4, 9.5, 15, 20.5, 26 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same descending 25 to 5 table as extractTemps_Aval_Eau_De_Nappe_Air. For
        /// example, 4 gives {25, 20, 15, 10}.
        /// </summary>
        public double[] extractTemps_Aval_Eau_De_Boucle_Air(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 20 };
            else if (ltempAval == 2)
                return new double[] { 20, 15 };
            else if (ltempAval == 3)
                return new double[] { 25, 20, 15 };
            else if (ltempAval == 4)
                return new double[] { 25, 20, 15, 10 };
            else if (ltempAval == 5)
                return new double[] { 25, 20, 15, 10, 5 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same sorted five-count 23.5 to 60 table as the other methods of that shape.
        /// Counts outside 1 to 5 return null.
        /// </summary>
        public double[] extractTemps_Aval_Sol_Eau_Ch(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 32.5 };
            else if (ltempAval == 2)
                return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3)
                return new double[] { 32.5, 42.5, 51 };
            else if (ltempAval == 4)
                return new double[] { 23.5, 32.5, 42.5, 51 };
            else if (ltempAval == 5)
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            else
                return null;
        }

        /// <summary>
        /// Gives the seven-count appended table 45, 35, 25, 55, 15, 65, 5. Positions stay stable as
        /// the count grows.
        /// </summary>
        public double[] extractTemps_Aval_Sol_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 35 };
            else if (ltempAval == 3)
                return new double[] { 45, 35, 25 };
            else if (ltempAval == 4)
                return new double[] { 45, 35, 25, 55 };
            else if (ltempAval == 5)
                return new double[] { 45, 35, 25, 55, 15 };
            else if (ltempAval == 6)
                return new double[] { 45, 35, 25, 55, 15, 65 };
            else if (ltempAval == 7)
                return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            else
                return null;
        }

        /// <summary>
        /// Only count 1 is supported and gives {35}. Every other count, including 2, returns null,
        /// so callers asking for more points get nothing back.
        /// </summary>
        public double[] extractTemps_Aval_Sol_Sol_Ch(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 35 }; 
            else
                return null;
        }

        /// <summary>
        /// Lists are ascending. Each new count adds a value at the low or high end or in the
        /// middle: -7 goes first at count 2, 2 is inserted between -7 and 7 at count 3, 20 is
        /// appended at count 4, and -15 goes first at count 5.
        /// </summary>
        public double[] extractTemps_Amont_Air_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 7 };
            else if (ltempAmont == 2)
                return new double[] { -7, 7 };
            else if (ltempAmont == 3)
                return new double[] { -7, 2, 7 };
            else if (ltempAmont == 4)
                return new double[] { -7, 2, 7, 20 };
            else if (ltempAmont == 5)
                return new double[] { -15, -7, 2, 7, 20 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 5 each append one value, giving 20, 15, 25, 10, 5, so the list is not sorted
        /// but positions are fixed. Count 6 returns null.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 20 };
            else if (ltempAmont == 2)
                return new double[] { 20, 15 };
            else if (ltempAmont == 3)
                return new double[] { 20, 15, 25 };
            else if (ltempAmont == 4)
                return new double[] { 20, 15, 25, 10 };
            else if (ltempAmont == 5)
                return new double[] { 20, 15, 25, 10, 5 };
            else
                return null;
        }

        /// <summary>
        /// Supports counts 1 to 6, each appending one value: 15, 10, 5, 20, 25, then 0. The literal
        /// 00 is the number zero. Count 7 returns null.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Exterieur_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 15 };
            else if (ltempAmont == 2)
                return new double[] { 15, 10 };
            else if (ltempAmont == 3)
                return new double[] { 15, 10, 5 };
            else if (ltempAmont == 4)
                return new double[] { 15, 10, 5, 20 };
            else if (ltempAmont == 5)
                return new double[] { 15, 10, 5, 20, 25 };
            else if (ltempAmont == 6)
                return new double[] { 15, 10, 5, 20, 25, 00 };
            else
                return null;
        }

        /// <summary>
        /// Ascending lists. 25, 15 and 5 are added at the front for counts 2 to 4, so 35 moves from
        /// index 0 to index 3. Count 5 appends 45 at the end.
        /// </summary>
        public double[] extractTemps_Amont_Air_Eau_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 35 };
            else if (ltempAmont == 2)
                return new double[] { 25, 35 };
            else if (ltempAmont == 3)
                return new double[] { 15, 25, 35 };
            else if (ltempAmont == 4)
                return new double[] { 5, 15, 25, 35 };
            else if (ltempAmont == 5)
                return new double[] { 5, 15, 25, 35, 45 };
            else
                return null;
        }

        /// <summary>
        /// Although the parameter is named ltempAval, this method is part of the Amont family.
        /// Counts 1 to 5 append 7, 2, 20, -7 and 35 in that order, so the list is not sorted.
        /// </summary>
        public double[] extractTemps_Amont_Air_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 7 };
            else if (ltempAval == 2)
                return new double[] { 7, 2 };
            else if (ltempAval == 3)
                return new double[] { 7, 2, 20 };
            else if (ltempAval == 4)
                return new double[] { 7, 2, 20, -7 };
            else if (ltempAval == 5)
                return new double[] { 7, 2, 20, -7, 35 };
            else
                return null;
        }

        /// <summary>
        /// Supports counts 1 to 6, appending 15, 20, 10, 25, 30, 5. For example, 3 gives {15, 20,
        /// 10}, and 7 returns null.
        /// </summary>
        public double[] extractTemps_Amont_Air_Ambiant_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 15 };
            else if (ltempAmont == 2)
                return new double[] { 15, 20 };
            else if (ltempAmont == 3)
                return new double[] { 15, 20, 10 };
            else if (ltempAmont == 4)
                return new double[] { 15, 20, 10, 25 };
            else if (ltempAmont == 5)
                return new double[] { 15, 20, 10, 25, 30 };
            else if (ltempAmont == 6)
                return new double[] { 15, 20, 10, 25, 30, 5 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same ascending table as extractTemps_Amont_Air_Eau_Ch. For example, 5 gives
        /// {-15, -7, 2, 7, 20}.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 7 };
            else if (ltempAmont == 2)
                return new double[] { -7, 7 };
            else if (ltempAmont == 3)
                return new double[] { -7, 2, 7 };
            else if (ltempAmont == 4)
                return new double[] { -7, 2, 7, 20 };
            else if (ltempAmont == 5)
                return new double[] { -15, -7, 2, 7, 20 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same ascending table as extractTemps_Amont_Air_Eau_Fr. Lower values go in
        /// front as the count grows to 4, and 45 is appended at count 5.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 35 };
            else if (ltempAmont == 2)
                return new double[] { 25, 35 };
            else if (ltempAmont == 3)
                return new double[] { 15, 25, 35 };
            else if (ltempAmont == 4)
                return new double[] { 5, 15, 25, 35 };
            else if (ltempAmont == 5)
                return new double[] { 5, 15, 25, 35, 45 };
            else
                return null;
        }

        /// <summary>
        /// Appends 20, 15, 25, 10, 5 for counts 1 to 5, the same as
        /// extractTemps_Amont_Air_Extrait_Eau_Ch.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Neuf(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 20 };
            else if (ltempAmont == 2)
                return new double[] { 20, 15 };
            else if (ltempAmont == 3)
                return new double[] { 20, 15, 25 };
            else if (ltempAmont == 4)
                return new double[] { 20, 15, 25, 10 };
            else if (ltempAmont == 5)
                return new double[] { 20, 15, 25, 10, 5 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 4 append 27, 32, 22, 37. It uses the same values as
        /// extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr but keeps insertion order instead of
        /// sorting. Count 5 returns null.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Neuf_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 27 };
            else if (ltempAmont == 2)
                return new double[] { 27, 32 };
            else if (ltempAmont == 3)
                return new double[] { 27, 32, 22 };
            else if (ltempAmont == 4)
                return new double[] { 27, 32, 22, 37 };
            else
                return null;
        }

        /// <summary>
        /// Supports six counts. The first four match extractTemps_Amont_Air_Extrait_Air_Neuf (20,
        /// 15, 25, 10), but the fifth value appended here is 30 and the sixth is 5.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 20 };
            else if (ltempAmont == 2)
                return new double[] { 20, 15 };
            else if (ltempAmont == 3)
                return new double[] { 20, 15, 25 };
            else if (ltempAmont == 4)
                return new double[] { 20, 15, 25, 10 };
            else if (ltempAmont == 5)
                return new double[] { 20, 15, 25, 10, 30 };
            else if (ltempAmont == 6)
                return new double[] { 20, 15, 25, 10, 30, 5 };
            else
                return null;
        }

        /// <summary>
        /// The largest Amont range, with counts 1 to 7. It appends 15, 10, 5, 20, 25, 30, then 0
        /// (written as 00). Count 8 returns null.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 15 };
            else if (ltempAmont == 2)
                return new double[] { 15, 10 };
            else if (ltempAmont == 3)
                return new double[] { 15, 10, 5 };
            else if (ltempAmont == 4)
                return new double[] { 15, 10, 5, 20 };
            else if (ltempAmont == 5)
                return new double[] { 15, 10, 5, 20, 25 };
            else if (ltempAmont == 6)
                return new double[] { 15, 10, 5, 20, 25, 30 };
            else if (ltempAmont == 7)
                return new double[] { 15, 10, 5, 20, 25, 30, 00 };
            else
                return null;
        }

        /// <summary>
        /// Ascending lists spaced 10 apart. Lower values go in front for counts 2 to 4: {32.5},
        /// {22.5, 32.5}, and so on down to 2.5. At count 5, 42.5 is appended at the end.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Eau_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 32.5 };
            else if (ltempAmont == 2)
                return new double[] { 22.5, 32.5 };
            else if (ltempAmont == 3)
                return new double[] { 12.5, 22.5, 32.5 };
            else if (ltempAmont == 4)
                return new double[] { 2.5, 12.5, 22.5, 32.5 };
            else if (ltempAmont == 5)
                return new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same values per count as extractTemps_Amont_Eau_Eau_Fr. For example, 4 gives
        /// {2.5, 12.5, 22.5, 32.5}.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Air_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 32.5 };
            else if (ltempAmont == 2)
                return new double[] { 22.5, 32.5 };
            else if (ltempAmont == 3)
                return new double[] { 12.5, 22.5, 32.5 };
            else if (ltempAmont == 4)
                return new double[] { 2.5, 12.5, 22.5, 32.5 };
            else if (ltempAmont == 5)
                return new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 4 append 8.5, 3.5, 13.5, 18.5, so index 0 stays 8.5. Count 5 returns null.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Eau(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 8.5 };
            else if (ltempAmont == 2)
                    return new double[] { 8.5, 3.5 };
            else if (ltempAmont == 3)
                return new double[] { 8.5, 3.5, 13.5 };
            else if (ltempAmont == 4)
                return new double[] { 8.5, 3.5, 13.5, 18.5 };
            else
                return null;
        }

        /// <summary>
        /// Uses the same four values as extractTemps_Amont_Eau_De_Nappe_Eau but keeps them
        /// ascending. At count 2, 3.5 is placed before 8.5, so position-based callers see a
        /// different order between the two methods.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 8.5 };
            else if (ltempAmont == 2)
                return new double[] { 3.5, 8.5 };
            else if (ltempAmont == 3)
                return new double[] { 3.5, 8.5, 13.5 };
            else if (ltempAmont == 4)
                return new double[] { 3.5, 8.5, 13.5, 18.5 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 5 append -1.5, 3.5, 8.5, -6.5, 13.5. The lowest value, -6.5, is at index 3
        /// rather than at the start.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Glycolee_Eau(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { -1.5 };
            else if (ltempAmont == 2)
                return new double[] { -1.5, 3.5 };
            else if (ltempAmont == 3)
                return new double[] { -1.5, 3.5, 8.5 };
            else if (ltempAmont == 4)
                return new double[] { -1.5, 3.5, 8.5, -6.5 };
            else if (ltempAmont == 5)
                return new double[] { -1.5, 3.5, 8.5, -6.5, 13.5 };
            else
                return null;
        }

        /// <summary>
        /// Gives the same appended four-count table as extractTemps_Amont_Eau_De_Nappe_Eau: 8.5,
        /// 3.5, 13.5, 18.5.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Air(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 8.5 };
            else if (ltempAmont == 2)
                    return new double[] { 8.5, 3.5 };
            else if (ltempAmont == 3)
                return new double[] { 8.5, 3.5, 13.5 };
            else if (ltempAmont == 4)
                return new double[] { 8.5, 3.5, 13.5, 18.5 };
            else
                return null;
        }

        /// <summary>
        /// Ascending four-count table. 17.5 is appended at count 2, 7.5 goes in front at count 3,
        /// and 22.5 is appended at count 4, so 12.5 moves from index 0 to index 1.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Air_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 12.5 };
            else if (ltempAmont == 2)
                return new double[] { 12.5, 17.5 };
            else if (ltempAmont == 3)
                return new double[] { 7.5, 12.5, 17.5 };
            else if (ltempAmont == 4)
                return new double[] { 7.5, 12.5, 17.5, 22.5 };
            else
                return null;
        }


        /// <summary>
        /// Gives the same values per count as extractTemps_Amont_Eau_De_Nappe_Air_Fr. For example,
        /// 3 gives {7.5, 12.5, 17.5}.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Eau_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 12.5 };
            else if (ltempAmont == 2)
                return new double[] { 12.5, 17.5 };
            else if (ltempAmont == 3)
                return new double[] { 7.5, 12.5, 17.5 };
            else if (ltempAmont == 4)
                return new double[] { 7.5, 12.5, 17.5, 22.5 };
            else
                return null;
        }

        /// <summary>
        /// Ascending lists spaced 5 apart, from 8.5 to 28.5. Values alternate between the front
        /// (13.5, 8.5) and the end (23.5, 28.5) as the count grows from 2 to 5.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Boucle_Air(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 18.5 };
            else if (ltempAmont == 2)
                return new double[] { 13.5, 18.5 };
            else if (ltempAmont == 3)
                return new double[] { 13.5, 18.5, 23.5 };
            else if (ltempAmont == 4)
                return new double[] { 8.5, 13.5, 18.5, 23.5 };
            else if (ltempAmont == 5)
                return new double[] { 8.5, 13.5, 18.5, 23.5, 28.5 };
            else
                return null;
        }

        /// <summary>
        /// Uses the same five values as extractTemps_Amont_Eau_De_Boucle_Air but in insertion
        /// order: 18.5, 13.5, 23.5, 8.5, 28.5. Index 0 stays 18.5 for every count.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Boucle_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 18.5 };
            else if (ltempAmont == 2)
                return new double[] { 18.5, 13.5 };
            else if (ltempAmont == 3)
                return new double[] { 18.5, 13.5, 23.5 };
            else if (ltempAmont == 4)
                return new double[] { 18.5, 13.5, 23.5, 8.5 };
            else if (ltempAmont == 5)
                return new double[] { 18.5, 13.5, 23.5, 8.5, 28.5 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same appended five-count table as extractTemps_Amont_Eau_De_Boucle_Eau_Ch.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Boucle_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 18.5 };
            else if (ltempAmont == 2)
                return new double[] { 18.5, 13.5 };
            else if (ltempAmont == 3)
                return new double[] { 18.5, 13.5, 23.5 };
            else if (ltempAmont == 4)
                return new double[] { 18.5, 13.5, 23.5, 8.5 };
            else if (ltempAmont == 5)
                return new double[] { 18.5, 13.5, 23.5, 8.5, 28.5 };
            else
                return null;
        }

        /// <summary>
        /// Ascending four-count table: {4}, then 1.5 and -4 placed in front, then 6.5 appended.
        /// Count 5 returns null.
        /// </summary>
        public double[] extractTemps_Amont_Sol_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 4 };
            else if (ltempAmont == 2)
                    return new double[] { 1.5, 4 };
            else if (ltempAmont == 3)
                return new double[] { -4, 1.5, 4 };
            else if (ltempAmont == 4)
                return new double[] { -4, 1.5, 4, 6.5 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same values per count as extractTemps_Amont_Sol_Eau_Ch. For example, 3 gives
        /// {-4, 1.5, 4}.
        /// </summary>
        public double[] extractTemps_Amont_Sol_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 4 };
            else if (ltempAmont == 2)
                return new double[] { 1.5, 4 };
            else if (ltempAmont == 3)
                return new double[] { -4, 1.5, 4 };
            else if (ltempAmont == 4)
                return new double[] { -4, 1.5, 4, 6.5 };
            else
                return null;
        }

        /// <summary>
        /// Also matches extractTemps_Amont_Sol_Eau_Ch. The paired Aval method,
        /// extractTemps_Aval_Sol_Sol_Ch, accepts only count 1, while this one accepts counts 1 to
        /// 4.
        /// </summary>
        public double[] extractTemps_Amont_Sol_Sol_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 4 };
            else if (ltempAmont == 2)
                return new double[] { 1.5, 4 };
            else if (ltempAmont == 3)
                return new double[] { -4, 1.5, 4 };
            else if (ltempAmont == 4)
                return new double[] { -4, 1.5, 4, 6.5 };
            else
                return null;
        }

        /// <summary>
        /// Descending five-count table. Each count appends a smaller value: 60, 50, 45, 35, 30.
        /// Count 6 returns null.
        /// </summary>
        public double[] extractTemps_Aval_ECS(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 60 };
            else if (ltempAval == 2)
                return new double[] { 60, 50 };
            else if (ltempAval == 3)
                return new double[] { 60, 50, 45 };
            else if (ltempAval == 4)
                return new double[] { 60, 50, 45, 35 };
            else if (ltempAval == 5)
                return new double[] { 60, 50, 45, 35, 30 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 4 append 45, 50, 35, 30. Count 5 returns null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_Classique(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 50 };
            else if (ltempAval == 3)
                return new double[] { 45, 50, 35 };
            else if (ltempAval == 4)
                return new double[] { 45, 50, 35, 30 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 5 append 45, 60, 35, 30, 50. The first four match the shape of
        /// extractTemps_Aval_Air_Eau_Classique, with 60 in place of 50 at index 1, and 50 is added
        /// last.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_haute_temperature(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 60 };
            else if (ltempAval == 3)
                return new double[] { 45, 60, 35 };
            else if (ltempAval == 4)
                return new double[] { 45, 60, 35, 30 };
            else if (ltempAval == 5)
                return new double[] { 45, 60, 35, 30, 50 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 4 append 45, 50, 30, 35. Index 2 is 30 here, while it is 35 in
        /// extractTemps_Aval_Air_Eau_Classique.
        /// </summary>
        public double[] extractTemps_Aval_Eau_glycolee_Eau_classique(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 50 };
            else if (ltempAval == 3)
                return new double[] { 45, 50, 30 };
            else if (ltempAval == 4)
                return new double[] { 45, 50, 30, 35 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 5 append 45, 60, 30, 35, 50. For example, 3 gives {45, 60, 30}.
        /// </summary>
        public double[] extractTemps_Aval_Eau_glycolee_Eau_haute_temperature(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 60 };
            else if (ltempAval == 3)
                return new double[] { 45, 60, 30 };
            else if (ltempAval == 4)
                return new double[] { 45, 60, 30, 35 };
            else if (ltempAval == 5)
                return new double[] { 45, 60, 30, 35, 50 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same appended five-count table as
        /// extractTemps_Aval_Air_Eau_haute_temperature.
        /// </summary>
        public double[] extractTemps_Aval_Eau_Eau(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 45 };
            else if (ltempAval == 2)
                return new double[] { 45, 60 };
            else if (ltempAval == 3)
                return new double[] { 45, 60, 35 };
            else if (ltempAval == 4)
                return new double[] { 45, 60, 35, 30 };
            else if (ltempAval == 5)
                return new double[] { 45, 60, 35, 30, 50 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same ascending table as extractTemps_Amont_Air_Eau_Ch. For example, 2 gives
        /// {-7, 7} and 6 gives null.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 7 };
            else if (ltempAmont == 2)
                return new double[] { -7, 7 };
            else if (ltempAmont == 3)
                return new double[] { -7, 2, 7 };
            else if (ltempAmont == 4)
                return new double[] { -7, 2, 7, 20 };
            else if (ltempAmont == 5)
                return new double[] { -15, -7, 2, 7, 20 };
            else
                return null;
        }

        /// <summary>
        /// Appends values spaced 5 apart, starting at -2.5. For example, count 3 gives {-2.5, 2.5,
        /// 7.5}, and count 5 ends at 17.5.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Capteur_Geothermiques(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { -2.5 };
            else if (ltempAmont == 2)
                return new double[] { -2.5, 2.5 };
            else if (ltempAmont == 3)
                return new double[] { -2.5, 2.5, 7.5 };
            else if (ltempAmont == 4)
                return new double[] { -2.5, 2.5, 7.5, 12.5 };
            else if (ltempAmont == 5)
                return new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 };
            else
                return null;
        }

        /// <summary>
        /// Counts 1 to 4 append 7.5, 2.5, 12.5, 17.5, so the list is not sorted. Count 5 returns
        /// null.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Eau(int ltempAmont)
        {
            if (ltempAmont == 1)
                return new double[] { 7.5 };
            else if (ltempAmont == 2)
                return new double[] { 7.5, 2.5 };
            else if (ltempAmont == 3)
                return new double[] { 7.5, 2.5, 12.5 };
            else if (ltempAmont == 4)
                return new double[] { 7.5, 2.5, 12.5, 17.5 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same sorted five-count 23.5 to 60 table as
        /// extractTemps_Aval_Air_Extrait_Eau_Ch.
        /// </summary>
        public double[] extractTemps_Aval_Air_Exterieur_Eau_Ch(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 32.5 };
            else if (ltempAval == 2)
                return new double[] { 32.5, 42.5 };
            else if (ltempAval == 3)
                return new double[] { 32.5, 42.5, 51 };
            else if (ltempAval == 4)
                return new double[] { 23.5, 32.5, 42.5, 51 };
            else if (ltempAval == 5)
                return new double[] { 23.5, 32.5, 42.5, 51, 60 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same ascending 4 to 26 table as extractTemps_Aval_Air_Eau_Fr. For example, 2
        /// gives {9.5, 20.5}.
        /// </summary>
        public double[] extractTemps_Aval_Air_Exterieur_Eau_Fr(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 9.5 };
            else if (ltempAval == 2)
                return new double[] { 9.5, 20.5 };
            else if (ltempAval == 3)
                return new double[] { 9.5, 15, 20.5 };
            else if (ltempAval == 4)
                return new double[] { 9.5, 15, 20.5, 26 };
            else if (ltempAval == 5)
                return new double[] { 4, 9.5, 15, 20.5, 26 };
            else
                return null;
        }

        /// <summary>
        /// Returns the same descending table as extractTemps_Aval_Air_Exterieur_Air_Recycle. For
        /// example, 5 gives {25, 20, 15, 10, 5}.
        /// </summary>
        public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle_Ch(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 20 };
            else if (ltempAval == 2)
                return new double[] { 20, 15 };
            else if (ltempAval == 3)
                return new double[] { 25, 20, 15 };
            else if (ltempAval == 4)
                return new double[] { 25, 20, 15, 10 };
            else if (ltempAval == 5)
                return new double[] { 25, 20, 15, 10, 5 };
            else
                return null;
        }
        /// <summary>
        /// Returns the same four-count ascending table as
        /// extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr. Count 5 or more returns null.
        /// </summary>
        public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle_Refr(int ltempAval)
        {
            if (ltempAval == 1)
                return new double[] { 27 };
            else if (ltempAval == 2)
                return new double[] { 22, 27 };
            else if (ltempAval == 3)
                return new double[] { 22, 27, 32 };
            else if (ltempAval == 4)
                return new double[] { 22, 27, 32, 37 };
            else
                return null;
        }
    }
}
