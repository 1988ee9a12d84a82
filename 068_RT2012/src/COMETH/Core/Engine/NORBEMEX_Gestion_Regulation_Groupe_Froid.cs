// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Gestion_Regulation_Groupe_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Defini l'interface de gestion d'une regulation de groupe froid.
    /// </summary>
    public interface NORBEMEX_Gestion_Regulation_Groupe_Froid : NORBEMEX_Gestion_Regulation_Groupe, IObjetBase
    {
        /// <summary>
        /// Adds only the cold secondary management mode to the shared group regulation data.
        /// </summary>
        RT_Gest_2nd_Fr Gest_2nd_Fr { get; set; }
    }
}
