/*
 * An output block holding only a list of generator results, written under
 * Sortie_Generateur_Collection with Sortie_Generateur items. The constructor starts the list
 * empty; the setter can replace it, null included, and the finalizer only clears the reference.
 */
namespace RE2020
{
	public class RT_Data_Sortie_PCAD : RT_Data_Sortie_Base
	{

		#region Propriétés 

		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Generateur", Type = typeof(RT_Data_Sortie_Generateur))]
		[System.Xml.Serialization.XmlArray("Sortie_Generateur_Collection")]
		public System.Collections.Generic.List<RT_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection
		{
			get
			{
				return this.m_Data_Sortie_Generateur_Collection;
			}
			set
			{
				this.m_Data_Sortie_Generateur_Collection = value;
			}
		}
		#endregion

		#region Variables privees
		private System.Collections.Generic.List<RT_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
		#endregion


		#region Constructeur(s) / Destructeur
		public RT_Data_Sortie_PCAD()
        {

			this.m_Data_Sortie_Generateur_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Generateur>();
		}


		~RT_Data_Sortie_PCAD()
		{
			this.m_Data_Sortie_Generateur_Collection = null ;
		}
		#endregion
	}
}
