// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Parking.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
	/// <summary>
	/// Défini l'interface pour la gestion d'un parking.
	/// </summary>
	public interface NORBEMEX_Parking : IObjetBase
	{
		E_Type_Parking Type_Parking { get; set; }
		/// <summary>
		/// NbjO and the four Plag arrays are settable int[] whose length the interface does not
		/// fix.
		/// </summary>
		int[] NbjO { get; set; }
		double Pec_ins { get; set; }
		int[] PlagOse { get; set; }
		int[] PlagOwe { get; set; }
		int[] PlagDse { get; set; }
		int[] PlagDwe { get; set; }
		int Ex { get; set; }
		E_Typologie_Parking Type_Usage { get; set; }
		int Net { get; set; }
		/// <summary>
		/// Npl is a double, so fractional values pass through unchanged.
		/// </summary>
		double Npl { get; set; }
		double Dvent1 { get; set; }
		double Dvent2 { get; set; }
		double Pvent1 { get; set; }
		double Pvent2 { get; set; }
		double Pvent600 { get; set; }
		int Reg { get; set; }
		bool IsParamEclJoDefaut { get; set; }
		bool IsParamEclHoDefaut { get; set; }
		bool IsParamEclHdDefaut { get; set; }
		bool IsParamEclPuisDefaut { get; set; }
		bool IsParamVentilationDefaut { get; set; }
		bool IsParamVentilationHabDefaut { get; set; }
		bool IsVent { get; set; }
	}
}
