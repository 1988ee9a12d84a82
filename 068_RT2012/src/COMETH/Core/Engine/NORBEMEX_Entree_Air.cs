// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Entree_Air.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
	/// <summary>
	/// Défini l'interface de calcul d'une entrée d'air
	/// </summary>
	public interface NORBEMEX_Entree_Air : IObjetBase
	{
		double Z { get; set; }
		/// <summary>
		/// Since 1 dm3 is one litre, a module of 45 means 45 litres per hour per pascal.
		/// </summary>
		double Module { get; set; }	// en dm3/h.Pa
		double Cp { get; set; }
	}
}
