// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Second_Protection_Mobile.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Défini l'interface d'une second protection mobile
    /// </summary>
    public interface NORBEMEX_Second_Protection_Mobile : NORBEMEX_Protection_Mobile, IObjetBase
    {
        double Tli { get; set; }
        double Tlid { get; set; }
        double Rprot_Occ0 { get; set; }
        /// <summary>
        /// Rprot_Occ0 is a single value while M_Ecl2_Occ is an array.
        /// </summary>
        double[] M_Ecl2_Occ { get; set; }
    }
}
