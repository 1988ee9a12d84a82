using System.Runtime.InteropServices;
using velk = System;
using Xml = System.Xml;

namespace RE2020.Sortie.RT_Data_Sortie_Periodique
{
	/// <summary>
	/// One monthly value, with Mois from 1 to 12. The owning collection is indexed from 0, so Mois
	/// is one more than the entry's position.
	/// </summary>
	[ClassInterface( ClassInterfaceType.AutoDual )] [ProgId( "RE2020.Data_RE2020.Sortie.Data_RT_Sortie_Mensuelle.RT_Data_Sortie_Mensuelle" )]
	public class RT_Data_Sortie_Mensuelle : RE2020.Sortie.RT_Data_Sortie_Base
	{
		/// <summary>
		/// Mois (de 1 à 12)
		/// </summary>
		public int Mois { get; set; }

		/// <summary>
		/// Valeur de la sortie
		/// </summary>
		public double Valeur { get; set; }

		/// <summary>
		/// Constructeur
		/// </summary>
		internal RT_Data_Sortie_Mensuelle() 
		{
		}
	}
}
