/*
 * Adds settable xmin, xmax and ymax to the zero-solver contract.
 */
namespace RE2020.Math_GARTARA
{
    internal interface NORBEMEX_Solveur_Zero_Brent:NORBEMEX_Solveur_Zero
    {
        double xmin {get;set;}

        double xmax {get;set;}

        double ymax {get;set;}
    }
}
