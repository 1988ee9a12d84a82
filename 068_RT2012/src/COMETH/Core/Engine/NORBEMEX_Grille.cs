// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Grille.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
	/// <summary>
	/// Défini l'interface de calcul d'une grille d'extraction
	/// </summary>
	public interface NORBEMEX_Grille : IObjetBase
	{
		double Z { get; set; }
		/// <summary>
		/// Z and Cp match NORBEMEX_Entree_Air; A takes the place of its Module.
		/// </summary>
		double A { get; set; }
		double Cp { get; set; }
	}
}
