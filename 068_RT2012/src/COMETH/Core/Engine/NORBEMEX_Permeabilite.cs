// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Permeabilite.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
	/// <summary>
	/// Défini l'interface de calcul d'une perméabilité
	/// </summary>
	public interface NORBEMEX_Permeabilite : IObjetBase
	{
		/// <summary>
		/// Cdef is given at 4 Pa, so a value measured at another pressure needs converting before
		/// it is stored here.
		/// </summary>
		double Cdef { get; set; } // coefficient de perméabilité à l'air à 4 Pa
		double Z { get; set; }	// Altitude au centre de la baie
		double n { get; set; }	// Exposant du débit de fuite
		double Cp { get; set; }	// entrée air
	}
}
