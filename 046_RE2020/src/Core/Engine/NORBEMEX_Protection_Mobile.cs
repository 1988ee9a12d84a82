namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface d'une protection mobile
	/// </summary>
	interface NORBEMEX_Protection_Mobile : IObjetBase
	{
		/// <summary>
		/// This is the only member; the first- and second-protection interfaces derive from this
		/// one.
		/// </summary>
		int Id_Protection { get; set; }
	}
}
