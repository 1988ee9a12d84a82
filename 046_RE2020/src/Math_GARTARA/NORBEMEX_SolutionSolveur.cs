/*
 * Holds one solver result: solution, error, convergence and call-limit flags, precision, iteration
 * count and convergence time.
 */
namespace RE2020.Math_GARTARA
{
    internal interface NORBEMEX_SolutionSolveur
    {
        double Solution {get;set;}

        double Erreur {get;set;}

        bool HasConverged {get;set;}

        bool HasReachedCallLimit {get;set;}

        double Precision {get;set;}

        uint NIterations {get;set;}

        double Convergence_Time {get;set;}
    }
}
