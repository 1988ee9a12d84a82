// Brought from 046_RE2020 (Core/Engine/NORBEMEX_PCAD.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections;
using System.Collections.Generic;
using RT2012.Extensions.Boucle_Solaire;

#pragma warning disable CA1069, CS8981
namespace COMETH
{
	/// <summary>
	/// Défini l'interface qui gère la présence d'un PCAD (système d'appoint solaire de chauffage)
	/// </summary>
	public interface NORBEMEX_PCAD : IObjetBase
	{
		int Pos_Gen { get; set; }
		E_Type_PCAD Type_PCAD { get; set; }
		E_Type_Gestion_Chaud Type_Gest_Ch { get; set; }
		double Theta_Wm_Ch { get; set; }

		NORBEMEX_Data_Boucle_Solaire IBoucle_solaire { get; }
		/// <summary>
		/// Typed as the concrete class COMETH_Data_Assemblage_Ballon_Centralise_PCAD, not as an
		/// interface, so implementations are bound to that class.
		/// </summary>
		COMETH_Data_Assemblage_Ballon_Centralise_PCAD IAssemblage_Ballon_Centralise_PCAD { get; }
		IEnumerator<NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD> IAssemblage_Ballon_Decentralise_PCAD_Iterator { get; }
	}
}
