using System.Runtime.InteropServices;
using velk = System;
using Xml = System.Xml;

namespace RE2020.Sortie.RT_Data_Sortie_D
{
	/// <summary>
	/// Summer comfort results for one group, with three parallel sets: the current method, ThDB and
	/// ThDC. Each set has its own Dies, degree-hours, mean PPD and discomfort-hour counts, so a
	/// change to one set usually needs the same change to the other two. Usage is excluded from the
	/// XML. O_Tic_h and O_Tic_ref_h are written with item element Sortie_Horaire.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)] [ProgId("RE2020.Sortie.RT_Data_Sortie_D.RT_Data_Sortie_Groupe_D")]
	public class RT_Data_Sortie_Groupe_D : RE2020.Sortie.RT_Data_Sortie_Base
	{
		/// <summary>
		/// Indicateur de degrés heures [°C]
		/// </summary>
		private double m_Dies;

		/// <summary>
		/// Indicateur de degrés heures de la nouvelle méthode [°C.H]
		/// </summary>
		private double m_Dies_ThDB;

		/// <summary>
		/// Indicateur de degrés heures de la nouvelle méthode [°C.H]
		/// </summary>
		private double m_Dies_ThDC;

		/// <summary>
		/// Température intérieure calculée [°C]
		/// </summary>
		private RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection m_O_Tic_h;

		/// <summary>
		/// Température de référence de la température intérieure calculée [°C]
		/// </summary>
		private RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection m_O_Tic_ref_h;

		/// <summary>
		/// Référence à l'usage
		/// </summary>
		[Xml.Serialization.XmlIgnore()]
		public RE2020.Extensions.RT_Usage Usage;

		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Groupe_D()
		{
			// Each hourly series starts with 24 entries whose values are 0. A group that is never
			// computed still carries full-length series, and values are written into the existing
			// entries by hour.
			m_O_Tic_h = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection();
			m_O_Tic_ref_h = new RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection();

			// The three Dies values start at -1, which marks them as not yet set. The other
			// indicators have no such marker and start at 0, so for them an unset value looks like
			// a computed zero.
			m_Dies = -1;
			m_Dies_ThDB = -1;
			m_Dies_ThDC = -1;
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~RT_Data_Sortie_Groupe_D()
		{
			m_O_Tic_h = null;
			m_O_Tic_ref_h = null;
		}

		/// <summary>
		/// Gets or libère O_SREF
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

		#region Données propres à la primo consommation actuelle
		/// <summary>
		/// Gets or sets the O_Dies
		/// </summary>
		public double O_Dies { get => m_Dies; set => m_Dies = value; }

		/// <summary>
		/// Indicateur du confort d'été : somme de PPDMoyen/nombre d'heures de la période conventionnelle
		/// </summary>
		public double O_PPDMoyen { get; set; }

		/// <summary>
		/// Indicateur de degrés heures [°C.H]
		/// </summary>
		public double O_NbDegresHeures { get; set; }

		/// <summary>
		/// Indicateur de degrés heures [°C.H]
		/// Max recalculé en fonction de la Tic_Ref
		/// </summary>
		public double O_NbDegresHeures_max { get; set; }

		/// <summary>
		/// Gets or sets the O_DebutConfAdapt
		/// </summary>
		public int O_DebutConfAdapt { get; set; }

		/// <summary>
		/// Gets or sets the O_FinConfAdapt
		/// </summary>
		public int O_FinConfAdapt { get; set; }

		/// <summary>
		/// Gets or sets the O_Nb_h_inconf
		/// </summary>
		public int O_Nb_h_inconf { get; set; }

		/// <summary>
		/// Gets or sets the O_Nb_h_inconf_1
		/// </summary>
		public int O_Nb_h_inconf_1 { get; set; }

		/// <summary>
		/// Gets or sets the O_Nb_h_inconf_2
		/// </summary>
		public int O_Nb_h_inconf_2 { get; set; }
		#endregion

		#region Données propres à la nouvelle méthode thermique B
		/// <summary>
		/// Indicateur de degrés heures [°C]
		/// </summary>
		public double O_Dies_ThDB { get => m_Dies_ThDB; set => m_Dies_ThDB = value; }

		/// <summary>
		/// Indicateur de degrés heures [°C.H]
		/// </summary>
		public double O_NbDegresHeures_ThDB { get; set; }

		/// <summary>
		/// Gets or sets the O_PPDMoyen_ThDB
		/// </summary>
		public double O_PPDMoyen_ThDB { get; set; }

		/// <summary>
		/// Gets or sets the O_Nb_h_inconf_ThDB
		/// </summary>
		public int O_Nb_h_inconf_ThDB { get; set; }

		/// <summary>
		/// Gets or sets the O_Nb_h_inconf_1_ThDB
		/// </summary>
		public int O_Nb_h_inconf_1_ThDB { get; set; }

		/// <summary>
		/// Gets or sets the O_Nb_h_inconf_2_ThDB
		/// </summary>
		public int O_Nb_h_inconf_2_ThDB { get; set; }
		#endregion

		#region Données propres à la nouvelle méthode thermique C
		/// <summary>
		/// Indicateur de degrés heures [°C]
		/// </summary>
		public double O_Dies_ThDC { get => m_Dies_ThDC; set => m_Dies_ThDC = value; }

		/// <summary>
		/// Indicateur de degrés heures [°C.H]
		/// </summary>
		public double O_NbDegresHeures_ThDC { get; set; }

		/// <summary>
		/// Gets or sets the O_PPDMoyen_ThDC
		/// </summary>
		public double O_PPDMoyen_ThDC { get; set; }

		/// <summary>
		/// Gets or sets the O_Nb_h_inconf_ThDC
		/// </summary>
		public int O_Nb_h_inconf_ThDC { get; set; }

		/// <summary>
		/// Gets or sets the O_Nb_h_inconf_1_ThDC
		/// </summary>
		public int O_Nb_h_inconf_1_ThDC { get; set; }

		/// <summary>
		/// Gets or sets the O_Nb_h_inconf_2_ThDC
		/// </summary>
		public int O_Nb_h_inconf_2_ThDC { get; set; }
		#endregion

		/// <summary>
		/// Gets or sets the O_Type_Groupe
		/// </summary>
		public RE2020.Sortie.RT_Data_Sortie_E.E_Type_Groupe O_Type_Groupe { get; set; }

		/// <summary>
		/// Températures intérieures horaire
		/// </summary>
		[Xml.Serialization.XmlArray(), Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire))]
		public RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection O_Tic_h { get => m_O_Tic_h; set => m_O_Tic_h = value; }

		/// <summary>
		/// Températures intérieures de référence horaire
		/// </summary>
		[Xml.Serialization.XmlArray(), Xml.Serialization.XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire))]
		public RT_Data_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection O_Tic_ref_h { get => m_O_Tic_ref_h; set => m_O_Tic_ref_h = value; }
	}
}
