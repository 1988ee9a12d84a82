// Brought from 046_RE2020 (Core/Engine/COMETH_Recuperateur_EG.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using RT2012;

namespace COMETH
{
	public class COMETH_Recuperateur_EG : COMETH_Distribution_Evacuation_EG
	{
		public E_Position_Recuperateur Position_recuperateur { get; set; }

		public int Nb_echangeurs { get; set; }

		public int Nb_douches_bains_relies { get; set; }

		public int Nb_douches_bains_non_relies { get; set; }

		public int Id_distribution_inter { get; set; }

		public COMETH_Recuperateur_EG()
		{
		}

		/// <summary>
		/// Copies every setting from the data object onto this recuperator, the inherited
		/// evacuation and downstream lengths and pump power included. An exchanger is built only
		/// when the data carries one, so with a null Echangeur the current Echangeur property is
		/// left as it was.
		/// </summary>
		public void Transfert_Data(COMETH_Data_Recuperateur_EG aData_RecuperateurEG)
		{
			this.gh = aData_RecuperateurEG.Index;
			this.L_evac_vc = aData_RecuperateurEG.L_evac_vc;
			this.L_evac_vnc = aData_RecuperateurEG.L_evac_vnc;
			this.L_aval_vc = aData_RecuperateurEG.L_aval_vc;
			this.L_aval_vnc = aData_RecuperateurEG.L_aval_vnc;
			this.P_relevage_nominale = aData_RecuperateurEG.P_relevage_nominale;
			this.Id_distribution_inter = aData_RecuperateurEG.Id_distribution_inter;
			this.Position_recuperateur = aData_RecuperateurEG.Position_recuperateur;
			this.Nb_echangeurs = aData_RecuperateurEG.Nb_echangeurs;
			this.Nb_douches_bains_relies = aData_RecuperateurEG.Nb_douches_bains_relies;
			this.Nb_douches_bains_non_relies = aData_RecuperateurEG.Nb_douches_bains_non_relies;
			if (aData_RecuperateurEG.Echangeur != null)
			{
				// The new exchanger receives this recuperator as its first constructor argument,
				// together with its own data.
				this.Echangeur = new COMETH_Echangeur_EG(this, aData_RecuperateurEG.Echangeur);
				// The uint cast turns the test into 0 <= value <= 1 in a single compare. Positions
				// whose underlying value is 0 or 1 set the broadcast flag; every other value,
				// negative ones included, clears it.
				if ((uint)this.Position_recuperateur <= 1U)
				{
					this.Echangeur.Is_Broadcast_ThetaCW = true;
					return;
				}
				this.Echangeur.Is_Broadcast_ThetaCW = false;
			}
		}
	}
}
