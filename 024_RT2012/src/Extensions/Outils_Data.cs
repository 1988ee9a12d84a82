/*
 * Converts numeric arrays to and from text, with values separated by spaces and, for 2D arrays,
 * rows separated by semicolons. All formatting and parsing uses the invariant culture, so the text
 * reads back the same whatever the machine's locale. The double and float parsers also accept a
 * comma as the decimal mark by turning it into a dot. A lazily created shared instance exposes
 * these helpers, and FindOrientation looks up an (alpha, beta) pair held in two parallel lists,
 * appending the pair when it is not found.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using Microsoft.Win32;
using System.ComponentModel.Design;

namespace RT2012.Extensions
{
    public class Outils_Data
    {
        #region Singleton
        /// <summary>
        /// Created on the first read of InstancePartagee and reused for every later call.
        /// </summary>
        private static Outils_Data _instance;

        public static Outils_Data InstancePartagee
        {
            get
            {
                if (_instance == null)
                    _instance = new Outils_Data();
                return _instance;
            }
        }

        #endregion

        #region Conversions JS BDD

        public string ConvertDoubleArrayToString(double[] anArray)
        {
            // A null array gives null, and an empty array gives an empty string.
            if (anArray == null)
            {
                return null;
            }
            else
            {
                StringBuilder vSB = new StringBuilder();


                for (int i = 0; i < anArray.Length; i++)
                {
                    vSB.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
                }

                // Drops the trailing space left after the last value, so {1.5, 2} gives "1.5 2".
                if (vSB.Length > 0)
                {
                    vSB = vSB.Remove(vSB.Length - 1, 1);
                }

                return vSB.ToString();
            }
        }

        public double[] ConvertStringToDoubleArray(String anArray)
        {
            // RemoveEmptyEntries lets repeated, leading or trailing spaces through harmlessly, and
            // an empty string yields an empty array.
            String[] vString_Tab = anArray.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

            double[] vDouble_Tab = new double[vString_Tab.Length];

            int i = 0;
            foreach (String vS in vString_Tab)
            {
                // The comma is replaced before parsing, so "2,5" and "2.5" both give 2.5.
                vDouble_Tab[i] = double.Parse(vS.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                i++;
            }

            return vDouble_Tab;
        }

        public double[,] ConvertStringToDouble2DArray(String anArray)
        {
            // Rows are split on ';' without removing empty entries, so a blank row still takes a
            // row of the result, filled with zeros.
            String[] vString_Ligne = anArray.Split(new char[] { ';' });
            List<string[]> vLigne_Tab = new List<string[]>();

            foreach (string Ligne in vString_Ligne)
                vLigne_Tab.Add(Ligne.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));

            // The column count is that of the widest row, and shorter rows keep zero in their
            // trailing cells: "1 2;3" gives the 2x2 array {{1,2},{3,0}}.
            int vMax_Cols = vLigne_Tab.Select(column => column.Count()).Max();

            double[,] vDouble_Tab = new double[vString_Ligne.Count(), vMax_Cols];

            int i = 0;
            foreach (string[] Ligne in vLigne_Tab)
            {
                int j = 0;
                foreach (string Valeur in Ligne)
                {
                    vDouble_Tab[i, j] = double.Parse(Valeur.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }
            return vDouble_Tab;
        }

        public String ConvertDouble2DArrayToString(double[,] anArray)
        {
            if (anArray == null)
            {
                return null;
            }
            else
            {
                StringBuilder vSB = new StringBuilder();


                // Each value is followed by a space and each row by ';', so {{1,2},{3,4}} first
                // builds "1 2 ;3 4 ;".
                for (int i = 0; i <= anArray.GetUpperBound(0); i++)
                {
                    for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                    {
                        vSB.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                    }
                    vSB.Append(";");
                }

                // Removing the last two characters strips the final space and ';' to give "1 2 ;3
                // 4". The space left before each inner ';' is discarded again by the parser's
                // RemoveEmptyEntries. With one character or none (a single empty row, or no rows),
                // the builder is cleared instead.
                if (vSB.Length > 1)
                {
                    vSB = vSB.Remove(vSB.Length - 2, 2);
                }
                else
                {
                    vSB = vSB.Clear();
                }



                return vSB.ToString();
            }
        }

        /// <summary>
        /// Follows the same row and column rules as ConvertStringToDouble2DArray, including comma
        /// replacement and zero padding, but parses float values.
        /// </summary>
        public float[,] ConvertStringToFloat2DArray(String anArray)
        {
            String[] vString_Ligne = anArray.Split(new char[] { ';' });
            List<string[]> vLigne_Tab = new List<string[]>();

            foreach (string Ligne in vString_Ligne)
                vLigne_Tab.Add(Ligne.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));

            int vMax_Cols = vLigne_Tab.Select(column => column.Count()).Max();

            float[,] vFloat_Tab = new float[vString_Ligne.Count(), vMax_Cols];

            int i = 0;
            foreach (string[] Ligne in vLigne_Tab)
            {
                int j = 0;
                foreach (string Valeur in Ligne)
                {
                    vFloat_Tab[i, j] = float.Parse(Valeur.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }

            return vFloat_Tab;
        }

        /// <summary>
        /// Uses the same "values space, rows ;" layout and trailing trim as
        /// ConvertDouble2DArrayToString, so its output reads back through
        /// ConvertStringToFloat2DArray.
        /// </summary>
        public String ConvertFloat2DArrayToString(float[,] anArray)
        {
            if (anArray == null)
            {
                return null;

            }
            else
            {
                StringBuilder vSB = new StringBuilder();


                for (int i = 0; i <= anArray.GetUpperBound(0); i++)
                {
                    for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                    {
                        vSB.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                    }
                    vSB.Append(";");
                }

                if (vSB.Length > 1)
                {
                    vSB = vSB.Remove(vSB.Length - 2, 2);
                }
                else
                {
                    vSB = vSB.Clear();
                }



                return vSB.ToString();
            }
        }

        public String ConvertIntArrayToString(int[] anArray)
        {
            if (anArray == null)
            {
                return null;
            }
            else
            {
                StringBuilder vSB = new StringBuilder();


                for (int i = 0; i < anArray.Length; i++)
                {
                    vSB.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
                }

                if (vSB.Length > 0)
                {
                    vSB = vSB.Remove(vSB.Length - 1, 1);
                }

                return vSB.ToString();
            }
        }

        /// <summary>
        /// Unlike the double and float parsers, this one does not replace commas, so a value such
        /// as "1,5" makes int.Parse fail.
        /// </summary>
        public int[] ConvertStringToIntArray(String anArray)
        {

            String[] vString_Tab = anArray.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

            int[] vInt_Tab = new int[vString_Tab.Length];


            int i = 0;
            foreach (String vS in vString_Tab)
            {
                vInt_Tab[i] = int.Parse(vS.Trim(), CultureInfo.InvariantCulture);
                i++;
            }

            return vInt_Tab;
        }

        /// <summary>
        /// Uses the same row splitting and zero padding as the double version, parsing each value
        /// as an int without comma replacement.
        /// </summary>
        public int[,] ConvertStringToInt2DArray(String anArray)
        {
            String[] vString_Ligne = anArray.Split(new char[] { ';' });
            List<string[]> vLigne_Tab = new List<string[]>();

            foreach (string Ligne in vString_Ligne)
                vLigne_Tab.Add(Ligne.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));

            int vMax_Cols = vLigne_Tab.Select(column => column.Length).Max();

            int[,] vInt_Tab = new int[vString_Ligne.Length, vMax_Cols];

            int i = 0;
            foreach (string[] Ligne in vLigne_Tab)
            {
                int j = 0;
                foreach (string Valeur in Ligne)
                {
                    vInt_Tab[i, j] = int.Parse(Valeur.Trim(), CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }

            return vInt_Tab;
        }

        public String ConvertInt2DArrayToString(int[,] anArray)
        {
            if (anArray == null)
            {
                return null;
            }
            else
            {
                StringBuilder vSB = new StringBuilder();


                for (int i = 0; i <= anArray.GetUpperBound(0); i++)
                {
                    for (int j = 0; j <= anArray.GetUpperBound(1); j++)
                    {
                        vSB.Append(anArray[i, j].ToString(CultureInfo.InvariantCulture) + " ");
                    }
                    vSB.Append(";");
                }

                if (vSB.Length > 1)
                {
                    vSB = vSB.Remove(vSB.Length - 2, 2);
                }
                else
                {
                    vSB = vSB.Clear();
                }


                return vSB.ToString();
            }
        }

        #endregion

        /// <summary>
        /// Permet de trouver l'index d'une orientation (contenant Alpha et Beta) dans deux listes.
        /// Si pas trouvé : ajoute une nouvelle orientation et retourne son index.
        /// </summary>
        public int FindOrientation(double aAlpha, double aBeta, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta)
        {
            // A pair matches only when both alpha and beta are exactly equal at the same index,
            // compared with == on doubles and no tolerance. Index i of one list is treated as
            // belonging with index i of the other.
            if (aCollect_Ori_Beta != null && aCollect_Ori_Alpha != null)
                for (int i = 0; i < aCollect_Ori_Alpha.Count; i++)
                {
                    if (aAlpha == aCollect_Ori_Alpha[i] && aBeta == aCollect_Ori_Beta[i])
                    {
                        return i;
                    }
                }

            // When no pair matches, the pair is appended to both lists and its new index returned.
            // With alpha {0, 90} and beta {90, 90}, FindOrientation(180, 90, ...) appends the pair
            // and returns 2.
            aCollect_Ori_Alpha.Add(aAlpha);
            aCollect_Ori_Beta.Add(aBeta);

            return aCollect_Ori_Beta.Count - 1;
        }
    }
}
