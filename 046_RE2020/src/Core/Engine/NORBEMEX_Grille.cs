namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface de calcul d'une grille d'extraction
	/// </summary>
	interface NORBEMEX_Grille : IObjetBase
	{
		double Z { get; set; }
		/// <summary>
		/// Z and Cp match NORBEMEX_Entree_Air; A takes the place of its Module.
		/// </summary>
		double A { get; set; }
		double Cp { get; set; }
	}
}
