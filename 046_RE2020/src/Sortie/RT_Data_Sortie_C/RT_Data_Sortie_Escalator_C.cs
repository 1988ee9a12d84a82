using System.Runtime.InteropServices;
using velk = System;
using Xml = System.Xml;

namespace RE2020.Sortie.RT_Data_Sortie_C
{
	/// <summary>
	/// O_Pesc_h has no fixed length and starts null. XmlSerializer writes nothing for a null array,
	/// so readers must check for null before indexing.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)] [ProgId("RE2020.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Escalator_C")]
	public class RT_Data_Sortie_Escalator_C : RT_Data_Sortie_Base
	{
		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Escalator_C()
		{
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~RT_Data_Sortie_Escalator_C()
		{
		}

		/// <summary>
		/// Gets or libère O_Pesc_h
		/// </summary>
		public double[] O_Pesc_h { get; set; }

		/// <summary>
		/// Gets or libère O_Cef_esc
		/// </summary>
		public double O_Cef_esc { get; set; }
	}
}
