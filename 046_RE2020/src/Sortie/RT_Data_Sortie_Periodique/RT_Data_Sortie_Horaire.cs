using System.Runtime.InteropServices;
using velk = System;
using Xml = System.Xml;

namespace RE2020.Sortie.RT_Data_Sortie_Periodique
{
	/// <summary>
	/// One hourly value, with Heure from 0 to 23. The constructor is internal, so only this
	/// assembly creates items.
	/// </summary>
	[ClassInterface( ClassInterfaceType.AutoDual )] [ProgId( "RE2020.Data_RE2020.Sortie.Data_RT_Sortie_Mensuelle.RT_Data_Sortie_Horaire" )]
	public class RT_Data_Sortie_Horaire : RE2020.Sortie.RT_Data_Sortie_Base
	{
		/// <summary>
		/// Heure (de 0 à 23)
		/// </summary>
		public int Heure { get; set; }

		/// <summary>
		/// Valeur de la sortie
		/// </summary>
		public double Valeur { get; set; }

		/// <summary>
		/// Constructeur
		/// </summary>
		internal RT_Data_Sortie_Horaire()
		{
		}
	}
}
