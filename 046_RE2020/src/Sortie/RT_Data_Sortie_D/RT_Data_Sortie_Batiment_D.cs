/*
 * Root of the D output tree: a building object that holds only its list of zone results, which
 * XmlSerializer writes as Sortie_Zone_D_Collection with one Sortie_Zone_D element per zone.
 */
using Xml = System.Xml;
using System.Runtime.InteropServices;
using velk = System;

namespace RE2020.Sortie.RT_Data_Sortie_D
{
	[ClassInterface(ClassInterfaceType.AutoDual)] [ProgId("RE2020.Sortie.RT_Data_Sortie_D.RT_Data_Sortie_Batiment_D")]
	public class RT_Data_Sortie_Batiment_D : RT_Data_Sortie_Base
	{
		private System.Collections.Generic.List<RT_Data_Sortie_Zone_D> m_Data_Sortie_Zone_D_Collection;
		/// <summary>
		/// Renaming either the array element or the item element changes the XML format that
		/// readers expect.
		/// </summary>
		[Xml.Serialization.XmlArray("Sortie_Zone_D_Collection"), Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Zone_D", Type = typeof(RT_Data_Sortie_Zone_D))]
		public System.Collections.Generic.List<RE2020.Sortie.RT_Data_Sortie_D.RT_Data_Sortie_Zone_D> Data_Sortie_Zone_D_Collection { get { return m_Data_Sortie_Zone_D_Collection; } set { m_Data_Sortie_Zone_D_Collection = value; } }

		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Batiment_D()
		{
			// The list starts empty rather than null, so zones can be added directly.
			m_Data_Sortie_Zone_D_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Zone_D>();
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~RT_Data_Sortie_Batiment_D()
		{
			// Runs only at finalization and only drops the list reference.
			m_Data_Sortie_Zone_D_Collection = null;
		}
	}
}
