// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Relance.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Interfaces_Extension.Enums;
#pragma warning disable CA1069, CS8981
namespace COMETH
{
	/// <summary>
	/// Défini l'interface d'une relance
	/// </summary>
	public interface NORBEMEX_Relance : IObjetBase
	{
		/// <summary>
		/// Heating and cooling programmes use separate types, RT_Type_Pgrm_Ch and RT_Type_Pgrm_Fr.
		/// </summary>
		RT_Type_Pgrm_Ch Type_Pgrm_Ch { get; set; }
		RT_Type_Pgrm_Fr Type_Pgrm_Fr { get; set; }
		double Theta_iich { get; set; }
		double Theta_iifr { get; set; }
	}
}
