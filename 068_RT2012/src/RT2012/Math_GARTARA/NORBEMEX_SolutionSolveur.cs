// Brought from 046_RE2020 (Math_GARTARA/NORBEMEX_SolutionSolveur.cs): the simulator class 068 calls stands only there; namespace RE2020.Math_GARTARA -> RT2012.Math_GARTARA, bound to RT2012.Extensions.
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
    /// HasConverged and HasReachedCallLimit are separate flags, so a result can report either, both
    /// or neither.
    /// </summary>
    public interface NORBEMEX_SolutionSolveur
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
