/*
 * Converts numeric arrays to and from plain text for storage, always using invariant culture so
 * decimals are written with a dot. Values are separated by single spaces, and rows of 2D arrays
 * are separated by ';'. Parsers accept extra spaces and turn commas into dots before parsing. One
 * shared instance is created on first use. FindOrientation keeps two parallel lists of (alpha,
 * beta) pairs and returns the index of a pair, adding the pair if it is new.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Serialization;

namespace RE2020
{
    internal class Outils_Data
    {
        /// <summary>
        /// Created on the first read of InstancePartagee and reused on every later read.
        /// </summary>
        private static Outils_Data _instance;

        public static Outils_Data InstancePartagee
        {
            get
            {
                if (_instance == null)
                {
                    _instance = new Outils_Data();
                }
                return _instance;
            }
        }



        //Permet de convertir un tableau de double en string
        //pour enregistrer dans le Data le programme fonctionnel
        public string ConvertDoubleArrayToString(double[] anArray)
        {
            // A null array gives null, not an empty string.
            if (anArray == null) return null;
            StringBuilder lRet = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                // Invariant culture keeps the dot as decimal separator. For {1.5, 2} this builds
                // "1.5 2 ", and the trailing space is then removed to give "1.5 2".
                lRet.Append(anArray[i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
            }

            // An empty array leaves the builder empty, so nothing is removed and "" is returned.
            if (lRet.Length > 0) lRet = lRet.Remove(lRet.Length - 1, 1);

            return lRet.ToString();
        }

        //Permet de convertir une string en tableau de double
        //pour relire dans le Data le programme fonctionnel
        public double[] ConvertStringToDoubleArray(string anArray)
        {
            // RemoveEmptyEntries lets runs of spaces and leading or trailing spaces pass. An empty
            // string gives an empty array.
            string[] lStrArray = anArray.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            double[] lRet = new double[lStrArray.Length];
            int i = 0;
            foreach (string lStr in lStrArray)
            {
                ////Gestion de la virgule cas où il reste des , dans les chaines
                lRet[i] = double.Parse(lStr.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                i++;
            }

            return lRet;
        }

        /// <summary>
        /// Reverses ConvertDouble2DArrayToString. Each ';' segment becomes a row, and the array is
        /// as wide as the longest row. Shorter rows keep default zeros, so "1 2;3" gives
        /// [[1,2],[3,0]].
        /// </summary>
        public double[,] ConvertStringToDouble2DArray(string anArray)
        {
            string[] lSplit = anArray.Split(';');
            List<string[]> lColumns = new List<string[]>();

            foreach (string lStr in lSplit)
            {
                lColumns.Add(lStr.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            // Split always returns at least one segment, so Max never runs on an empty sequence.
            // An empty string gives a 1x0 array.
            int colSize = lColumns.Select(column => column.Count()).Max();
            double[,] lRet = new double[lSplit.Count(), colSize];
            int i = 0;
            foreach (string[] lColumn in lColumns)
            {
                int j = 0;
                foreach (string lStr in lColumn)
                {
                    ////Gestion de la virgule cas où il reste des , dans les chaines
                    lRet[i, j] = double.Parse(lStr.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }

            return lRet;
        }

        /// <summary>
        /// Writes each row as space-separated values followed by ';'. For [[1,2],[3,0]] this builds
        /// "1 2 ;3 0 ;", and the final " ;" is cut to give "1 2 ;3 0", which the parser reads back
        /// to the same values.
        /// </summary>
        public string ConvertDouble2DArrayToString(double[,] anArray)
        {
            if (anArray == null) return null;
            StringBuilder lRet = new StringBuilder();

            for (int j = 0; j <= anArray.GetUpperBound(0); j++)
            {
                for (int i = 0; i <= anArray.GetUpperBound(1); i++)
                {
                    lRet.Append(anArray[j, i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                lRet.Append(";");
            }
            if (lRet.Length > 1)
            {
                lRet = lRet.Remove(lRet.Length - 2, 2);
            }
            else
            {
                // Reached when the builder holds at most one character, for example ";" from a 1x0
                // array, so the result is "".
                lRet = lRet.Clear();
            }

            return lRet.ToString();
        }

        /// <summary>
        /// Same parsing rules as the double version, producing floats.
        /// </summary>
        public float[,] ConvertStringToFloat2DArray(string anArray)
        {
            string[] lSplit = anArray.Split(';');
            List<string[]> lColumns = new List<string[]>();

            foreach (string lStr in lSplit)
            {
                lColumns.Add(lStr.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            int colSize = lColumns.Select(column => column.Count()).Max();
            float[,] lRet = new float[lSplit.Count(), colSize];
            int i = 0;
            foreach (string[] lColumn in lColumns)
            {
                int j = 0;
                foreach (string lStr in lColumn)
                {
                    ////Gestion de la virgule cas où il reste des , dans les chaines
                    lRet[i, j] = float.Parse(lStr.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }

            return lRet;
        }

        /// <summary>
        /// Same layout as the double version. Floats are written with their own invariant
        /// formatting.
        /// </summary>
        public string ConvertFloat2DArrayToString(float[,] anArray)
        {
            if (anArray == null) return null;
            StringBuilder lRet = new StringBuilder();

            for (int j = 0; j <= anArray.GetUpperBound(0); j++)
            {
                for (int i = 0; i <= anArray.GetUpperBound(1); i++)
                {
                    lRet.Append(anArray[j, i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                lRet.Append(";");
            }
            if (lRet.Length > 1)
            {
                lRet = lRet.Remove(lRet.Length - 2, 2);
            }
            else
            {
                lRet = lRet.Clear();
            }

            return lRet.ToString();
        }

        //Permet de convertir un tableau d'entiers en string
        //pour enregistrer dans le Data le programme fonctionnel
        public string ConvertIntArrayToString(int[] anArray)
        {
            if (anArray == null) return null;
            StringBuilder lRet = new StringBuilder();
            for (int i = 0; i < anArray.Length; i++)
            {
                lRet.Append(anArray[i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
            }

            if (lRet.Length > 0) lRet = lRet.Remove(lRet.Length - 1, 1);

            return lRet.ToString();
        }

        //Permet de convertir une string en tableau d'entiers
        //pour relire dans le Data le programme fonctionnel
        public int[] ConvertStringToIntArray(string anArray)
        {
            string[] lStrArray = anArray.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            int[] lRet = new int[lStrArray.Length];
            int i = 0;
            foreach (string lStr in lStrArray)
            {
                lRet[i] = int.Parse(lStr.Trim(), System.Globalization.CultureInfo.InvariantCulture);
                i++;
            }

            return lRet;
        }

        /// <summary>
        /// Same row and width rules as the double 2D parser. Missing cells stay 0.
        /// </summary>
        public int[,] ConvertStringToInt2DArray(string anArray)
        {
            string[] lSplit = anArray.Split(';');
            List<string[]> lColumns = new List<string[]>();

            foreach (string lStr in lSplit)
            {
                lColumns.Add(lStr.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            }

            int colSize = lColumns.Select(column => column.Length).Max();
            int[,] lRet = new int[lSplit.Length, colSize];
            int i = 0;
            foreach (string[] lColumn in lColumns)
            {
                int j = 0;
                foreach (string lStr in lColumn)
                {
                    lRet[i, j] = int.Parse(lStr.Trim(), System.Globalization.CultureInfo.InvariantCulture);
                    j++;
                }
                i++;
            }

            return lRet;
        }

        public string ConvertInt2DArrayToString(int[,] anArray)
        {
            if (anArray == null) return null;
            StringBuilder lRet = new StringBuilder();

            for (int j = 0; j <= anArray.GetUpperBound(0); j++)
            {
                for (int i = 0; i <= anArray.GetUpperBound(1); i++)
                {
                    lRet.Append(anArray[j, i].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
                }
                lRet.Append(";");
            }
            if (lRet.Length > 1)
            {
                lRet = lRet.Remove(lRet.Length - 2, 2);
            }
            else
            {
                lRet = lRet.Clear();
            }

            return lRet.ToString();
        }

        /// <summary>
        /// Both lists work as parallel arrays: index i pairs alpha[i] with beta[i], so they must
        /// stay the same length. Values are compared exactly. With alpha [0,90] and beta [90,90],
        /// (90,90) returns 1, while (180,90) is added and returns 2.
        /// </summary>
        public int  FindOrientation(double aAlpha,double aBeta,List<double> aCollect_Ori_Alpha,List<double> aCollect_Ori_Beta) {
            //On recupere l'indice deja présente dans la liste,sinon on rajoute le couple (aAlpha,aBeta)
            if (aCollect_Ori_Beta!= null && aCollect_Ori_Alpha != null) { 
                for (int i=0;i < aCollect_Ori_Alpha.Count;i++)
                {
                    if (aAlpha == aCollect_Ori_Alpha[i] && aBeta == aCollect_Ori_Beta[i]) return i;
                }
            }
            
            aCollect_Ori_Alpha.Add(aAlpha);
            aCollect_Ori_Beta.Add(aBeta);

            // After both Adds, the new pair sits at the last index, Count - 1.
            return aCollect_Ori_Beta.Count -1;
        }
    }
}
