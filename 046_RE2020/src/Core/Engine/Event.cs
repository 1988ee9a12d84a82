using System.Collections.Generic;

namespace RE2020.Core.Engine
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
