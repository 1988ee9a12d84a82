/*
 * Supplies fixed default value lists for the preprocessing generator and checks that a value
 * matrix holds data only where those defaults sit. Each extractTemps method takes a count and
 * returns that many values, or null for any count it has no list for, including zero and
 * negatives. checkValeursDefauts sorts its axis arrays and the default lists, then locates the
 * cell for each default pair. It passes a copy holding only those cells to compareMatrices, so it
 * returns true only when every other cell is exactly zero.
 */
namespace RE2020
{
  partial class Outils_Prepro_Generateur
  {
    /// <summary>
    /// Counts 1 to 5 are handled. For 3 the result is {45, 60, 35}, so the values are not in
    /// ascending order until checkValeursDefauts sorts them.
    /// </summary>
    public double[] extractTemps_Aval_Air_Eau_haute_temperature(int ltempAval)
    {
      if (ltempAval == 1) { return new double[] { 45 }; }
      if (ltempAval == 2) { return new double[] { 45, 60 }; }
      if (ltempAval == 3) { return new double[] { 45, 60, 35 }; }
      if (ltempAval == 4) { return new double[] { 45, 60, 35, 30 }; }
      if (ltempAval == 5) { return new double[] { 45, 60, 35, 30, 50 }; }
      // Any other count, such as 0 or 6, returns null rather than an empty array, so callers must
      // check for null.
      return null;
    }

    /// <summary>
    /// Only counts 1 to 4 have a list here, so 5 falls through to null.
    /// </summary>
    public double[] extractTemps_Aval_Eau_glycolee_Eau_classique(int ltempAval)
    {
      if (ltempAval == 1) { return new double[] { 45 }; }
      if (ltempAval == 2) { return new double[] { 45, 50 }; }
      if (ltempAval == 3) { return new double[] { 45, 50, 30 }; }
      if (ltempAval == 4) { return new double[] { 45, 50, 30, 35 }; }
      return null;
    }

