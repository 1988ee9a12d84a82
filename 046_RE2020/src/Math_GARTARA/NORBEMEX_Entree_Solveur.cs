namespace RE2020.Math_GARTARA
{
    /// <summary>
    /// This is the input handed to NORBEMEX_Solveur_Zero.Solve.
    /// </summary>
    internal interface NORBEMEX_Entree_Solveur
    {
        double Function_To_Solve(double x);
    }
}
