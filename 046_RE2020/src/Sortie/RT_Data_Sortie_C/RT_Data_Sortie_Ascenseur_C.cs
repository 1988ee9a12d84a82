using System.Runtime.InteropServices;
using velk = System;
using Xml = System.Xml;

namespace RE2020.Sortie.RT_Data_Sortie_C
{
	/// <summary>
	/// Lift results, all plain doubles that start at 0. m_O_Cef_asc is a public property despite
	/// its field-style prefix. That exact name becomes both its XML element name and its COM member
	/// name.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)] [ProgId("RE2020.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Ascenseur_C")]
	public class RT_Data_Sortie_Ascenseur_C : RT_Data_Sortie_Base
	{
		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Ascenseur_C()
		{
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~RT_Data_Sortie_Ascenseur_C()
		{
		}

		/// <summary>
		/// Gets or libère O_Eti
		/// </summary>
		public double O_Eti { get; set; }

		/// <summary>
		/// Gets or libère O_Etm
		/// </summary>
		public double O_Etm { get; set; }

		/// <summary>
		/// Gets or libère O_Etot
		/// </summary>
		public double O_Etot { get; set; }

		/// <summary>
		/// Gets or sets the m_O_Cef_asc
		/// </summary>
		public double m_O_Cef_asc { get; set; }

		/// <summary>
		/// Gets or libère O_Emoy
		/// </summary>
		public double O_Emoy { get; set; }

		/// <summary>
		/// Gets or libère O_Tmobh
		/// </summary>
		public double O_Tmobh { get; set; }

		/// <summary>
		/// Gets or libère O_Ndem
		/// </summary>
		public double O_Ndem { get; set; }
	}
}
