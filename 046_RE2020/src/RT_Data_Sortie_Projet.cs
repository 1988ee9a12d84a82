/*
 * Root of the calculation output: project values such as Departement, Zone_Climatique_Ete,
 * Zone_Climatique_Hiver and Altitude, plus one list per kind of result block (Batiment B, C, D and
 * E, Generation, PCAD, Parking, Sensibilite_Batiment and Groupe_Inconf). The constructor creates
 * every list empty, and Init_Collections replaces some of them with fresh lists. Write_XMLFile
 * joins a directory and a file name and calls Write. Write deletes any existing file, builds the
 * XML tree through GetXelement under the en-US culture, adds a HashKey attribute to the root and
 * saves it.
 */
#region using
using System;
using System.Collections.Generic;
using System.IO;
using static RE2020.Core.COMETH_Status;
using RE2020.Services.Output;
#endregion

namespace RE2020
{
	/// <summary>
	/// XmlRoot marks this class as a root element type for System.Xml.Serialization, but the file
	/// that Write produces is built by Service_Sortie_Projet.
	/// </summary>
	[System.Xml.Serialization.XmlRootAttribute()]
	public class RT_Data_Sortie_Projet : RT_Data_Sortie_Base
	{

		#region Propriétés : Shorthands
		public string Version { get; set; }

		[System.Xml.Serialization.XmlArray("Groupe_Inconf_Collection")]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Groupe_D", Type = typeof(RT_Data_Sortie_Batiment_B))]
		public System.Collections.Generic.List<RT_Data_Sortie_Groupe_D> Groupe_Inconf_Collection { get; internal set; }

		public int Departement { get; set; }

		public string Zone_Climatique_Ete { get; set; }

		public string Zone_Climatique_Hiver { get; set; }

		public double Altitude { get; set; }

		[System.Xml.Serialization.XmlArray("Sortie_Batiment_B_Collection")]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Batiment_B", Type = typeof(RT_Data_Sortie_Batiment_B))]
		public System.Collections.Generic.List<RT_Data_Sortie_Batiment_B> Data_Sortie_Batiment_B_Collection { get; set; }

		[System.Xml.Serialization.XmlArray("Sortie_Batiment_C_Collection")]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Batiment_C", Type = typeof(RT_Data_Sortie_Batiment_C))]
		public System.Collections.Generic.List<RT_Data_Sortie_Batiment_C> Data_Sortie_Batiment_C_Collection { get; set; }

		[System.Xml.Serialization.XmlArray("Sortie_Batiment_D_Collection")]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Batiment_D", Type = typeof(RT_Data_Sortie_Batiment_D))]
		public System.Collections.Generic.List<RT_Data_Sortie_Batiment_D> Data_Sortie_Batiment_D_Collection { get; set; }

		[System.Xml.Serialization.XmlArray("Sortie_Batiment_E_Collection")]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Batiment_E", Type = typeof(RT_Data_Sortie_Batiment_E))]
		public System.Collections.Generic.List<RT_Data_Sortie_Batiment_E> Data_Sortie_Batiment_E_Collection { get; set; }

		[System.Xml.Serialization.XmlArray("Sortie_Generation_Collection")]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Generation", Type = typeof(RT_Data_Sortie_Generation))]
		public System.Collections.Generic.List<RT_Data_Sortie_Generation> Data_Sortie_Generation_Collection { get; set; }

		[System.Xml.Serialization.XmlArray("Sortie_PCAD_Collection")]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_PCAD", Type = typeof(RT_Data_Sortie_PCAD))]
		public System.Collections.Generic.List<RT_Data_Sortie_PCAD> Data_Sortie_PCAD_Collection { get; set; }

		[System.Xml.Serialization.XmlArray("Sortie_Parking_Collection")]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Parking", Type = typeof(RT_Data_Sortie_Parking_C))]
		public System.Collections.Generic.List<RT_Data_Sortie_Parking_C> Data_Sortie_Parking_Collection { get; set; }

		[System.Xml.Serialization.XmlArray("Sortie_Sensibilite_Batiment_Collection")]
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Sensibilite_Batiment", Type = typeof(RT_Data_Sortie_Sensibilite_Batiment))]
		public System.Collections.Generic.List<RT_Data_Sortie_Sensibilite_Batiment> Data_Sortie_Sensibilite_Batiment_Collection { get; set; }

		/// <summary>
		/// Write receives the key as a parameter and puts it on the root element; it neither reads
		/// nor assigns this property.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore]
		public string HashKey { get; internal set; }
		#endregion
		#region Collections temporaires

		/// <summary>
		/// Collection des groupes D avant calcul des besoins
		/// </summary>
		internal List<RT_Data_Sortie_Groupe_D> Data_Sortie_groupe_D_Collection_provisoire;
		#endregion

