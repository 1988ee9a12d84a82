// Brought from 046_RE2020 (Core/Engine/I_COMETH_Humidificateur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;

namespace COMETH
{
    /// <summary>
    /// Q_Chaud is read-only and the other members are settable. Aut_Ch is an int, not a bool.
    /// </summary>
    public interface I_COMETH_Humidificateur
    {
        List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection {get;set;}

        //DEBUT_210810
        double W_cons { get; set; }

        double Qm_souf_cond { get; set; }

        double Q_Chaud { get; }

        int Aut_Ch { get; set; }
        //FIN_210810
    }
}
