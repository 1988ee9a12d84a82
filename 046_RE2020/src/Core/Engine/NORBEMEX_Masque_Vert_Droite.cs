#pragma warning disable CA1069, CS8981

namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface d'un masque vertical à droite
	/// </summary>
	interface NORBEMEX_Masque_Vert_Droite : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
	{
		// définition du masque
		double Dpd { get; set; }
		double Dvd { get; set; }
		/// <summary>
		/// lp_b also appears on NORBEMEX_Masque_Vert_Gauche; Dpd and Dvd mirror its Dpg and Dvg.
		/// </summary>
		double lp_b { get; set; }
	}
}
