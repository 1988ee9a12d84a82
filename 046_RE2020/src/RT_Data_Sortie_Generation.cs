/*
 * Groups the results of one generation: eight boolean O_Idsousdim flags plus a list of generator
 * outputs and a list of production-stockage outputs. The constructor creates both lists empty. The
 * XmlArray and XmlArrayItem attributes name them Sortie_Generateur_Collection and
 * Sortie_Production_Stockage_Collection, with items Sortie_Generateur and
 * Sortie_Production_Stockage.
 */
#region Using
using System;
using System.Collections.Generic;
#endregion

namespace RE2020
{
	public class RT_Data_Sortie_Generation : RT_Data_Sortie_Base
	{

        #region Propriété Shorthands

        /// <summary>
        /// All eight flags default to false and are set independently; nothing here keeps the Court
        /// and Long values consistent.
        /// </summary>
        public bool O_Idsousdim_Court_Ch { get; set; }

        public bool O_Idsousdim_Long_Ch { get; set; }

        public bool O_Idsousdim_Court_Fr { get; set; }

		public bool O_Idsousdim_Long_Fr { get; set; }

		public bool O_Idsousdim_Court_Ch_BE { get; set; }

		public bool O_Idsousdim_Long_Ch_BE { get; set; }

		public bool O_Idsousdim_Court_Fr_BE { get; set; }

		public bool O_Idsousdim_Long_Fr_BE { get; set; }

		#endregion

        #region Propriétés : Shorthands


        [System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Generateur", Type = typeof(RT_Data_Sortie_Generateur))]
		[System.Xml.Serialization.XmlArray("Sortie_Generateur_Collection")]
		public System.Collections.Generic.List<RT_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection
		{
			get
			{
				return this.m_Data_Sortie_Generateur_Collection;
			}
			// The setter stores whatever it receives, null included, and replaces the list the
			// constructor created.
			set
			{
				this.m_Data_Sortie_Generateur_Collection = value;
			}
		}
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Production_Stockage", Type = typeof(RT_Data_Sortie_Production_Stockage))]
		[System.Xml.Serialization.XmlArray("Sortie_Production_Stockage_Collection")]
		public System.Collections.Generic.List<RT_Data_Sortie_Production_Stockage> Data_Sortie_Production_Stockage_Collection
		{
			get
			{
				return this.m_Data_Sortie_Production_Stockage_Collection;
			}
			set
			{
				this.m_Data_Sortie_Production_Stockage_Collection = value;
			}
		}
		#endregion

		#region Variables privees
		private System.Collections.Generic.List<RT_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
		private System.Collections.Generic.List<RT_Data_Sortie_Production_Stockage> m_Data_Sortie_Production_Stockage_Collection;
		#endregion


		#region Constructeur(s) / Destructeur
		public RT_Data_Sortie_Generation()
        {

			this.m_Data_Sortie_Generateur_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Generateur>();
			this.m_Data_Sortie_Production_Stockage_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Production_Stockage>();
		}


		/// <summary>
		/// The garbage collector runs this finalizer; it only sets both list references to null.
		/// </summary>
		~RT_Data_Sortie_Generation()
		{
			this.m_Data_Sortie_Generateur_Collection = null ;
			this.m_Data_Sortie_Production_Stockage_Collection = null ;
		}
		#endregion
	}
}
