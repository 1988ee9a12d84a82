namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface de calcul d'une entrée d'air
	/// </summary>
	interface NORBEMEX_Entree_Air : IObjetBase
	{
		double Z { get; set; }
		/// <summary>
		/// Since 1 dm3 is one litre, a module of 45 means 45 litres per hour per pascal.
		/// </summary>
		double Module { get; set; }	// en dm3/h.Pa
		double Cp { get; set; }
	}
}
