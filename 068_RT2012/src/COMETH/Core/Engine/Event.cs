// Brought from 046_RE2020 (Core/Engine/Event.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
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
    /// Délégué : envoie un dictionnaire de : IdEmetteur, Conso
    /// </summary>
    /// <param name="aQreq"></param>
    public delegate void Broadcast_Conso(Dictionary<int, double> aQreq);

    /// <summary>
    /// Délégué : envoie un dictionnaire de : IdEmetteur, Pertes
    /// </summary>
    /// <param name="aQreq"></param>
    public delegate void Broadcast_Pertes(Dictionary<int, double> aQreq);

}
