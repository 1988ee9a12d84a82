#pragma warning disable CA1069, CS8981

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface d'un masque lointain
    /// </summary>
    interface NORBEMEX_Masque_Lointain_Azimutal : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
	{
		/// <summary>Azimut des masques lointains azimutaux.</summary>
		double[] Az { get; set; }
		// Angle vertical du masques lointains azimutaux.
		double[] Gamma { get; set; }
		// type de masque vu si il y a végétation 
		bool Vegetation { get; set; }
		// Plage de vegetation durant la quelle le masque est vu 
		int Debut_Vegetation { get; set; }
		/// <summary>
		/// The start and end of the vegetation range are independent ints; the interface does not
		/// check that the start comes before the end.
		/// </summary>
		int Fin_Vegetation { get; set; }
	}
}
