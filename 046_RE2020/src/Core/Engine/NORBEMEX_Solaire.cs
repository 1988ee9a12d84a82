/*
 * Returns solar values keyed by an orientation id: Get_R_ and Get_Eclairement_ methods for the
 * diffuse, direct and reflected parts, and Get_Theta.
 */
namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface ce retour
	/// </summary>
	interface NORBEMEX_Solaire
	{
		double Get_R_Diffus_Paroi(int id_ori);
		double Get_R_Direct_Paroi(int id_ori);
		double Get_R_Reflechi_Paroi(int id_ori);
		/// <summary>
		/// Although it has a Get_ prefix, this is a property, so it takes no orientation id.
		/// </summary>
		double Get_R_Foid_voute_celeste { get; }
		double Get_Eclairement_Diffus(int id_Ori);
		double Get_Eclairement_Direct(int id_Ori);
		double Get_Eclairement_Reflechi(int id_Ori);
		double Get_Theta(int aId_Ori);
		double Idi { get; }
		double Idn { get; }
	}
}
