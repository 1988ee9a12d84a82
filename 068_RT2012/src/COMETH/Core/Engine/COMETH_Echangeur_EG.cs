// Brought from 046_RE2020 (Core/Engine/COMETH_Echangeur_EG.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using System.Xml.Serialization;
using COMETH.Data.Sortie.Emi.Data_Echangeur_EG;
using RT2012;

namespace COMETH 
{
	// Main class : COMETH_Echangeur_EG
	public class COMETH_Echangeur_EG : COMETH_Objet
	{
		/// <summary>
		/// Delegates all set-up to Transfert_Data, so the same instance can be re-bound to new data
		/// later by calling that method again.
		/// </summary>
		public COMETH_Echangeur_EG(COMETH_Distribution_Evacuation_EG aCOMETH_Distribution_Evacuation_EG, COMETH_Data_Echangeur_EG aData_Echangeur)
		{
			Transfert_Data(aCOMETH_Distribution_Evacuation_EG, aData_Echangeur);
		}

		/// <summary>
		/// Keeps the distribution object that Run feeds with the preheated temperature, and copies
		/// status, fixed efficiency, Ctrans and generation id from the data object, whose members
		/// are read directly.
		/// </summary>
		public void Transfert_Data(COMETH_Distribution_Evacuation_EG aCOMETH_Distribution_Evacuation_EG, COMETH_Data_Echangeur_EG aData_Echangeur)
		{
			m_COMETH_Distribution_Evacuation_EG = aCOMETH_Distribution_Evacuation_EG;
			m_Statut_Efficacite_Recuperateur = aData_Echangeur.Statut_Efficacite_Recuperateur;
			m_Efficacite_Echangeur_fixe = aData_Echangeur.Efficacite_Echangeur_fixe;
			m_Ctrans = aData_Echangeur.Ctrans;
			m_Id_Generation = aData_Echangeur.Id_Gen;
		}

		/// <summary>
		/// Derives the exchanger efficiency from Ce_evac and Ccw_entrant, which Run sets just
		/// before; the status picks how the fixed efficiency is weighted, then unequal rates go
		/// through a counter-flow correction.
		/// </summary>
		public void Calcul_Efficacite_Simplifie()
		{
			// The smaller capacity rate divides every case below, so a zero flow on either side is
			// caught first and yields efficiency 0 instead of a division by zero.
			double iminCE_Cw_tmp_cache = Math.Min(this.Ce_evac, this.Ccw_entrant);
			if (iminCE_Cw_tmp_cache == 0)
			{
				this.Efficacite_Echangeur = 0;
				return;
			}
			switch (m_Statut_Efficacite_Recuperateur)
			{
				case E_Statut_Efficacite_Recuperateur.ValeurCertifiee:
					// Certified value: fixed efficiency times Ctrans, scaled by Ccw_entrant over
					// the smaller rate; when Ccw_entrant is the smaller one the scale is 1, so 0.6
					// with Ctrans 1 stays 0.6.
					this.Efficacite_Echangeur = m_Efficacite_Echangeur_fixe * m_Ctrans * Ccw_entrant / iminCE_Cw_tmp_cache;
					break;
				case E_Statut_Efficacite_Recuperateur.ValeurJustifiee:
					// Justified value: same as certified, reduced by the factor 0.9.
					this.Efficacite_Echangeur = 0.9 * m_Efficacite_Echangeur_fixe * m_Ctrans * Ccw_entrant / iminCE_Cw_tmp_cache;
					break;
				case E_Statut_Efficacite_Recuperateur.ValeurDeclaree:
					// Declared value: 0.8 × fixed efficiency × Ctrans, capped at 0.15 before the
					// rate scaling; e.g. 0.6 × 1 × 0.8 = 0.48 is cut to 0.15.
					this.Efficacite_Echangeur = Math.Min(0.8 * m_Efficacite_Echangeur_fixe * m_Ctrans, 0.15) * Ccw_entrant / iminCE_Cw_tmp_cache;
					break;
				case E_Statut_Efficacite_Recuperateur.ValeurDefaut:
					// Default value ignores the stored efficiency and Ctrans and uses 0.12 scaled
					// by the rate ratio.
					this.Efficacite_Echangeur = 0.12 * Ccw_entrant / iminCE_Cw_tmp_cache;
					break;
			}

			// Equal rates skip this block because the formula becomes 0/0 at C = 1, while the
			// balanced relation NUT/(1+NUT) just gives back the input efficiency.
			if (Ce_evac != Ccw_entrant)
			{
				// The efficiency is treated as that of a balanced exchanger and inverted to NUT;
				// e.g. 0.6 gives NUT = 0.6 / 0.4 = 1.5.
				this.Nut = this.Efficacite_Echangeur / (1 - this.Efficacite_Echangeur);
				double C_tmp_cache = Math.Min(this.Ce_evac, this.Ccw_entrant) / Math.Max(this.Ce_evac, this.Ccw_entrant);
				// Counter-flow effectiveness at ratio C; with NUT 1.5 and Ce_evac twice
				// Ccw_entrant, C = 0.5, exp(-0.75) ≈ 0.472, result ≈ 0.528 / 0.764 ≈ 0.69.
				this.Efficacite_Echangeur = (1 - Math.Exp(-this.Nut * (1 - C_tmp_cache))) / (1 - C_tmp_cache * Math.Exp(-this.Nut * (1 - C_tmp_cache)));
			}
		}

