// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Protection_Mobile.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
	/// <summary>
	/// Défini l'interface d'une protection mobile
	/// </summary>
	public interface NORBEMEX_Protection_Mobile : IObjetBase
	{
		/// <summary>
		/// This is the only member; the first- and second-protection interfaces derive from this
		/// one.
		/// </summary>
		int Id_Protection { get; set; }
	}
}
