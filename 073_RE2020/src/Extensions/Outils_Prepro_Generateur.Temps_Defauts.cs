/*
 * Gives the default upstream temperature grids for a given number of described values, and checks
 * whether a value matrix has non-zero cells only at positions listed by two temperature arrays.
 * Each extract method maps a count from 1 to 5 onto an ascending array and returns null for any
 * other count. checkValeursDefauts sorts its inputs in place, copies only the listed cells into a
 * zeroed matrix, then hands both matrices to compareMatrices.
 */
using RE2020.Extensions.PlugOut;
using System;

namespace RE2020.Extensions
{
    public partial class Outils_Prepro_Generateur
    {
        #region Méthodes qui extraient les températures d'amont en fonction du nb de descriptifs

        /// <summary>
        /// Each count from 1 to 5 adds one point to the previous set, so 2 gives -7 and 7, 4 adds 2
        /// and 20, and 5 adds -15 at the low end. Counts of 0, negative or above 5 fall through to
        /// null.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur_Eau_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new[] { 7.0 };
            }
            else if (ltempAmont == 2)
            {
                return new[] { -7.0, 7.0 };
            }
            else if (ltempAmont == 3)
            {
                return new[] { -7.0, 2.0, 7.0 };
            }
            else if (ltempAmont == 4)
            {
                return new[] { -7.0, 2.0, 7.0, 20.0 };
            }
            else if (ltempAmont == 5)
            {
                return new[] { -15.0, -7.0, 2.0, 7.0, 20.0 };
            }
            else
            {
                // Null rather than an empty array, so callers must test for it before reading
                // Length.
                return null;
            }

        }

            /// <summary>
            /// The set grows downward from 35 (3 gives 15, 25, 35), and only count 5 adds a point
            /// above 35, namely 45.
            /// </summary>
            public double[] extractTemps_Amont_Air_Exterieur_Eau_Fr(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new[] { 35.0 };
            }
            else if (ltempAmont == 2)
            {
                return new[] { 25.0, 35.0 };
            }
            else if (ltempAmont == 3)
            {
                return new[] { 15.0, 25.0, 35.0 };
            }
            else if (ltempAmont == 4)
            {
                return new[] { 5.0, 15.0, 25.0, 35.0 };
            }
            else if (ltempAmont == 5)
            {
                return new[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
            }
            else
            {
                return null;
            }

        }

        /// <summary>
        /// Returns exactly the same values as extractTemps_Amont_Air_Exterieur_Eau_Ch for every
        /// count.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle_Ch(int ltempAmont)
        {
            if (ltempAmont == 1)
            {
                return new[] { 7.0 };
            }
            else if (ltempAmont == 2)
            {
                return new[] { -7.0, 7.0 };
            }
            else if (ltempAmont == 3)
            {
                return new[] { -7.0, 2.0, 7.0 };
            }
            else if (ltempAmont == 4)
            {
                return new[] { -7.0, 2.0, 7.0, 20.0 };
            }
            else if (ltempAmont == 5)
            {
                return new[] { -15.0, -7.0, 2.0, 7.0, 20.0 };
            }
            else
            {
                return null;
            }

        }

        /// <summary>
        /// Returns exactly the same values as extractTemps_Amont_Air_Exterieur_Eau_Fr for every
        /// count.
        /// </summary>
        public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle_Refr(int ltempAmont)
        {
            
            if (ltempAmont == 1)
            {
                return new[] { 35.0 };
            }
            else if (ltempAmont == 2)
            {
                return new[] { 25.0, 35.0 };
            }
            else if (ltempAmont == 3)
            {
                return new[] { 15.0, 25.0, 35.0 };
            }
            else if (ltempAmont == 4)
            {
                return new[] { 5.0, 15.0, 25.0, 35.0 };
            }
            else if (ltempAmont == 5)
            {
                return new[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
            }
            else
            {
                return null;
            }

        }


        #endregion

        public bool checkValeursDefauts(double [,] lMatrice, double[] Val_Temp_Aval, double[] Val_Temp_Amont,double[] TempsAval, double[] TempsAmont)
        {
            //Tri des tableaux temperaturess d'entrées pour les suites des opérations 
            Array.Sort(Val_Temp_Aval);
            // Array.Sort reorders the caller's arrays in place, so all four arrays stay sorted
            // after the call. Sorting Val_Temp_Aval and Val_Temp_Amont also fixes which row and
            // column each temperature maps to.
            Array.Sort(Val_Temp_Amont);
            Array.Sort(TempsAval);
            Array.Sort(TempsAmont);

            int index;
            int rindex;

            // Every cell of res1 starts at 0.0, and only the cells named by TempsAval and
            // TempsAmont are copied into it.
            double[,] res1=new double[Val_Temp_Aval.Length,Val_Temp_Amont.Length] ;

            //chose faite pour remplir le tableau qui représente les valeurs par défaut de temperature d'entrée (val,val)
            // les suppositions sont faites sur cette base : les positions des valeurs des temperatures aval et amont restent dans cette ordre la tout au long du calcul  
            for (int i = 0; i < TempsAval.Length; i++)
            {
                //recupération des temperatures d'aval qu'on cherche de la liste Var_aval
                index = Array.IndexOf(Val_Temp_Aval, TempsAval[i]);
                // If a value is absent from the Val arrays, IndexOf returns -1 and the write
                // throws IndexOutOfRangeException. A duplicated value maps to its first
                // occurrence.
                for (int j = 0; j < TempsAmont.Length; j++)
                {                  
                    //on cherche l'indice dans la liste des valeurs d'amont
                    rindex = Array.IndexOf(Val_Temp_Amont, TempsAmont[j]);

                    // on ecrit a la position precise la valeur calculée
                    res1[index, rindex] = lMatrice[index, rindex];

                }
            }
           // Example: Val_Temp_Aval {35, 45}, Val_Temp_Amont {-7, 7}, TempsAval {35}, TempsAmont
           // {-7, 7}. Only row 0 is copied, so the result is true only when every cell of row 1 in
           // lMatrice is exactly 0.0.
           return compareMatrices(res1, lMatrice);
        }

        private bool compareMatrices(double[,] mat1, double[,] mat2)
        {
            // Verifier la dimention des matrices matrices

            if (mat1.GetLength(0) != mat2.GetLength(0) || mat1.GetLength(1) != mat2.GetLength(1))
            {
                // A size mismatch returns false before any element is read.
                return false;
            }

            // Comparaison des deux matrices element par element 

            for (int row = 0; row < mat1.GetLength(0); row++)
            {
                for (int col = 0; col < mat1.GetLength(1); col++)
                {
                    // The exact != test means a NaN cell makes the result false, because NaN never
                    // equals itself.
                    if(mat1[row,col] != mat2[row,col])
                        return false;                   
                }
            }
            return true;
        }
    }
}
