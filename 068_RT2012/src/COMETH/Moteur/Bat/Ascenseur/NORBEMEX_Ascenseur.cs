using RT2012.Extensions;
using System.Collections.Generic;

namespace COMETH.Moteur.Bat.Ascenseur
{
    /// <summary>
    /// Interface de definition des ascenseurs
    /// </summary>
    public interface NORBEMEX_Ascenseur : IObjetBase
    {
        /// <summary>
        /// hauteur en m
        /// </summary>
        double H { get; set; }

        /// <summary>
        /// Number of floors served by the lift.
        /// </summary>
        int Netage { get; set; }

        double Q { get; set; }

        /// <summary>
        /// volume en m3
        /// </summary>
        double V { get; set; }

        /// <summary>
        /// Machine technology type of the lift.
        /// </summary>
        RT2012.Extensions.E_Typologie_Ascenseur TechMac { get; set; }

        double Cp { get; set; }

        bool ScVeille { get; set; }
        /// <summary>
        /// Puissance indiquée par le fabricant en W
        /// </summary>
        double Pti { get; set; }
        /// <summary>
        /// Surcout de puissance électrique paliers standby
        /// </summary>
        double dP1 { get; set; }

        /// <summary>
        /// Duration paired with the landing standby power surcharge dP1.
        /// </summary>
        double T1 { get; set; }

        /// <summary>
        /// Surcout de puissance électrique gaines (cabine déplacée) en W
        /// </summary>
        double dP2 { get; set; }

        /// <summary>
        /// Duration paired with the shaft power surcharge dP2.
        /// </summary>
        double T2 { get; set; }

        /// <summary>
        /// Zones the lift is connected to.
        /// </summary>
        List<Zone_Connect> ZonesConnect { get; set; }

    }
}
