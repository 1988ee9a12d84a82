using System;
using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Classe de données d'entrée d'un puits climatique
	/// </summary>
	internal class COMETH_Data_Puits_Climatique : COMETH_Data_Input_Base, NORBEMEX_Puits_Climatique
	{
		/// <summary>
		/// Sets only the name. Every numeric input stays at zero until assigned. Type_gest_PC takes
		/// the enum member whose value is 0, which the property doc lists as standard management.
		/// </summary>
		public COMETH_Data_Puits_Climatique()
		{
			// This name string is what identifies the object as an earth-air exchanger input. It
			// is not the class name.
			m_Name = "puits_climatique";
		}

		#region NORBEMEX_Puits_Climatique Membres

		/// <summary>
		/// Température de l'air intérieure"
		/// </summary>
		public double Tair_in { get; set; }

		/// <summary>
		/// Débit d'air dans l'installation"
		/// </summary>
		public double m_air { get; set; }

		/// <summary>
		/// "Nombre de tubes"
		/// </summary>
		public double n_d { get; set; }

		/// <summary>
		/// "Profondeur"
		/// </summary>
		public double Z { get; set; }

		/// <summary>
		/// Longueur enterrée du puits climatique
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

		/// <summary>
		/// Type de gestion du puit (=0 gestion normalisé, =1 gestion selon la température extérieure)
		/// </summary>
		public E_Type_gest_PC Type_gest_PC { get; set; }

		/// <summary>
		/// Température extérieure d'arrêt du puits climatique en hiver (°C)
		/// </summary>
		public double Theta_ext_arret_PC_hiver { get; set; }


		/// <summary>
		/// Température extérieure d'arrêt du puits climatique en été (°C)
		/// </summary>
		public double Theta_ext_arret_PC_ete { get; set; }

		#endregion
	}
}
