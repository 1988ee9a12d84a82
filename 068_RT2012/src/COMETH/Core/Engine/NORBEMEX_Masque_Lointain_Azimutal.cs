// Brought from 046_RE2020 (Core/Engine/NORBEMEX_Masque_Lointain_Azimutal.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Base;
#pragma warning disable CA1069, CS8981

namespace COMETH
{
    /// <summary>
    /// Défini l'interface d'un masque lointain
    /// </summary>
    public interface NORBEMEX_Masque_Lointain_Azimutal : NORBEMEX_Data_Masque, NORBEMEX_Data_Base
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
