using System.Collections;
using System.Collections.Generic;

#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface qui gère la présence d'un PCAD (système d'appoint solaire de chauffage)
	/// </summary>
	interface NORBEMEX_PCAD : IObjetBase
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
