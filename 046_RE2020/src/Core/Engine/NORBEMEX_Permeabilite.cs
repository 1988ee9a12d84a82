namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface de calcul d'une perméabilité
	/// </summary>
	interface NORBEMEX_Permeabilite : IObjetBase
	{
		/// <summary>
		/// Cdef is given at 4 Pa, so a value measured at another pressure needs converting before
		/// it is stored here.
		/// </summary>
		double Cdef { get; set; } // coefficient de perméabilité à l'air à 4 Pa
		double Z { get; set; }	// Altitude au centre de la baie
		double n { get; set; }	// Exposant du débit de fuite
		double Cp { get; set; }	// entrée air
	}
}
