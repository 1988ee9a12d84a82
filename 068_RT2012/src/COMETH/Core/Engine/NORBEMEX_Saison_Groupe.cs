// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Saison_Groupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
#pragma warning disable CA1069, CS8981
namespace COMETH
{
	/// <summary>
	/// Défini l'interface de calcul de saison d'un groupe
	/// </summary>
	public interface NORBEMEX_Saison_Groupe : IObjetBase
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