		/// <summary>
		/// Run calls this; it only forwards to Calcul_Efficacite_Simplifie.
		/// </summary>
		public void Calcul_Efficacite()
		{
			Calcul_Efficacite_Simplifie();
		}

		public void Run(double aTemp_EG, double aQ_EG, double aQ_CW)
		{
			this.Ce_evac = 4181620d * aQ_EG;
			this.Ccw_entrant = 4181620d * aQ_CW;
			// Must follow the two capacity-rate assignments, since the efficiency is computed from
			// them.
			Calcul_Efficacite();
			// The climate cold-water temperature is read once and used as the cold-side inlet for
			// both outlet temperatures.
			double iClimat_Teau_Valeur_tmp_cache = Climat.Teau.Valeur;
			if (this.Ccw_entrant != 0)
			{
				// Preheated water = Teau + efficiency × (Temp_EG − Teau) × min/Ccw; e.g. Teau 10,
				// Temp_EG 30, efficiency 0.5, equal rates: 10 + 0.5 × 20 = 20.
				this.Theta_CW_prechauff = iClimat_Teau_Valeur_tmp_cache + this.Efficacite_Echangeur * (aTemp_EG - iClimat_Teau_Valeur_tmp_cache) * Math.Min(Ce_evac, Ccw_entrant) / Ccw_entrant;
			}
			else
			{
				// No cold-water flow: nothing is preheated, so the water stays at Teau and the
				// division is avoided.
				this.Theta_CW_prechauff = iClimat_Teau_Valeur_tmp_cache;
			}
			if (this.Ce_evac != 0)
			{
				// Leaving drain water moves toward Teau by the same effectiveness, scaled by
				// min/Ce_evac; with the numbers above it drops from 30 to 20.
				this.Theta_res_evac = aTemp_EG + this.Efficacite_Echangeur * (iClimat_Teau_Valeur_tmp_cache - aTemp_EG) * Math.Min(this.Ce_evac, this.Ccw_entrant) / this.Ce_evac;
			}
			else
			{
				// No drain flow: its temperature passes through unchanged.
				this.Theta_res_evac = aTemp_EG;
			}
			// Listeners are notified only when broadcasting is switched on and at least one
			// handler is attached.
			if (m_Is_Broadcast_ThetaCW && Broadcast_ThetaCW != null)
			{
				Broadcast_ThetaCW(this, this.Theta_CW_prechauff);
			}
			int iCadencer_T_Simul_Valeur_tmp_cache = this.Cadenceur.T_Simul.Valeur;
			// RE2020-only part left out: the outputs O_EE, O_NUT, O_Q_CW, O_Q_EG, O_Temp_CW, O_Temp_CW_prechauff, O_Temp_EG, absent from 068's COMETH_Data_Sortie_Echangeur_EG.
			m_COMETH_Distribution_Evacuation_EG.Theta_prechauffee = this.Theta_CW_prechauff;
		}

