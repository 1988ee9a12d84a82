// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Onduleur_PV.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections;
using System.Collections.Generic;

#pragma warning disable CA1069, CS8981
namespace COMETH
{
    /// <summary>
    /// Défini l'interface de calcul des données photovoltaiques
    /// </summary>
    public interface NORBEMEX_Onduleur_PV : IObjetBase
    {
        /// <summary>
        /// Two-dimensional table; the interface fixes neither its bounds nor which index is which.
        /// </summary>
        double[,] Rend_Onduleur { get; set; }
        double Pac_Onduleur { get; set; }
        double Fm { get; set; }
        IEnumerator<NORBEMEX_Capteur_PV> ICapteur_PV_iterator { get; }
    }
}
