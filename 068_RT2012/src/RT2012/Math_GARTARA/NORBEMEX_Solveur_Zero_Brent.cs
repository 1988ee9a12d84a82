// Brought from 046_RE2020 (Math_GARTARA/NORBEMEX_Solveur_Zero_Brent.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Brent's method needs a bracket, here xmin to xmax, over which the function changes sign.
    /// </summary>
    public interface NORBEMEX_Solveur_Zero_Brent:NORBEMEX_Solveur_Zero
    {
        double xmin {get;set;}

        double xmax {get;set;}

        double ymax {get;set;}
    }
}