		#region Variables
		private E_Statut_Efficacite_Recuperateur m_Statut_Efficacite_Recuperateur;
		private double m_Efficacite_Echangeur_fixe;
		public double m_Ctrans;
		private int m_Id_Generation;
		/// <summary>
		/// Recomputed on each Run; between runs it holds the last result.
		/// </summary>
		private double m_Efficacite_Echangeur;
		private double m_Nut;
		/// <summary>
		/// Capacity rates set by Run from the two flows with the same factor; they are the only
		/// inputs of the efficiency calculation besides the stored data.
		/// </summary>
		private double m_Ce_evac;
		private double m_Ccw_entrant;
		private double m_C;
		private COMETH_Distribution_Evacuation_EG m_COMETH_Distribution_Evacuation_EG;
		private COMETH_Data_Sortie_Echangeur_EG m_Data_Sortie_Echangeur;
		/// <summary>
		/// Last preheated temperature, also handed to the distribution object at the end of Run.
		/// </summary>
		private double m_Theta_CW_prechauff;
		/// <summary>
		/// False until set through Is_Broadcast_ThetaCW, so Run raises no event by default.
		/// </summary>
		private bool m_Is_Broadcast_ThetaCW;
		private double m_Theta_res_evac;
		#endregion
		#region Events
		/// <summary>
		/// Raised from Run with the preheated cold-water temperature as its double argument.
		/// </summary>
		public event Broadcast_ThetaCW_Handler Broadcast_ThetaCW;
		#endregion

		public E_Statut_Efficacite_Recuperateur Statut_Efficacite_Recuperateur
		{
			get
			{
				return m_Statut_Efficacite_Recuperateur;
			}
			set { m_Statut_Efficacite_Recuperateur = value; }
		}
		
		public double Efficacite_Echangeur_fixe
		{
			get
			{
				return m_Efficacite_Echangeur_fixe;
			}
			set { m_Efficacite_Echangeur_fixe = value; }
		}

		public double Ctrans 
		{ 
			get { return m_Ctrans; }
			set { m_Ctrans = value; }
		}
		public int Id_Gen 
		{ 
			get { return m_Id_Generation; }
			set { m_Id_Generation = value; }
		}
		public double Efficacite_Echangeur 
		{ 
			get { return m_Efficacite_Echangeur; }
			set { m_Efficacite_Echangeur = value; }
		}
		public double Nut 
		{ 
			get { return m_Nut; }
			set { m_Nut = value; }
		}
		public double Ce_evac 
		{ 
			get { return m_Ce_evac; }
			set { m_Ce_evac = value; }
		}
		public double Ccw_entrant 
		{ 
			get { return m_Ccw_entrant; }
			set { m_Ccw_entrant = value; }
		}
		public double C 
		{ 
			get { return m_C; }
			set { m_C = value; }
		}
		public COMETH_Data_Sortie_Echangeur_EG Data_Sortie_Echangeur 
		{ 
			get { return m_Data_Sortie_Echangeur; }
			set { m_Data_Sortie_Echangeur = value; }
		}
		public double Theta_CW_prechauff 
		{ 
			get { return m_Theta_CW_prechauff; }
			set { m_Theta_CW_prechauff = value; }
		}
		public bool Is_Broadcast_ThetaCW 
		{ 
			get { return m_Is_Broadcast_ThetaCW; }
			set { m_Is_Broadcast_ThetaCW = value; }
		}
		public double Theta_res_evac 
		{ 
			get { return m_Theta_res_evac; }
			set { m_Theta_res_evac = value; }
		}
		#region Delegates
		public delegate void Broadcast_ThetaCW_Handler(object sender, double e);
		#endregion
	}
}
