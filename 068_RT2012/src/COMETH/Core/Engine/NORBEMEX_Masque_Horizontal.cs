// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Masque_Horizontal.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
	/// Défini l'interface d'un masque proche horizontal
	/// </summary>
	public interface NORBEMEX_Masque_Horizontal : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
	{
		// définition du masque
		double Dhm { get; set; }
		double Dhp { get; set; }
		/// <summary>
		/// Unlike the vertical side masks, this mask carries its own Id_Ori.
		/// </summary>
		int Id_Ori { get; set; }
		double hp_b { get; set; }
	}
}
