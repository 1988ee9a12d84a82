/*
 * Input record for a single-flow mechanical ventilation, adding exchanger settings, climatic and
 * hydraulic well links and a Cvent array to the shared mechanical-ventilation fields, all held as
 * plain stored values.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Classe de données d'entrée d'une ventilation simple flux "
	/// </summary>
	internal class COMETH_Data_VMC_Simple_Flux : COMETH_Data_Ventilation_Mecanique, NORBEMEX_VMC_Simple_Flux

	{

		private double[] m_Cvent;

		#region NORBEMEX_VMC_Simple_Flux Membres
		public RT_Type_Efficacite_Echangeur Type_eff_echangeur
		{
			set;
			get;
		}

		public RT_Type_Surventilation_Puits Synchro_Surventil_Puits
		{
			set;
			get;
		}


		public double Pch
		{
			set;
			get;
		}

		public double Pfr
		{
			set;
			get;
		}

		public int Id_Puits_Climatique
		{
			set;
			get;
		}
		public int Id_Puits_Hydraulique
		{
			set;
			get;
		}
		public RT_Detail_Echangeur_PH Detail_Echangeur_PH
		{
			set;
			get;
		}
		public double Efficacite_PH
		{
			set;
			get;
		}
		public double UA_echPH
		{
			set;
			get;
		}
		public int Id_Et
		{
			set;
			get;
		}
		/// <summary>
		/// Cvent starts null because the constructor does not allocate it, so an array must be
		/// assigned before indexing.
		/// </summary>
		public double[] Cvent
		{
			set
			{
				m_Cvent = value;
			}
			get
			{
				return m_Cvent;
			}
		}
		#endregion
		public COMETH_Data_VMC_Simple_Flux()
		{
			// Assigns the record name through the Name property.
			this.Name = "vmc_simple_flux";
		}
	}

}
