// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Emetteur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Défini l'interface d'un émetteur (de chauffage, de climatisation ou de ventilo convecteur)
    /// </summary>
    public interface NORBEMEX_Emetteur : IObjetBase
    {
        double Pem_conv { get; set; }		// Puissance convective, et non en W/m²
        double Psd { get; set; }
        double Delta_Temp_vt { get; set; }
        double Delta_presence_ch { get; set; }
        double Cem { get; set; }
        double Delta_Temp_vs { get; set; }
        double Per_dos { get; set; }
        double Rat_em { get; set; }
        bool IsConnectedToBoucheConduit { get; set; }	// Le ventilo convecteur (FCU) est connecté à une bouche avec conduit ou pas
        /// <summary>
        /// Nothing here ties this number to IsConnectedToBoucheConduit; an implementation must keep
        /// it at 0 whenever that flag is false.
        /// </summary>
        int IdBoucheConduit { get; set; }				// Numéro de bouche FCU ou 0 si pas connecté
    }
}
