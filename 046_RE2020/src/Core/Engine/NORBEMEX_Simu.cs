namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface des données nécessaires aux calculs
	/// </summary>
	interface NORBEMEX_Simu
	{
		/// <summary>
		/// The calculation mode is the only setting this interface carries.
		/// </summary>
		E_Mode_de_calcul Mode { get; set; }
	}
}
