using System.Runtime.InteropServices;
using velk = System;
using Xml = System.Xml;

namespace RE2020.Sortie.RT_Data_Sortie_D
{
	/// <summary>
	/// Zone-level comfort results: reference, habitable and useful surfaces plus the zone's groups.
	/// Typologie is internal, so COM clients don't see it and XmlSerializer, which writes only
	/// public members, leaves it out of the XML.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)] [ProgId("RE2020.Sorties.RT_Data_Sortie_D.RT_Data_Sortie_Zone_D")]
	public class RT_Data_Sortie_Zone_D : RT_Data_Sortie_Base
	{
		private System.Collections.Generic.List<RT_Data_Sortie_Groupe_D> m_Data_Sortie_Groupe_D_Collection;

		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Zone_D()
		{
			// The list starts empty so groups can be appended and deserialization fills this same
			// list.
			m_Data_Sortie_Groupe_D_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Groupe_D>();
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~RT_Data_Sortie_Zone_D()
		{
			m_Data_Sortie_Groupe_D_Collection = null;
		}

		/// <summary>
		/// Gets or sets the O_SREF
		/// </summary>
		public double O_SREF { get; set; }

		/// <summary>
		/// Gets or sets the O_SHAB
		/// </summary>
		public double O_SHAB { get; set; }

		/// <summary>
		/// Gets or sets the O_SU
		/// </summary>
		public double O_SU { get; set; }

		/// <summary>
		/// Gets or sets the Data_Sortie_Groupe_D_Collection
		/// </summary>
		[Xml.Serialization.XmlArray("Sortie_Groupe_D_Collection"), Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Groupe_D", Type = typeof(RT_Data_Sortie_Groupe_D))]
		public System.Collections.Generic.List<RT_Data_Sortie_Groupe_D> Data_Sortie_Groupe_D_Collection { get => m_Data_Sortie_Groupe_D_Collection; set => m_Data_Sortie_Groupe_D_Collection = value; }

		/// <summary>
		/// Gets or sets the Typologie
		/// </summary>
		internal RE2020.Typologie.Typologie_Base Typologie { get; set; }
	}
}
