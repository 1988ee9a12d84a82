// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Masque_Vert_Gauche.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
	/// Défini l'interface d'un masque vertical à gauche
	/// </summary>
	public interface NORBEMEX_Masque_Vert_Gauche : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
	{
		// définition du masque
		double Dpg { get; set; }
		double Dvg { get; set; }
		/// <summary>
		/// Mirror of NORBEMEX_Masque_Vert_Droite, with Dpg and Dvg in place of Dpd and Dvd.
		/// </summary>
		double lp_b { get; set; }
	}
}
