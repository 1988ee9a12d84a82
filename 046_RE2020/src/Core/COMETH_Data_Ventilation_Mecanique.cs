using System;
using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Classe de données d'entrée d'une ventilation mécanique
	/// </summary>
	internal class COMETH_Data_Ventilation_Mecanique : COMETH_Data_Input_Base, NORBEMEX_Data_Ventilation_Mecanique

	{
		/// <summary>
		/// Each array holds six night-cooling parameters for its season. Subclasses can reach the
		/// fields directly.
		/// </summary>
		protected double[] m_Param_Rafnoc_MiSaison;
		protected double[] m_Param_Rafnoc_Ete;

		/// <summary>
		/// Every mechanical ventilation subclass runs this first. The subclass then overwrites the
		/// name, but the two arrays stay allocated.
		/// </summary>
		public COMETH_Data_Ventilation_Mecanique()
		{
			m_Name = "base_ventilation_mecanique";

			// Allocated so a fresh object never exposes null night-cooling arrays. The setters
			// below still accept null or an array of any length, and they replace the reference
			// rather than copy the values.
			m_Param_Rafnoc_MiSaison = new double[6];
			m_Param_Rafnoc_Ete = new double[6];
		}

		/// <summary>
		/// Type de ventilation mécanique 
		///Double_Flux, Simple_Flux, Ventilo_Convecteur
		/// </summary>
		public RT_Type_Ven_Meca Type_Ventilation_Mecanique { get; set; }

		/// <summary>
		/// Température consignée de préchauffage
		/// </summary>
		public double T_cons_prechaud { get; set; }

		/// <summary>
		/// Température consignée de prérefroidissement
		/// </summary>
		public double T_cons_prefroid { get; set; }

		/// <summary>
		/// Température d'extraction de préchauffage
		/// </summary>
		public double T_ex_prechaud { get; set; }

		/// <summary>
		/// Température d'extraction de prérefroidissement
		/// </summary>
		public double T_ex_prefroid { get; set; }

		#region NORBEMEX_Data_Ventilation_Mecanique Membres

		/// <summary>
		/// "Is Rafraichissement Nocturne ? "
		/// </summary>
		public int Is_Rafnoc { get; set; }

		/// <summary>
		/// "Paramètres Rafnoc mi-saison  "
		/// </summary>
		public double[] Param_Rafnoc_MiSaison
		{
			// Returns the live array. Writing into it changes this object's parameters.
			get { return m_Param_Rafnoc_MiSaison; }
			set { m_Param_Rafnoc_MiSaison = value; }
		}

		/// <summary>
		/// "Paramètres Rafnoc été"
		/// </summary>
		public double[] Param_Rafnoc_Ete
		{
			get { return m_Param_Rafnoc_Ete; }
			set { m_Param_Rafnoc_Ete = value; }
		}

		/// <summary>
		/// "Puissance spécifique de ventilation Rafnoc Rejet (W/(m3/h))"
		/// </summary>
		public double Pvent_rafnoc_rep { get; set; }

		/// <summary>
		/// "Puissance spécifique de ventilation Rafnoc Soufflage (W/(m3/h))"
		/// </summary>
		public double Pvent_rafnoc_souf { get; set; }

		#endregion
	}
}