    public double[] extractTemps_Aval_Eau_glycolee_Eau_haute_temperature(int ltempAval)
    {
      if (ltempAval == 1) { return new double[] { 45 }; }
      if (ltempAval == 2) { return new double[] { 45, 60 }; }
      if (ltempAval == 3) { return new double[] { 45, 60, 30 }; }
      if (ltempAval == 4) { return new double[] { 45, 60, 30, 35 }; }
      if (ltempAval == 5) { return new double[] { 45, 60, 30, 35, 50 }; }
      return null;
    }
    public double[] extractTemps_Aval_Eau_Eau(int ltempAval)
    {
      if (ltempAval == 1) { return new double[] { 45 }; }
      if (ltempAval == 2) { return new double[] { 45, 60 }; }
      if (ltempAval == 3) { return new double[] { 45, 60, 35 }; }
      if (ltempAval == 4) { return new double[] { 45, 60, 35, 30 }; }
      if (ltempAval == 5) { return new double[] { 45, 60, 35, 30, 50 }; }
      return null;
    }
    /// <summary>
    /// Larger counts add values at either end: count 2 puts -7 before 7, and count 5 puts -15
    /// first.
    /// </summary>
    public double[] extractTemps_Amont_Air_Exterieur(int ltempAmont)
    {
      if (ltempAmont == 1) { return new double[] { 7 }; }
      if (ltempAmont == 2) { return new double[] { -7, 7 }; }
      if (ltempAmont == 3) { return new double[] { -7, 2, 7 }; }
      if (ltempAmont == 4) { return new double[] { -7, 2, 7, 20 }; }
      if (ltempAmont == 5) { return new double[] { -15, -7, 2, 7, 20 }; }
      return null;
    }
    public double[] extractTemps_Amont_Eau_Capteur_Geothermiques(int ltempAmont)
    {
      if (ltempAmont == 1) { return new double[] { -2.5 }; }
      if (ltempAmont == 2) { return new double[] { -2.5, 2.5 }; }
      if (ltempAmont == 3) { return new double[] { -2.5, 2.5, 7.5 }; }
      if (ltempAmont == 4) { return new double[] { -2.5, 2.5, 7.5, 12.5 }; }
      if (ltempAmont == 5) { return new double[] { -2.5, 2.5, 7.5, 12.5, 17.5 }; }
      return null;
    }
    /// <summary>
    /// These lists start with 7.5 and then 2.5, so they are unsorted, and only counts 1 to 4 are
    /// handled.
    /// </summary>
    public double[] extractTemps_Amont_Eau_Eau(int ltempAmont)
    {
      if (ltempAmont == 1) { return new double[] { 7.5 }; }
      if (ltempAmont == 2) { return new double[] { 7.5, 2.5 }; }
      if (ltempAmont == 3) { return new double[] { 7.5, 2.5, 12.5 }; }
      if (ltempAmont == 4) { return new double[] { 7.5, 2.5, 12.5, 17.5 }; }
      return null;
    }
    public double[] extractTemps_Aval_Air_Exterieur_Eau_Ch(int ltempAval)
    {
      if (ltempAval == 1) { return new double[] { 32.5 }; }
      if (ltempAval == 2) { return new double[] { 32.5, 42.5 }; }
      if (ltempAval == 3) { return new double[] { 32.5, 42.5, 51 }; }
      // From count 4 the list gains 23.5 at the front, which shifts 32.5, 42.5 and 51 one place
      // later than in count 3.
      if (ltempAval == 4) { return new double[] { 23.5, 32.5, 42.5, 51 }; }
      if (ltempAval == 5) { return new double[] { 23.5, 32.5, 42.5, 51, 60 }; }
      return null;
    }
    public double[] extractTemps_Aval_Air_Exterieur_Eau_Fr(int ltempAval)
    {
      if (ltempAval == 1) { return new double[] { 9.5 }; }
      if (ltempAval == 2) { return new double[] { 9.5, 20.5 }; }
      if (ltempAval == 3) { return new double[] { 9.5, 15, 20.5 }; }
      if (ltempAval == 4) { return new double[] { 9.5, 15, 20.5, 26 }; }
      if (ltempAval == 5) { return new double[] { 4, 9.5, 15, 20.5, 26 }; }
      return null;
    }
    public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle_Ch(int ltempAval)
    {
      if (ltempAval == 1) { return new double[] { 20 }; }
      if (ltempAval == 2) { return new double[] { 20, 15 }; }
      if (ltempAval == 3) { return new double[] { 25, 20, 15 }; }
      if (ltempAval == 4) { return new double[] { 25, 20, 15, 10 }; }
      if (ltempAval == 5) { return new double[] { 25, 20, 15, 10, 5 }; }
      return null;
    }
    public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle_Refr(int ltempAval)
    {
      if (ltempAval == 1) { return new double[] { 27 }; }
      if (ltempAval == 2) { return new double[] { 22, 27 }; }
      if (ltempAval == 3) { return new double[] { 22, 27, 32 }; }
      if (ltempAval == 4) { return new double[] { 22, 27, 32, 37 }; }
      return null;
    }

