using System;
using System.Collections;
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
	/// <summary>
	/// A thermal group: mostly read-only geometry and indices plus iterators over its components.
	/// Every I..._iterator returns an IEnumerator, which gives one forward pass, with MoveNext
	/// called before Current.
	/// </summary>
	interface NORBEMEX_Groupe : IObjetBase
	{
		double V { get; }                  // Volume intérieur
		double S_H2O_eq { get; }           // Surface de référence
		double RatGr { get; }              // Ratio volume / surface intérieure totale
		double Fsa { get; }                // Fonction surface
		double Agr { get; }                // Attraction groupe

		/// <summary>
		/// Get-only array properties still allow element writes; only the reference is protected.
		/// </summary>
		double[] Temp_Cons_Fr { get; }
		double[] Temp_Cons_Ch { get; }
		double[] Ind_occ { get; set; }      // index d'occupation
		double[] Ind_occ_gpm { get; set; }  // index d'occupation des groupes de PM (>0 pour les Sud & A & O)
		double[] Ind_vac { get; set; }      // index d'inocuppation

		double[] Ind_Ecl { get; }     // Index d'éclairage
		double At { get; }      // Surface des parties opaques en contact avec l'extérieur ou les locaux non chauffés
		double Af { get; }     // Surface des parties en contact avec le sol
		bool Is_Hall { get; }	// Pour EN ISO 13790

		// Pour différencier EN ISO 52016 de EN ISO 13790, on va se baser sur le défaut de plancher bas
		// Si ce défaut existe, c'est EN ISO 52016
		bool Delta_trav_surv { get; }  // Si il y a un défaut de plancher bas surventilé, on prend EN ISO 52016 (mais pas pour l'hôpital)

		int Iheberge { get; set; }		// TIC= O pour hébergement, N pour non heberg , ou Etendue = valeur état
		/// <summary>
		/// Tic_Start and Tic_End are independent ints; nothing here keeps the start at or below the
		/// end.
		/// </summary>
		int Tic_Start { get; set; }		// TIC
		int Tic_End { get; set; }
		double Httf { get; set; }
		double Pocc { get; set; }

		bool Is_Climatise { get; set; }
		bool Is_ClimFictive { get; set; }

		double Pderog { get; set; }
		/// <summary>
		/// IndChaud and IndFroid are float[], unlike the double[] indices above, so their values
		/// carry only about seven significant digits when mixed with doubles.
		/// </summary>
		float[] IndChaud { get; }
		float[] IndFroid { get; }
		double R { get; }

		IEnumerator<NORBEMEX_Lineaire> ILineaire_iterator { get; }
		IEnumerator<COMETH_Data_Paroi_Opaque> IParoi_Opaque_iterator { get; }
		IEnumerator<NORBEMEX_Apport_Interne> IApport_interne_iterator { get; }
		IEnumerator<NORBEMEX_Emetteur> IEmetteur_chaud_iterator { get; }				// emetteur de chaleur
		IEnumerator<NORBEMEX_Emetteur> IEmetteur_froid_iterator { get; }				// emetteur de froid
		IEnumerator<NORBEMEX_Ventilateur_Local> IVentilateur_Local_iterator { get; }   // Ventilateur de recyclage local
		IEnumerator<NORBEMEX_Emetteur_ECS> IEmetteur_ECS_iterator { get; }				// emetteur d'eau chaude sanitaire
		IEnumerator<NORBEMEX_Entree_Air> IEntree_Air_iterator { get; }
		IEnumerator<NORBEMEX_Permeabilite> IPermeabilite_iterator { get; }

		IEnumerator<NORBEMEX_Grille> IGrille_iterator { get; }
		IEnumerator<NORBEMEX_Eclairage> IEclairage_iterator { get; }
		IEnumerator<NORBEMEX_Baie> IBaie_iterator { get; }
		IEnumerator<NORBEMEX_Base_Bouche_Conduit> IBouche_Conduit_iterator { get; }
		IEnumerator<NORBEMEX_Aeration> IAeration_Iterator { get; }
		IEnumerator<NORBEMEX_Brasseur_Air> IBrasseur_Air_iterator { get; }

		NORBEMEX_Relance IRelance { get; }
		NORBEMEX_Inertie IInertie { get; }
		NORBEMEX_Saison_Groupe ISaison { get; }
		NORBEMEX_Data_Emission_Rafraichissement_Direct Em_Raf_Direct { get; }

		double TempAirMax { get; set; }
		double TempAirMin { get; set; }
	}
}