		/// <summary>
		/// Replaces the B, C, E, Generation and PCAD lists with new empty ones, dropping their
		/// earlier content. Groupe_Inconf, Parking, Sensibilite_Batiment and the provisional group
		/// D list are left as they are.
		/// </summary>
		internal void Init_Collections(bool HasGroupe_CE1NonClimatise)
		{ 

			this.Data_Sortie_Batiment_B_Collection = null;
			this.Data_Sortie_Batiment_C_Collection = null;
			this.Data_Sortie_Batiment_E_Collection = null;
			this.Data_Sortie_Generation_Collection = null;
			this.Data_Sortie_PCAD_Collection = null;
	
			this.Data_Sortie_Batiment_B_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Batiment_B>();
			this.Data_Sortie_Batiment_C_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Batiment_C>();
			this.Data_Sortie_Batiment_E_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Batiment_E>();
			// The D list is renewed only when the flag is true. With false it keeps the list it
			// already had, whether made by the constructor or filled earlier, entries included.
			if (HasGroupe_CE1NonClimatise)
            {
				this.Data_Sortie_Batiment_D_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Batiment_D>();
			}
			this.Data_Sortie_Generation_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Generation>();
			this.Data_Sortie_PCAD_Collection = new System.Collections.Generic.List<RT_Data_Sortie_PCAD>();

		}

		#region Constructeur(s) / Destructeur
		/// <summary>
		/// Every list, including the provisional group D list, starts empty rather than null, so
		/// code can call Add without checks.
		/// </summary>
		public RT_Data_Sortie_Projet()
        {

			Groupe_Inconf_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Groupe_D>();
			this.Data_Sortie_Batiment_B_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Batiment_B>();
			this.Data_Sortie_Batiment_C_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Batiment_C>();
			this.Data_Sortie_Batiment_E_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Batiment_E>();
			this.Data_Sortie_Batiment_D_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Batiment_D>();
			Data_Sortie_groupe_D_Collection_provisoire = new List<RT_Data_Sortie_Groupe_D>();
			this.Data_Sortie_Generation_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Generation>();
			this.Data_Sortie_PCAD_Collection = new System.Collections.Generic.List<RT_Data_Sortie_PCAD>();
			this.Data_Sortie_Parking_Collection = new List<RT_Data_Sortie_Parking_C>();

			this.Data_Sortie_Sensibilite_Batiment_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Sensibilite_Batiment>();
		}


		/// <summary>
		/// The garbage collector runs this finalizer; it only sets list references to null.
		/// </summary>
		~RT_Data_Sortie_Projet()
		{
			Groupe_Inconf_Collection = null;
			this.Data_Sortie_Batiment_B_Collection = null;
			this.Data_Sortie_Batiment_C_Collection = null;
			this.Data_Sortie_Batiment_E_Collection = null;
			this.Data_Sortie_Generation_Collection = null;
			this.Data_Sortie_PCAD_Collection = null;
			this.Data_Sortie_Parking_Collection = null ;
			this.Data_Sortie_Sensibilite_Batiment_Collection = null;
		}
		#endregion

		/// <summary>
		/// écriture du fichier de sortie du cálcul xml issu des résultats GSB
		/// </summary>
		/// <param name="anOutput_Path">Chemin du fichier de sortie</param>
		/// <param name="aHashKey">Clé ajoutée en attribut de l'élément racine</param>
		internal void Write(string anOutput_Path, string aHashKey)
		{

			// supprimer le fichier s'il existe déjà
			if (File.Exists(anOutput_Path))
				File.Delete(anOutput_Path);

			// Reports progress through the static COMETH_Status.Status before the tree is built.
			Core.COMETH_Status.Status.Declenche_Status("Ecriture du fichier XML de sortie");

			// The whole XML tree is built in memory before anything is written, and any previous
			// file is already deleted at this point.
			var elem= GetXelement();

			// Write_XMLFile passes an empty string by default, which gives HashKey="". A null key
			// makes the XAttribute constructor throw ArgumentNullException before Save runs,
			// leaving no file at the path.
			elem.Add(new System.Xml.Linq.XAttribute("HashKey", aHashKey));
			elem.Save(anOutput_Path);
		}

		internal System.Xml.Linq.XElement GetXelement()
		{
			// Switches the current thread to en-US while the service builds the tree, so any
			// culture-dependent number conversion inside it writes 1.5 rather than the 1,5 of
			// fr-FR. The saved culture is restored afterwards; with no try/finally, an exception
			// from the service leaves the thread on en-US.
			var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
			System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-US");
			var elem = new Service_Sortie_Projet().CreeXMLElementAPartirDe(this);
			System.Threading.Thread.CurrentThread.CurrentCulture = culture;
			return elem;
		}

		/// <summary>
		/// Ecriture du fichier XML de sortie dans le répertoire fourni
		/// </summary>
		public void Write_XMLFile(string aOutputDirectoryPath = "", string aHashKey="", string Filename = "Sortie.xml")
        {

			// With the default empty directory, Path.Combine yields just Sortie.xml, resolved
			// against the current working directory. A rooted Filename makes Path.Combine ignore
			// the directory.
			Write(Path.Combine(aOutputDirectoryPath, Filename), aHashKey);
		}
	}
}
