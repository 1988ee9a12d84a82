// Brought from 046_RE2020 (Math_GARTARA/NORBEMEX_Solveur_Zero.cs): the simulator class 068 calls stands only there; namespace RE2020.Math_GARTARA -> RT2012.Math_GARTARA, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012.Math_GARTARA
{
    /// <summary>
    /// Nmax is a uint, so a negative iteration limit cannot be expressed.
    /// </summary>
    public interface NORBEMEX_Solveur_Zero
    {
        double Precision {get;set;}

        uint Nmax {get;set;}

        double xinit {get;set;}

        COMETH_SolutionSolveur Solve(NORBEMEX_Entree_Solveur aFunctionToSolve);
    }
}
