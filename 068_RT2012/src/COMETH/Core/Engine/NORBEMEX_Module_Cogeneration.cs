// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Module_Cogeneration.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
#pragma warning disable CA1069, CS8981
namespace COMETH
{
    /// <summary>
    /// Défini l'interface de calcul d'un module de cogénération
    /// </summary>
    public interface NORBEMEX_Module_Cogeneration
    {
        /// <summary>
        /// All members are get-only, and the interface does not derive from IObjetBase.
        /// </summary>
        double Pn_th_coge { get; }
        double Taux_Ch_Activ_Coge { get; }
        double Pn_Prelec { get; }
        double R_Prelec { get; }
        double R_activ_Prelec { get; }

        E_Type_Appoint Id_app_inte { get; }
        double Taux_activ_coge { get; }
    }
}
