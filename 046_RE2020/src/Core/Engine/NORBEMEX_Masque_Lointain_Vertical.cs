#pragma warning disable CA1069, CS8981

namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface d'un masque lointain vertical
	/// </summary>
	interface NORBEMEX_Masque_Lointain_Vertical : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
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
