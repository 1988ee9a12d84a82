#pragma warning disable CA1069, CS8981

namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface d'un masque vertical à gauche
	/// </summary>
	interface NORBEMEX_Masque_Vert_Gauche : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
	{
		// définition du masque
		double Dpg { get; set; }
		double Dvg { get; set; }
		/// <summary>
		/// Mirror of NORBEMEX_Masque_Vert_Droite, with Dpg and Dvg in place of Dpd and Dvd.
		/// </summary>
		double lp_b { get; set; }
	}
}
