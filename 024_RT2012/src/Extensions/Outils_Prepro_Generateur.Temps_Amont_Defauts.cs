/*
 * Supplies fixed lists of default values selected by a count, and checks whether a matrix holds
 * data only at the rows and columns those lists pick out. Each extract method maps an argument n
 * to a new array of n values. It returns null when n falls outside the cases it covers, including
 * 0 and negatives, so callers must check for null. checkValeursDefauts takes the full row and
 * column value sets plus the selected subsets and sorts all four in place. It then rebuilds the
 * matrix with only the selected cells copied and compares that copy with the input through
 * compareMatrices.
 */
using System;

namespace RT2012.Extensions
{
    public partial class Outils_Prepro_Generateur
    {

        /// <summary>
        /// A new array is built on every call, so callers may sort or change the result without
        /// affecting later calls. The argument sets the length: 3 gives {45, 35, 25}, and each
        /// larger count appends one value to the previous list; counts 1 to 7 are covered, anything
        /// else returns null.
        /// </summary>
        public double[] extractTemps_Aval_Sol_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1) return new double[] { 45 };
            else if (ltempAval == 2) return new double[] { 45, 35 };
            else if (ltempAval == 3) return new double[] { 45, 35, 25 };
            else if (ltempAval == 4) return new double[] { 45, 35, 25, 55 };
            else if (ltempAval == 5) return new double[] { 45, 35, 25, 55, 15 };
            else if (ltempAval == 6) return new double[] { 45, 35, 25, 55, 15, 65 };
            else if (ltempAval == 7) return new double[] { 45, 35, 25, 55, 15, 65, 5 };
            else return null;
        }
        /// <summary>
        /// Only a count of 1 is covered and gives a single value; every other count, including 0,
        /// returns null.
        /// </summary>
        public double[] extractTemps_Aval_Sol_Sol_Ch(int ltempAval)
        {
            if (ltempAval == 1) return new double[] { 35 };
            else return null;
        }
        /// <summary>
        /// Each list here is in ascending order, and a larger count inserts a value where it sorts
        /// rather than appending it: 2 gives {-7, 7}, 3 inserts 2 between them, and 5 adds -15 at
        /// the front. Counts 1 to 5 are covered.
        /// </summary>
        public double[] extractTemps_Amont_Air_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 7 };
            else if (ltempAmont == 2) return new double[] { -7, 7 };
            else if (ltempAmont == 3) return new double[] { -7, 2, 7 };
            else if (ltempAmont == 4) return new double[] { -7, 2, 7, 20 };
            else if (ltempAmont == 5) return new double[] { -15, -7, 2, 7, 20 };
            else return null;
        }
        /// <summary>
        /// Each larger count appends one value to the previous list, so the order is 20, 15, 25,
        /// 10, 5 rather than sorted; counts 1 to 5 are covered.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 20 };
            else if (ltempAmont == 2) return new double[] { 20, 15 };
            else if (ltempAmont == 3) return new double[] { 20, 15, 25 };
            else if (ltempAmont == 4) return new double[] { 20, 15, 25, 10 };
            else if (ltempAmont == 5) return new double[] { 20, 15, 25, 10, 5 };
            else return null;
        }
        /// <summary>
        /// Lists are ascending and grow downward from 35 in steps of 10, with 45 added last at
        /// count 5: 3 gives {15, 25, 35}.
        /// </summary>
        public double[] extractTemps_Amont_Air_Eau_Fr(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 35 };
            else if (ltempAmont == 2) return new double[] { 25, 35 };
            else if (ltempAmont == 3) return new double[] { 15, 25, 35 };
            else if (ltempAmont == 4) return new double[] { 5, 15, 25, 35 };
            else if (ltempAmont == 5) return new double[] { 5, 15, 25, 35, 45 };
            else return null;
        }
        /// <summary>
        /// The parameter ltempAval plays the same role as ltempAmont in the neighbouring methods;
        /// each larger count appends one value, ending with {7, 2, 20, -7, 35} at count 5.
        /// </summary>
        public double[] extractTemps_Amont_Air_Eau_Ecs(int ltempAval)
        {
            if (ltempAval == 1) return new double[] { 7 };
            else if (ltempAval == 2) return new double[] { 7, 2 };
            else if (ltempAval == 3) return new double[] { 7, 2, 20 };
            else if (ltempAval == 4) return new double[] { 7, 2, 20, -7 };
            else if (ltempAval == 5) return new double[] { 7, 2, 20, -7, 35 };
            else return null;
        }

        /// <summary>
        /// These cases are separate if statements rather than an else-if chain, which changes
        /// nothing because each one returns; the final else pairs only with the count-6 test.
        /// Counts 1 to 6 are covered, each appending one value.
        /// </summary>
        public double[] extractTemps_Amont_Air_Ambiant_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 15 };
            if (ltempAmont == 2) return new double[] { 15, 20 };
            if (ltempAmont == 3) return new double[] { 15, 20, 10 };
            if (ltempAmont == 4) return new double[] { 15, 20, 10, 25 };
            if (ltempAmont == 5) return new double[] { 15, 20, 10, 25, 30 };
            if (ltempAmont == 6) return new double[] { 15, 20, 10, 25, 30, 5 };
            else return null;
        }

        /// <summary>
        /// Returns the same lists as extractTemps_Amont_Air_Eau_Ch and
        /// extractTemps_Amont_Air_Exterieur for counts 1 to 5, each as a fresh array.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 7 };
            else if (ltempAmont == 2) return new double[] { -7, 7 };
            else if (ltempAmont == 3) return new double[] { -7, 2, 7 };
            else if (ltempAmont == 4) return new double[] { -7, 2, 7, 20 };
            else if (ltempAmont == 5) return new double[] { -15, -7, 2, 7, 20 };
            else return null;
        }
        /// <summary>
        /// Same lists as extractTemps_Amont_Air_Eau_Fr: ascending, with 45 added last at count 5.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 35 };
            else if (ltempAmont == 2) return new double[] { 25, 35 };
            else if (ltempAmont == 3) return new double[] { 15, 25, 35 };
            else if (ltempAmont == 4) return new double[] { 5, 15, 25, 35 };
            else if (ltempAmont == 5) return new double[] { 5, 15, 25, 35, 45 };
            else return null;
        }
        /// <summary>
        /// Same lists as extractTemps_Amont_Air_Extrait_Eau_Ch for counts 1 to 5, in appended
        /// rather than sorted order.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Neuf(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 20 };
            else if (ltempAmont == 2) return new double[] { 20, 15 };
            else if (ltempAmont == 3) return new double[] { 20, 15, 25 };
            else if (ltempAmont == 4) return new double[] { 20, 15, 25, 10 };
            else if (ltempAmont == 5) return new double[] { 20, 15, 25, 10, 5 };
            else return null;
        }
        /// <summary>
        /// Covers counts 1 to 4 only, so count 5 and above return null; values are appended in the
        /// order 27, 32, 22, 37.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Air_Neuf_Fr(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 27 };
            else if (ltempAmont == 2) return new double[] { 27, 32 };
            else if (ltempAmont == 3) return new double[] { 27, 32, 22 };
            else if (ltempAmont == 4) return new double[] { 27, 32, 22, 37 };
            else return null;
        }
        /// <summary>
        /// Shares its first four values with extractTemps_Amont_Air_Extrait_Eau_Ch but continues
        /// with 30 then 5, so count 5 gives {20, 15, 25, 10, 30} here and {20, 15, 25, 10, 5}
        /// there.
        /// </summary>
        public double[] extractTemps_Amont_Air_Extrait_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 20 };
            else if (ltempAmont == 2) return new double[] { 20, 15 };
            else if (ltempAmont == 3) return new double[] { 20, 15, 25 };
            else if (ltempAmont == 4) return new double[] { 20, 15, 25, 10 };
            else if (ltempAmont == 5) return new double[] { 20, 15, 25, 10, 30 };
            else if (ltempAmont == 6) return new double[] { 20, 15, 25, 10, 30, 5 };
            else return null;
        }
        /// <summary>
        /// Ascending lists in steps of 10 ending at 32.5, with 42.5 added at count 5;
        /// extractTemps_Amont_Eau_Air_Fr returns identical lists.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Eau_Fr(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 32.5 };
            else if (ltempAmont == 2) return new double[] { 22.5, 32.5 };
            else if (ltempAmont == 3) return new double[] { 12.5, 22.5, 32.5 };
            else if (ltempAmont == 4) return new double[] { 2.5, 12.5, 22.5, 32.5 };
            else if (ltempAmont == 5) return new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
            else return null;
        }
        /// <summary>
        /// Identical to extractTemps_Amont_Eau_Eau_Fr for every count.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Air_Fr(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 32.5 };
            else if (ltempAmont == 2) return new double[] { 22.5, 32.5 };
            else if (ltempAmont == 3) return new double[] { 12.5, 22.5, 32.5 };
            else if (ltempAmont == 4) return new double[] { 2.5, 12.5, 22.5, 32.5 };
            else if (ltempAmont == 5) return new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
            else return null;
        }
        /// <summary>
        /// Appended order 8.5, 3.5, 13.5, 18.5 for counts 1 to 4;
        /// extractTemps_Amont_Eau_De_Nappe_Air returns the same lists.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Eau(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 8.5 };
            else if (ltempAmont == 2) return new double[] { 8.5, 3.5 };
            else if (ltempAmont == 3) return new double[] { 8.5, 3.5, 13.5 };
            else if (ltempAmont == 4) return new double[] { 8.5, 3.5, 13.5, 18.5 };
            else return null;
        }
        /// <summary>
        /// Holds the same values as extractTemps_Amont_Eau_De_Nappe_Eau, but each list is
        /// ascending, so count 2 gives {3.5, 8.5} instead of {8.5, 3.5}.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 8.5 };
            else if (ltempAmont == 2) return new double[] { 3.5, 8.5 };
            else if (ltempAmont == 3) return new double[] { 3.5, 8.5, 13.5 };
            else if (ltempAmont == 4) return new double[] { 3.5, 8.5, 13.5, 18.5 };
            else return null;
        }
        /// <summary>
        /// Count 4 appends -6.5 after 8.5, so these lists are not sorted; counts 1 to 5 are
        /// covered.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Glycolee_Eau(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { -1.5 };
            else if (ltempAmont == 2) return new double[] { -1.5, 3.5 };
            else if (ltempAmont == 3) return new double[] { -1.5, 3.5, 8.5 };
            else if (ltempAmont == 4) return new double[] { -1.5, 3.5, 8.5, -6.5 };
            else if (ltempAmont == 5) return new double[] { -1.5, 3.5, 8.5, -6.5, 13.5 };
            else return null;
        }
        public double[] extractTemps_Amont_Eau_De_Nappe_Air(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 8.5 };
            else if (ltempAmont == 2) return new double[] { 8.5, 3.5 };
            else if (ltempAmont == 3) return new double[] { 8.5, 3.5, 13.5 };
            else if (ltempAmont == 4) return new double[] { 8.5, 3.5, 13.5, 18.5 };
            else return null;
        }
        /// <summary>
        /// Ascending lists: count 2 adds 17.5 above 12.5, and count 3 adds 7.5 below, giving {7.5,
        /// 12.5, 17.5}.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Nappe_Air_Fr(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 12.5 };
            else if (ltempAmont == 2) return new double[] { 12.5, 17.5 };
            else if (ltempAmont == 3) return new double[] { 7.5, 12.5, 17.5 };
            else if (ltempAmont == 4) return new double[] { 7.5, 12.5, 17.5, 22.5 };
            else return null;
        }
        /// <summary>
        /// Ascending lists centred on 18.5 that grow alternately downward and upward in steps of 5:
        /// 2 adds 13.5, 3 adds 23.5, 4 adds 8.5, 5 adds 28.5.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Boucle_Air(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 18.5 };
            else if (ltempAmont == 2) return new double[] { 13.5, 18.5 };
            else if (ltempAmont == 3) return new double[] { 13.5, 18.5, 23.5 };
            else if (ltempAmont == 4) return new double[] { 8.5, 13.5, 18.5, 23.5 };
            else if (ltempAmont == 5) return new double[] { 8.5, 13.5, 18.5, 23.5, 28.5 };
            else return null;
        }
        /// <summary>
        /// Same five values as extractTemps_Amont_Eau_De_Boucle_Air, but in appended order 18.5,
        /// 13.5, 23.5, 8.5, 28.5; the Ecs variant below returns identical lists.
        /// </summary>
        public double[] extractTemps_Amont_Eau_De_Boucle_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 18.5 };
            else if (ltempAmont == 2) return new double[] { 18.5, 13.5 };
            else if (ltempAmont == 3) return new double[] { 18.5, 13.5, 23.5 };
            else if (ltempAmont == 4) return new double[] { 18.5, 13.5, 23.5, 8.5 };
            else if (ltempAmont == 5) return new double[] { 18.5, 13.5, 23.5, 8.5, 28.5 };
            else return null;
        }
        public double[] extractTemps_Amont_Eau_De_Boucle_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 18.5 };
            else if (ltempAmont == 2) return new double[] { 18.5, 13.5 };
            else if (ltempAmont == 3) return new double[] { 18.5, 13.5, 23.5 };
            else if (ltempAmont == 4) return new double[] { 18.5, 13.5, 23.5, 8.5 };
            else if (ltempAmont == 5) return new double[] { 18.5, 13.5, 23.5, 8.5, 28.5 };
            else return null;
        }
        /// <summary>
        /// Ascending lists for counts 1 to 4; extractTemps_Amont_Sol_Eau_Ecs and
        /// extractTemps_Amont_Sol_Sol_Ch return the same lists.
        /// </summary>
        public double[] extractTemps_Amont_Sol_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 4 };
            else if (ltempAmont == 2) return new double[] { 1.5, 4 };
            else if (ltempAmont == 3) return new double[] { -4, 1.5, 4 };
            else if (ltempAmont == 4) return new double[] { -4, 1.5, 4, 6.5 };
            else return null;
        }
        public double[] extractTemps_Amont_Sol_Eau_Ecs(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 4 };
            else if (ltempAmont == 2) return new double[] { 1.5, 4 };
            else if (ltempAmont == 3) return new double[] { -4, 1.5, 4 };
            else if (ltempAmont == 4) return new double[] { -4, 1.5, 4, 6.5 };
            else return null;
        }
        public double[] extractTemps_Amont_Sol_Sol_Ch(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 4 };
            else if (ltempAmont == 2) return new double[] { 1.5, 4 };
            else if (ltempAmont == 3) return new double[] { -4, 1.5, 4 };
            else if (ltempAmont == 4) return new double[] { -4, 1.5, 4, 6.5 };
            else return null;
        }
        /// <summary>
        /// Descending lists starting from 60, each count appending a lower value, down to 30 at
        /// count 5.
        /// </summary>
        public double[] extractTemps_Aval_ECS(int ltempAval)
        {
            if (ltempAval == 1) return new double[] { 60 };
            else if (ltempAval == 2) return new double[] { 60, 50 };
            else if (ltempAval == 3) return new double[] { 60, 50, 45 };
            else if (ltempAval == 4) return new double[] { 60, 50, 45, 35 };
            else if (ltempAval == 5) return new double[] { 60, 50, 45, 35, 30 };
            else return null;
        }
        /// <summary>
        /// Count 2 appends 50, which is above the first value 45, so the lists keep appended order
        /// and are not sorted; counts 1 to 4 are covered.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_Classique(int ltempAval)
        {
            if (ltempAval == 1) return new double[] { 45 };
            else if (ltempAval == 2) return new double[] { 45, 50 };
            else if (ltempAval == 3) return new double[] { 45, 50, 35 };
            else if (ltempAval == 4) return new double[] { 45, 50, 35, 30 };
            else return null;
        }
        /// <summary>
        /// Appends 60, 35, 30 and 50 after 45 for counts 2 to 5; extractTemps_Aval_Eau_Eau returns
        /// the same lists.
        /// </summary>
        public double[] extractTemps_Aval_Air_Eau_haute_temperature(int ltempAval)
        {
            if (ltempAval == 1) return new double[] { 45 };
            else if (ltempAval == 2) return new double[] { 45, 60 };
            else if (ltempAval == 3) return new double[] { 45, 60, 35 };
            else if (ltempAval == 4) return new double[] { 45, 60, 35, 30 };
            else if (ltempAval == 5) return new double[] { 45, 60, 35, 30, 50 };
            else return null;
        }
        /// <summary>
        /// Matches extractTemps_Aval_Air_Eau_Classique for counts 1 and 2, then differs from count
        /// 3, where 30 comes before 35.
        /// </summary>
        public double[] extractTemps_Aval_Eau_glycolee_Eau_classique(int ltempAval)
        {
            if (ltempAval == 1) return new double[] { 45 };
            else if (ltempAval == 2) return new double[] { 45, 50 };
            else if (ltempAval == 3) return new double[] { 45, 50, 30 };
            else if (ltempAval == 4) return new double[] { 45, 50, 30, 35 };
            else return null;
        }
        /// <summary>
        /// Like the classique variant above, but with 60 as the second value and 50 appended at
        /// count 5.
        /// </summary>
        public double[] extractTemps_Aval_Eau_glycolee_Eau_haute_temperature(int ltempAval)
        {
            if (ltempAval == 1) return new double[] { 45 };
            else if (ltempAval == 2) return new double[] { 45, 60 };
            else if (ltempAval == 3) return new double[] { 45, 60, 30 };
            else if (ltempAval == 4) return new double[] { 45, 60, 30, 35 };
            else if (ltempAval == 5) return new double[] { 45, 60, 30, 35, 50 };
            else return null;
        }
        public double[] extractTemps_Aval_Eau_Eau(int ltempAval)
        {
            if (ltempAval == 1) return new double[] { 45 };
            else if (ltempAval == 2) return new double[] { 45, 60 };
            else if (ltempAval == 3) return new double[] { 45, 60, 35 };
            else if (ltempAval == 4) return new double[] { 45, 60, 35, 30 };
            else if (ltempAval == 5) return new double[] { 45, 60, 35, 30, 50 };
            else return null;
        }
        /// <summary>
        /// Same lists as extractTemps_Amont_Air_Eau_Ch and
        /// extractTemps_Amont_Air_Exterieur_Air_Recycle.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 7 };
            else if (ltempAmont == 2) return new double[] { -7, 7 };
            else if (ltempAmont == 3) return new double[] { -7, 2, 7 };
            else if (ltempAmont == 4) return new double[] { -7, 2, 7, 20 };
            else if (ltempAmont == 5) return new double[] { -15, -7, 2, 7, 20 };
            else return null;
        }
        /// <summary>
        /// Ascending lists in steps of 5 starting at -2.5; counts 1 to 5 are covered.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Capteur_Geothermiques(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { -2.5 };
            else if (ltempAmont == 2) return new double[] { -2.5, 2.5 };
            else if (ltempAmont == 3) return new double[] { -2.5, 2.5, 7.5 };
            else if (ltempAmont == 4) return new double[] { -2.5, 2.5, 7.5, 12.5 };
            else if (ltempAmont == 5) return new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 };
            else return null;
        }
        /// <summary>
        /// Counts 1 to 4, appending 7.5, 2.5, 12.5 and 17.5 in that order.
        /// </summary>
        public double[] extractTemps_Amont_Eau_Eau(int ltempAmont)
        {
            if (ltempAmont == 1) return new double[] { 7.5 };
            else if (ltempAmont == 2) return new double[] { 7.5, 2.5 };
            else if (ltempAmont == 3) return new double[] { 7.5, 2.5, 12.5 };
            else if (ltempAmont == 4) return new double[] { 7.5, 2.5, 12.5, 17.5 };
            else return null;
        }
        /// <summary>
        /// Returns true only when lMatrice has exactly Val_Temp_Aval.Length rows and
        /// Val_Temp_Amont.Length columns, and every cell outside the selected rows and columns is
        /// exactly 0. Rows and columns are matched to the ascending order of the Val arrays.
        /// Example: Val_Temp_Aval {45, 35} sorts to {35, 45}, so TempsAval {45} selects row 1.
        /// Val_Temp_Amont {-7, 7} with TempsAmont {7, -7} selects both columns, so a 2x2 lMatrice
        /// passes only if row 0 is all zeros.
        /// </summary>
        public bool checkValeursDefauts(double[,] lMatrice, double[] Val_Temp_Aval, double[] Val_Temp_Amont, double[] TempsAval, double[] TempsAmont)
        {
            // All four arrays are sorted in place, so the caller's arrays come back reordered. A
            // null array, such as an out-of-range result from the extract methods, makes
            // Array.Sort throw ArgumentNullException.
            Array.Sort(Val_Temp_Aval);
            Array.Sort(Val_Temp_Amont);
            Array.Sort(TempsAval);
            Array.Sort(TempsAmont);

            int indiceAval;
            int indiceAmont;

            // A new double array starts with 0.0 in every cell, so any cell not copied below
            // compares as zero.
            double[,] matriceTestee = new double[Val_Temp_Aval.Length, Val_Temp_Amont.Length];
            for (int i = 0; i < TempsAval.Length; i++)
            {
                // IndexOf uses exact double equality and returns the first match; a selected value
                // missing from Val_Temp_Aval gives -1, and the indexing below then throws
                // IndexOutOfRangeException.
                indiceAval = Array.IndexOf(Val_Temp_Aval, TempsAval[i]);
                for (int j = 0; j < TempsAmont.Length; j++)
                {
                    indiceAmont = Array.IndexOf(Val_Temp_Amont, TempsAmont[j]);
                    // Reading lMatrice here throws IndexOutOfRangeException if it is smaller than
                    // the sorted value sets, before compareMatrices gets to check its size.
                    matriceTestee[indiceAval, indiceAmont] = lMatrice[indiceAval, indiceAmont];
                }
            }
            return compareMatrices(matriceTestee, lMatrice);
        }

        /// <summary>
        /// Checks both dimensions first, then scans row by row and returns false at the first
        /// differing cell. A NaN cell never equals itself, so any NaN gives false. isTrue is never
        /// changed, so reaching the end returns true.
        /// </summary>
        private bool compareMatrices(double[,] mat1, double[,] mat2)
        {
            bool isTrue = true;
            if (mat1.GetLength(0) != mat2.GetLength(0) || mat1.GetLength(1) != mat2.GetLength(1)) return false;
            else
            {
                for (int i = 0; i < mat1.GetLength(0); i++)
                {
                    for (int j = 0; j < mat1.GetLength(1); j++)
                    {

                        if (mat1[i, j] != mat2[i, j]) return false;
                    }
                }
            }
            return isTrue;
        }
    }

}
