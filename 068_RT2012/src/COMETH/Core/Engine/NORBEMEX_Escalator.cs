// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Escalator.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;

#pragma warning disable CA1069, CS8981
namespace COMETH
{
	/// <summary>
	/// Défini l'interface de données d'un escalator.
	/// </summary>
	public interface NORBEMEX_Escalator : IObjetBase
	{
		int Netage { get; set; }
		List<Zone_Connect> ZonesConnect { get; set; }
		double Vnom { get; set; }
		/// <summary>
		/// Slowspeed and ScVeille use RT_Oui_Non rather than bool, so tests compare against its
		/// members, not true or false.
		/// </summary>
		RT_Oui_Non Slowspeed { get; set; }
		RT_Oui_Non ScVeille { get; set; }
		double Pstandby { get; set; }
		double Pautostart { get; set; }
		double Pslowspeed { get; set; }
		double Pnoload_m { get; set; }
		double Pnoload_d { get; set; }
		double Poff_m { get; set; }
		double Poff_d { get; set; }
		double H_m { get; set; }
		double H_d { get; set; }
		double Theta { get; set; }
	}
}
