// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Simu.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
	/// <summary>
	/// Défini l'interface des données nécessaires aux calculs
	/// </summary>
	public interface NORBEMEX_Simu
	{
		/// <summary>
		/// The calculation mode is the only setting this interface carries.
		/// </summary>
		E_Mode_de_calcul Mode { get; set; }
	}
}
