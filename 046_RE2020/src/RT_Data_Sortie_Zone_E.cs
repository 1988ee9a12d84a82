/*
 * Output of one zone: two hourly collections, Theta_Ext and Isr_Horiz, plus a list of group E
 * results. The constructor creates all three, so each hourly collection already holds 24 entries
 * with Heure and Index 0 to 23, and the group list starts empty.
 */
#region using 


#endregion

namespace RE2020
{
	public class RT_Data_Sortie_Zone_E : RT_Data_Sortie_Base
	{

		#region Données retournées
		
		/// <summary>
		/// Temperature exterieure pour Ubat.
		/// </summary>
		[System.Xml.Serialization.XmlArray]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
		public RT_Data_Sortie_Horaire_Collection Theta_Ext { get; set; }
		
		/// <summary>
		/// Irradiation horizontale globale pour UBat
		/// </summary>
		[System.Xml.Serialization.XmlArray]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Horaire))]
		public RT_Data_Sortie_Horaire_Collection Isr_Horiz { get; set; }

		#endregion


		#region Constructeur(s) / Destructeur

		public RT_Data_Sortie_Zone_E()
		{
			Theta_Ext = new RT_Data_Sortie_Horaire_Collection();
			Isr_Horiz = new RT_Data_Sortie_Horaire_Collection();
			this.Data_Sortie_Groupe_E_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Groupe_E>();
		}

		~RT_Data_Sortie_Zone_E()
		{

		}

		#endregion

		/// <summary>
		/// An internal field that stays null until other code assigns it; because it is not public,
		/// System.Xml.Serialization skips it.
		/// </summary>
		internal Services.Typologie.Typologie_Base Typologie;

		#region Proprietees : Shordes

		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Groupe_E", Type = typeof(RT_Data_Sortie_Groupe_E))]
		[System.Xml.Serialization.XmlArray("Sortie_Groupe_E_Collection")]
		public System.Collections.Generic.List<RT_Data_Sortie_Groupe_E> Data_Sortie_Groupe_E_Collection { get; set; }

		#endregion
	}
}
