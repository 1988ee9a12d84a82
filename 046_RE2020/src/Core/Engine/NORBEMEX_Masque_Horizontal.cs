#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface d'un masque proche horizontal
	/// </summary>
	interface NORBEMEX_Masque_Horizontal : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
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
