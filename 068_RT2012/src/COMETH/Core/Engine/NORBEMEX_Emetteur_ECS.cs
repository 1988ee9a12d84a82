// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Emetteur_ECS.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

#pragma warning disable CS8981
namespace COMETH
{
	/// <summary>
	/// Défini l'interface d'un émetteur d'eau chaude sanitaire
	/// </summary>
	public interface NORBEMEX_Emetteur_ECS : IObjetBase
	{
		/// <summary>Sequence de consommation par heure.</summary>
		double[] V40_h { get; set; }
		double Agr_em_e { get; set; }
		double Corr_em_e { get; set; }
		double[,] Index_semaine_ecs { get; set; }		// Index d'occupation de l'émetteur ECS
		double[] Index_generation_ecs { get; set; }

		// Ce qui suit permet de calculer le taux en eau chaude reconfigurée par les douches
		double Rat_douches_bains { get; set; }
		int Nb_douches_bains_relies { get; set; }
		int Nb_douches_bains_non_relies { get; set; }
		/// <summary>
		/// Stored as its own value; the interface does not compute it from the linked and unlinked
		/// counts above, so any relation between them is kept by whoever sets them.
		/// </summary>
		int Nb_total_douches_bains { get; set; }

		COMETH_Data_Recuperateur_EG Evacuation_eg { get; set; } // Eaux chaudes sanitaires Evacuées (Récupérateur d'EG)
	}
}
