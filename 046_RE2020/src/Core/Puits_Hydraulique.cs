using System;
using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Input data for a water-loop ground exchanger. This class declares no constructor, so its
	/// name is whatever COMETH_Data_Input_Base leaves in m_Name. All temperatures, powers and
	/// dimensions stay at zero and Type_gestion_PH takes its value-0 member until assigned.
	/// </summary>
	internal class COMETH_Data_Puits_Hydraulique : COMETH_Data_Input_Base
	{

		/// <summary>
		/// "Température extérieure d'arrêt du puits hydraulique en hiver "
		/// </summary>
		public double Theta_ext_arret_PH_hiver { get; set; }

		/// <summary>
		/// "Température extérieure d'arrêt du puits hydraulique en été "
		/// </summary>
		public double Theta_ext_arret_PH_ete { get; set; }

		/// <summary>
		/// "Type de gestion du puits hydraulique  "
		/// </summary>
		public RT_Type_Gestion_PH Type_gestion_PH { get; set; }

		/// <summary>
		/// "Profondeur"
		/// </summary>
		public double Z { get; set; }

		/// <summary>
		/// "Température d'arrêt 1"
		/// </summary>
		public double Theta_arret_1 { get; set; }

		/// <summary>
		/// "Température d'arrêt 2"
		/// </summary>
		public double Theta_arret_2 { get; set; }

		/// <summary>
		/// "Température de démarrage 1"
		/// </summary>
		public double Theta_dem_1 { get; set; }

		/// <summary>
		/// "Température de démarrage 2"
		/// </summary>
		public double Theta_dem_2 { get; set; }


		/// <summary>
		/// "Puissance Q_PH_max (W)"
		/// </summary>
		public double Q_PH_max { get; set; }

		/// <summary>
		/// "Puissance électrique (W)"
		/// </summary>
		public double P_PH_max { get; set; }

		/// <summary>
		/// "Longueur enterrée du puits climatique"
		/// </summary>
		public double L { get; set; }

		/// <summary>
		/// "Diamètre intérieur"
		/// </summary>
		public double d_i { get; set; }

		/// <summary>
		/// "Epaisseur des parois"
		/// </summary>
		public double e_p { get; set; }
		/// <summary>
		/// "Conductivité thermique du tube"
		/// </summary>
		public double Lamda_tube { get; set; }

		/// <summary>
		/// "Diffusivité du sol"
		/// </summary>
		public double gm { get; set; }

	}

	/// <summary>
	/// The item type is the concrete class, not an interface. Items therefore come back as
	/// COMETH_Data_Puits_Hydraulique without a cast.
	/// </summary>
	internal class COMETH_Data_Puits_Hydraulique_Collection : COMETH_Data_Base_Collection<COMETH_Data_Puits_Hydraulique>
	{
	}
}
