// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Masque_Vert_Droite.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Base;
#pragma warning disable CA1069, CS8981

namespace COMETH
{
	/// <summary>
	/// Défini l'interface d'un masque vertical à droite
	/// </summary>
	public interface NORBEMEX_Masque_Vert_Droite : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
	{
		// définition du masque
		double Dpd { get; set; }
		double Dvd { get; set; }
		/// <summary>
		/// lp_b also appears on NORBEMEX_Masque_Vert_Gauche; Dpd and Dvd mirror its Dpg and Dvg.
		/// </summary>
		double lp_b { get; set; }
	}
}
