#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface de calcul de saison d'un groupe
	/// </summary>
	interface NORBEMEX_Saison_Groupe : IObjetBase
	{
		/// <summary>
		/// Start and end thresholds are independent; nothing here orders debut against fin.
		/// </summary>
		double seuil_debut_ch	{ get; set; }
		double seuil_fin_ch	{ get; set; }
		double seuil_debut_fr	{ get; set; }
		double seuil_fin_fr	{ get; set; }
		int cat_amb { get; set; }
		int Nb_occ_ref { get; set; }
	}
}
