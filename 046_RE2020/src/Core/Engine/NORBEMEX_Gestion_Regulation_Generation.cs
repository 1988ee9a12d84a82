/*
 * Describes how one generation is regulated and what it is linked to: position, building and state
 * ids, heating and cooling management types, Theta_Wm values for heating, cooling and ECS,
 * priority and switching settings, and read-only enumerators over generators, primary
 * distributions, CTA distributions and upstream sources.
 */
using System.Collections.Generic;

#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
	/// <summary>
	/// Défini l'interface de gestion d'une régulation de génération
	/// </summary>
	interface NORBEMEX_Gestion_Regulation_Generation : IObjetBase
	{
		int Pos_Gen { get; set; }
		int Id_Bat { get; set; }
		E_Type_Gestion_Chaud Type_Gest_Ch { get; set; }
		E_Type_Gestion_Froid Type_Gest_Fr { get; set; }
		double Theta_Wm_Ch { get; set; }
		double Theta_Wm_Fr { get; set; }
		double Theta_Wm_Ecs { get; set; }
		int Idraccord_Reseau_Gen { get; set; }
		E_Type_Priorite Type_Priorite { get; set; }
		int Idraccord_Gnr { get; set; }
		int Nbasculement { get; set; }
		int Id_Et { get; set; }
		/// <summary>
		/// Each _iterator property returns an IEnumerator, which callers step through with MoveNext
		/// and Current.
		/// </summary>
		IEnumerator<NORBEMEX_Data_Generateur> IGenerateur_iterator { get; }
		IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_ECS> IDist_Primaire_ECS_iterator { get; }
		IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_Chaud> IDist_Primaire_Chaud_iterator { get; }
		IEnumerator<NORBEMEX_Distribution_Intergroupe_Froid> IDist_Primaire_Froid_iterator { get; }
		IEnumerator<NORBEMEX_Distribution_CTA_Chaud> IDist_CTA_Chaud_iterator { get; }
		IEnumerator<NORBEMEX_Distribution_CTA_Froid> IDist_CTA_Froid_iterator { get; }
		IEnumerator<NORBEMEX_Data_Source_Amont> ISource_Amont_iterator { get; }
	}
}
