// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Gestion_Regulation_Generation.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;

#pragma warning disable CA1069, CS8981
namespace COMETH
{
	/// <summary>
	/// Défini l'interface de gestion d'une régulation de génération
	/// </summary>
	public interface NORBEMEX_Gestion_Regulation_Generation : IObjetBase
	{
		/// <summary>
		/// Pos_Gen and Id_Bat are plain settable ints; NORBEMEX_PCAD carries the same Pos_Gen,
		/// Type_Gest_Ch and Theta_Wm_Ch members.
		/// </summary>
		int Pos_Gen { get; set; }
		int Id_Bat { get; set; }
		E_Type_Gestion_Chaud Type_Gest_Ch { get; set; }
		E_Type_Gestion_Froid Type_Gest_Fr { get; set; }
		/// <summary>
		/// Heating, cooling and hot water each have their own Theta_Wm value, alongside the
		/// separate heating and cooling management types.
		/// </summary>
		double Theta_Wm_Ch { get; set; }
		double Theta_Wm_Fr { get; set; }
		double Theta_Wm_Ecs { get; set; }
		int Idraccord_Reseau_Gen { get; set; }
		E_Type_Priorite Type_Priorite { get; set; }
		int Idraccord_Gnr { get; set; }
		int Nbasculement { get; set; }
		int Id_Et { get; set; }
		/// <summary>
		/// Each collection is exposed only as an IEnumerator, a single forward pass: call MoveNext
		/// before reading Current. Whether reading the property again gives a fresh enumerator
		/// depends on the implementing class.
		/// </summary>
		IEnumerator<NORBEMEX_Data_Generateur> IGenerateur_iterator { get; }
		IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_ECS> IDist_Primaire_ECS_iterator { get; }
		IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_Chaud> IDist_Primaire_Chaud_iterator { get; }
		/// <summary>
		/// The cold intergroup entry uses NORBEMEX_Distribution_Intergroupe_Froid rather than a
		/// Data_ type like the two entries above.
		/// </summary>
		IEnumerator<NORBEMEX_Distribution_Intergroupe_Froid> IDist_Primaire_Froid_iterator { get; }
		IEnumerator<NORBEMEX_Distribution_CTA_Chaud> IDist_CTA_Chaud_iterator { get; }
		IEnumerator<NORBEMEX_Distribution_CTA_Froid> IDist_CTA_Froid_iterator { get; }
		IEnumerator<NORBEMEX_Data_Source_Amont> ISource_Amont_iterator { get; }
	}
}
