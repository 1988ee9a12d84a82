// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Masque_Lointain_Vertical.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
	/// Défini l'interface d'un masque lointain vertical
	/// </summary>
	public interface NORBEMEX_Masque_Lointain_Vertical : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
	{
		/// <summary>Distance horizontale entre le parement de la baie et le masque (projection horizontale)</summary>
		double De { get; set; }
		double Hpe { get; set; }
		/// <summary>
		/// Id_Ori is an int identifier, as in NORBEMEX_Lineaire and NORBEMEX_Masque_Horizontal.
		/// </summary>
		int Id_Ori { get; set; }
	}
}