    public double[] extractTemps_Amont_Air_Exterieur_Eau_Ch(int ltempAmont)
    {
      if (ltempAmont == 1) { return new double[] { 7 }; }
      if (ltempAmont == 2) { return new double[] { -7, 7 }; }
      if (ltempAmont == 3) { return new double[] { -7, 2, 7 }; }
      if (ltempAmont == 4) { return new double[] { -7, 2, 7, 20 }; }
      if (ltempAmont == 5) { return new double[] { -15, -7, 2, 7, 20 }; }
      return null;
    }
    public double[] extractTemps_Amont_Air_Exterieur_Eau_Fr(int ltempAmont)
    {
      if (ltempAmont == 1) { return new double[] { 35 }; }
      if (ltempAmont == 2) { return new double[] { 25, 35 }; }
      if (ltempAmont == 3) { return new double[] { 15, 25, 35 }; }
      if (ltempAmont == 4) { return new double[] { 5, 15, 25, 35 }; }
      if (ltempAmont == 5) { return new double[] { 5, 15, 25, 35, 45 }; }
      return null;
    }
    public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle_Ch(int ltempAmont)
    {
      if (ltempAmont == 1) { return new double[] { 7 }; }
      if (ltempAmont == 2) { return new double[] { -7, 7 }; }
      if (ltempAmont == 3) { return new double[] { -7, 2, 7 }; }
      if (ltempAmont == 4) { return new double[] { -7, 2, 7, 20 }; }
      if (ltempAmont == 5) { return new double[] { -15, -7, 2, 7, 20 }; }
      return null;
    }
    public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle_Refr(int ltempAmont)
    {
      if (ltempAmont == 1) { return new double[] { 35 }; }
      if (ltempAmont == 2) { return new double[] { 25, 35 }; }
      if (ltempAmont == 3) { return new double[] { 15, 25, 35 }; }
      if (ltempAmont == 4) { return new double[] { 5, 15, 25, 35 }; }
      if (ltempAmont == 5) { return new double[] { 5, 15, 25, 35, 45 }; }
      return null;
    }

    /// <summary>
    /// All four arrays are sorted in place, so the caller's arrays come back reordered. The rows
    /// and columns of lMatrice are read as matching Val_Temp_Aval and Val_Temp_Amont in ascending
    /// order.
    /// </summary>
    public bool checkValeursDefauts(double[,] lMatrice, double[] Val_Temp_Aval, double[] Val_Temp_Amont,
      double[] TempsAval, double[] TempsAmont)
    {
      System.Array.Sort(Val_Temp_Aval);
      System.Array.Sort(Val_Temp_Amont);
      System.Array.Sort(TempsAval);
      System.Array.Sort(TempsAmont);
      int pos1, pos2;
      // A new double array starts at zero, so cells not copied below stay zero.
      double[,] matriceTest = new double[Val_Temp_Aval.Length, Val_Temp_Amont.Length];
      for (int i1 = 0; i1 < TempsAval.Length; i1++)
      {
        // Array.IndexOf matches exact values. A default that is missing from Val_Temp_Aval gives
        // -1, and the indexing below then throws IndexOutOfRangeException.
        pos1 = System.Array.IndexOf(Val_Temp_Aval, TempsAval[i1]);
        for (int i2 = 0; i2 < TempsAmont.Length; i2++)
        {
          pos2 = System.Array.IndexOf(Val_Temp_Amont, TempsAmont[i2]);
          // Example: with Val_Temp_Aval {30, 45}, Val_Temp_Amont {-7, 7}, TempsAval {45} and
          // TempsAmont {-7, 7}, cells [1,0] and [1,1] are copied and row 0 stays zero. The result
          // is then true only if lMatrice[0,0] and lMatrice[0,1] are both 0.
          matriceTest[pos1, pos2] = lMatrice[pos1, pos2];
        };
      };
      // A lMatrice larger than the axis arrays fails the dimension check and gives false. A
      // smaller one throws earlier when a copied index falls outside it.
      return compareMatrices(matriceTest, lMatrice);
    }

    /// <summary>
    /// Returns false on any shape difference, then compares cell by cell with exact equality and
    /// stops at the first mismatch. A NaN cell never equals itself, so it gives false.
    /// </summary>
    private bool compareMatrices(double[,] mat1, double[,] mat2)
    {
      if ((mat1.GetLength(0) != mat2.GetLength(0)) || (mat1.GetLength(1) != mat2.GetLength(1)))
        return false;

      for (int s1 = 0; s1 < mat1.GetLength(0); s1++)
        for (int s2 = 0; s2 < mat1.GetLength(1); s2++)
          if (mat1[s1, s2] != mat2[s1, s2]) return false;

      return true;
    }
  }
};
