/*
 * Root-finder contract: Precision, Nmax and xinit are settable; Solve returns a
 * COMETH_SolutionSolveur.
 */
namespace RE2020.Math_GARTARA
{
    internal interface NORBEMEX_Solveur_Zero
    {
        double Precision {get;set;}

        uint Nmax {get;set;}

        double xinit {get;set;}

        COMETH_SolutionSolveur Solve(NORBEMEX_Entree_Solveur aFunctionToSolve);
    }
}
