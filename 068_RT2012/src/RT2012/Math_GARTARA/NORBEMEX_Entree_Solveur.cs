// Brought from 046_RE2020 (Math_GARTARA/NORBEMEX_Entree_Solveur.cs): the simulator class 068 calls stands only there; namespace RE2020.Math_GARTARA -> RT2012.Math_GARTARA, bound to RT2012.Extensions.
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
    /// This is the input handed to NORBEMEX_Solveur_Zero.Solve.
    /// </summary>
    public interface NORBEMEX_Entree_Solveur
    {
        double Function_To_Solve(double x);
    }
}
