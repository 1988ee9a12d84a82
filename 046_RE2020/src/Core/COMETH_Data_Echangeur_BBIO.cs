using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Classe de données d'entrée d'un Echangeur BBIO
	/// </summary>
	internal class COMETH_Data_Echangeur_BBIO : COMETH_Data_Ventilation_Mecanique, NORBEMEX_Echangeur_BBIO
	{

		private double[] m_Cvent;


		#region NORBEMEX_Echangeur_BBIO Membres

		public double Epsilon { get; set; }

		#endregion

		/// <summary>
		/// Only the name is set. Epsilon and all inherited inputs stay at zero until assigned.
		/// </summary>
		public COMETH_Data_Echangeur_BBIO()
		{
			m_Name = "echangeur_bbio";
		}
	}
}
