// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Evacuation_EG_Intergroupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
	/// <summary>
	/// Grey-water branch whose sources come from a collection of recovery units rather than from
	/// direct AddSource calls. Each Run clears the totals, then sums every unit's temperature,
	/// flows, volume and count. It then applies upstream losses, drives the exchanger, applies
	/// downstream losses, and records the draw time and lift-pump energy. Transfert_Data starts
	/// with an empty unit collection, so units must be added before Run contributes anything, and
	/// it sets the exchanger to broadcast its cold-water temperature.
	/// </summary>
	public class COMETH_Distribution_Evacuation_EG_Intergroupe : COMETH_Distribution_Evacuation_EG
	{
		public COMETH_Distribution_Evacuation_EG_Intergroupe()
		{
		}

		public COMETH_Recuperateur_EG_Collection Recuperateur_Collection { get; set; }

		public void GetSources()
		{
			foreach (COMETH_Recuperateur_EG recuperateur in this.Recuperateur_Collection)
			{
				this.AddSource(recuperateur.Theta, recuperateur.Q_eg, recuperateur.Q_cw, recuperateur.V_uw_rat_douches_bains_relies, recuperateur.Nb_total_douches_bains_relies);
			}
		}

		public void Run()
		{
			this.ResetSource();
			this.GetSources();
			// Order matters: Theta must already be lowered by upstream losses when the exchanger
			// reads it, and downstream losses are applied only after the exchanger call.
			this.Calcul_pertes_thermiques_en_amont();
			base.TransmetVersEchangeur();
			this.Calcul_pertes_thermiques_en_aval();
			this.Calcul_Temps_moyen_puisage_par_heure_relies();
			this.Calcul_energie_consommee_pompe_de_relevage();
		}

		public void Transfert_Data(COMETH_Data_Distribution_Evacuation_EG_Intergroupe aData_DistEvacEGIntergr)
		{
			this.gh = aData_DistEvacEGIntergr.Index;
			this.L_evac_vc = aData_DistEvacEGIntergr.L_evac_vc;
			this.L_evac_vnc = aData_DistEvacEGIntergr.L_evac_vnc;
			this.L_aval_vc = aData_DistEvacEGIntergr.L_aval_vc;
			this.L_aval_vnc = aData_DistEvacEGIntergr.L_aval_vnc;
			this.P_relevage_nominale = aData_DistEvacEGIntergr.P_relevage_nominale;
			this.Recuperateur_Collection = new COMETH_Recuperateur_EG_Collection();
			this.Echangeur = new COMETH_Echangeur_EG(this, aData_DistEvacEGIntergr.Echangeur);
			this.Echangeur.Is_Broadcast_ThetaCW = true;
		}
	}
}
