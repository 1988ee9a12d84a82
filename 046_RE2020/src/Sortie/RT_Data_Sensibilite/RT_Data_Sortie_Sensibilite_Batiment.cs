/*
 * Holds sensitivity-study results as a three-level tree exposed to COM and XML: a building object
 * carrying scalar results, its list of zone objects, and in each zone a list of group objects with
 * their own scalars. The building's scalars start as NaN, so a value nobody wrote stays
 * distinguishable from a computed zero. Group scalars are auto-properties that start at 0. Each
 * constructor creates its child list, so a fresh object can be filled by adding to that list
 * without allocating it first, and XmlSerializer maps each list to the named array elements.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;
using velk = System;
using Xml = System.Xml;

namespace RE2020.Sortie.RT_Data_Sensibilite
{
	/// <summary>
	/// AutoDual makes COM generate a class interface usable by both early-bound and late-bound
	/// clients, and ProgId is the name COM clients use to create the object, so renaming it breaks
	/// any client that creates it by that name.
	/// </summary>
	[ClassInterface( ClassInterfaceType.AutoDual )] [ProgId( "RE2020.Sortie.RT_Data_Sensibilite.RT_Data_Sortie_Sensibilite_Batiment" )]
	public class RT_Data_Sortie_Sensibilite_Batiment : RT_Data_Sortie_Base
	{
		/// <summary>
		/// Every building field in this class starts at double.NaN rather than 0, so a result the
		/// calculation never assigned stays visibly unset; because NaN compares unequal to
		/// everything, itself included, readers must test it with double.IsNaN rather than ==.
		/// </summary>
		private double m_Permea_MI_Bbio = double.NaN;
		/// <summary>
		/// Plain pass-through property, like every other one here: there is no validation, so NaN,
		/// infinities and negative values are all stored as given.
		/// </summary>
		public double Permea_MI_Bbio { get { return m_Permea_MI_Bbio; } set { m_Permea_MI_Bbio = value; } }

		private double m_Permea_MI_Cep = double.NaN;
		public double Permea_MI_Cep { get { return m_Permea_MI_Cep; } set { m_Permea_MI_Cep = value; } }

		/// <summary>
		/// The Permea results repeat the same _Bbio and _Cep pairing for three variants, and each
		/// member of a pair is written on its own, so one can be set while its partner stays NaN.
		/// </summary>
		private double m_Permea_LC_Bbio = double.NaN;
		public double Permea_LC_Bbio { get { return m_Permea_LC_Bbio; } set { m_Permea_LC_Bbio = value; } }

		private double m_Permea_LC_Cep = double.NaN;
		public double Permea_LC_Cep { get { return m_Permea_LC_Cep; } set { m_Permea_LC_Cep = value; } }

		private double m_Permea_Tertiaire_Bbio = double.NaN;
		public double Permea_Tertiaire_Bbio { get { return m_Permea_Tertiaire_Bbio; } set { m_Permea_Tertiaire_Bbio = value; } }

		private double m_Permea_Tertiaire_Cep = double.NaN;
		public double Permea_Tertiaire_Cep { get { return m_Permea_Tertiaire_Cep; } set { m_Permea_Tertiaire_Cep = value; } }

		/// <summary>
		/// Apport_Sw results come in four variants, Sp or Ap crossed with Aug or Dim, and each is
		/// again split into _Bbio and _Cep, which gives eight independent fields from here down to
		/// Apport_Sw_Ap_Dim_Cep.
		/// </summary>
		private double m_Apport_Sw_Sp_Aug_Bbio = double.NaN;
		public double Apport_Sw_Sp_Aug_Bbio { get { return m_Apport_Sw_Sp_Aug_Bbio; } set { m_Apport_Sw_Sp_Aug_Bbio = value; } }

		private double m_Apport_Sw_Sp_Aug_Cep = double.NaN;
		public double Apport_Sw_Sp_Aug_Cep { get { return m_Apport_Sw_Sp_Aug_Cep; } set { m_Apport_Sw_Sp_Aug_Cep = value; } }

		private double m_Apport_Sw_Sp_Dim_Bbio = double.NaN;
		public double Apport_Sw_Sp_Dim_Bbio { get { return m_Apport_Sw_Sp_Dim_Bbio; } set { m_Apport_Sw_Sp_Dim_Bbio = value; } }

		private double m_Apport_Sw_Sp_Dim_Cep = double.NaN;
		public double Apport_Sw_Sp_Dim_Cep { get { return m_Apport_Sw_Sp_Dim_Cep; } set { m_Apport_Sw_Sp_Dim_Cep = value; } }

		private double m_Apport_Sw_Ap_Aug_Bbio = double.NaN;
		public double Apport_Sw_Ap_Aug_Bbio { get { return m_Apport_Sw_Ap_Aug_Bbio; } set { m_Apport_Sw_Ap_Aug_Bbio = value; } }

		private double m_Apport_Sw_Ap_Aug_Cep = double.NaN;
		public double Apport_Sw_Ap_Aug_Cep { get { return m_Apport_Sw_Ap_Aug_Cep; } set { m_Apport_Sw_Ap_Aug_Cep = value; } }

		private double m_Apport_Sw_Ap_Dim_Bbio = double.NaN;
		public double Apport_Sw_Ap_Dim_Bbio { get { return m_Apport_Sw_Ap_Dim_Bbio; } set { m_Apport_Sw_Ap_Dim_Bbio = value; } }

		private double m_Apport_Sw_Ap_Dim_Cep = double.NaN;
		public double Apport_Sw_Ap_Dim_Cep { get { return m_Apport_Sw_Ap_Dim_Cep; } set { m_Apport_Sw_Ap_Dim_Cep = value; } }

		/// <summary>
		/// From here to Inertie_Tres_Lourde_Cep every result again comes as a _Bbio and _Cep pair.
		/// </summary>
		private double m_Facteur_Tt_Lum_Bbio = double.NaN;
		public double Facteur_Tt_Lum_Bbio { get { return m_Facteur_Tt_Lum_Bbio; } set { m_Facteur_Tt_Lum_Bbio = value; } }

		private double m_Facteur_Tt_Lum_Cep = double.NaN;
		public double Facteur_Tt_Lum_Cep { get { return m_Facteur_Tt_Lum_Cep; } set { m_Facteur_Tt_Lum_Cep = value; } }

		private double m_Valeurs_U_Bbio = double.NaN;
		public double Valeurs_U_Bbio { get { return m_Valeurs_U_Bbio; } set { m_Valeurs_U_Bbio = value; } }

		private double m_Valeurs_U_Cep = double.NaN;
		public double Valeurs_U_Cep { get { return m_Valeurs_U_Cep; } set { m_Valeurs_U_Cep = value; } }

		private double m_Valeur_Usp_Uap_Bbio = double.NaN;
		public double Valeur_Usp_Uap_Bbio { get { return m_Valeur_Usp_Uap_Bbio; } set { m_Valeur_Usp_Uap_Bbio = value; } }

		private double m_Valeur_Usp_Uap_Cep = double.NaN;
		public double Valeur_Usp_Uap_Cep { get { return m_Valeur_Usp_Uap_Cep; } set { m_Valeur_Usp_Uap_Cep = value; } }

		private double m_Valeurs_Ponts_Th_Bbio = double.NaN;
		public double Valeurs_Ponts_Th_Bbio { get { return m_Valeurs_Ponts_Th_Bbio; } set { m_Valeurs_Ponts_Th_Bbio = value; } }

		private double m_Valeurs_Ponts_Th_Cep = double.NaN;
		public double Valeurs_Ponts_Th_Cep { get { return m_Valeurs_Ponts_Th_Cep; } set { m_Valeurs_Ponts_Th_Cep = value; } }

		private double m_Inertie_Tres_Legere_Bbio = double.NaN;
		public double Inertie_Tres_Legere_Bbio { get { return m_Inertie_Tres_Legere_Bbio; } set { m_Inertie_Tres_Legere_Bbio = value; } }

		private double m_Inertie_Tres_Legere_Cep = double.NaN;
		public double Inertie_Tres_Legere_Cep { get { return m_Inertie_Tres_Legere_Cep; } set { m_Inertie_Tres_Legere_Cep = value; } }

		private double m_Inertie_Tres_Lourde_Bbio = double.NaN;
		public double Inertie_Tres_Lourde_Bbio { get { return m_Inertie_Tres_Lourde_Bbio; } set { m_Inertie_Tres_Lourde_Bbio = value; } }

		private double m_Inertie_Tres_Lourde_Cep = double.NaN;
		public double Inertie_Tres_Lourde_Cep { get { return m_Inertie_Tres_Lourde_Cep; } set { m_Inertie_Tres_Lourde_Cep = value; } }

		/// <summary>
		/// From here down to Surf_Capteur_Sol_Dim_Cep each result has only a _Cep value, with no
		/// _Bbio partner.
		/// </summary>
		private double m_Ventilation_Classe_B_Cep = double.NaN;
		public double Ventilation_Classe_B_Cep { get { return m_Ventilation_Classe_B_Cep; } set { m_Ventilation_Classe_B_Cep = value; } }

		private double m_Ventilation_Amelio_Cep = double.NaN;
		public double Ventilation_Amelio_Cep { get { return m_Ventilation_Amelio_Cep; } set { m_Ventilation_Amelio_Cep = value; } }

		private double m_Ventilation_Pena_Cep = double.NaN;
		public double Ventilation_Pena_Cep { get { return m_Ventilation_Pena_Cep; } set { m_Ventilation_Pena_Cep = value; } }

		private double m_Classe_Varia_Spa_Chaud_Cep = double.NaN;
		public double Classe_Varia_Spa_Chaud_Cep { get { return m_Classe_Varia_Spa_Chaud_Cep; } set { m_Classe_Varia_Spa_Chaud_Cep = value; } }

		private double m_Reseau_Distrib_Chauff_Cep = double.NaN;
		public double Reseau_Distrib_Chauff_Cep { get { return m_Reseau_Distrib_Chauff_Cep; } set { m_Reseau_Distrib_Chauff_Cep = value; } }

		private double m_Classe_Varia_Spa_Froid_Cep = double.NaN;
		public double Classe_Varia_Spa_Froid_Cep { get { return m_Classe_Varia_Spa_Froid_Cep; } set { m_Classe_Varia_Spa_Froid_Cep = value; } }

		private double m_Reseau_Distrib_Froid_Cep = double.NaN;
		public double Reseau_Distrib_Froid_Cep { get { return m_Reseau_Distrib_Froid_Cep; } set { m_Reseau_Distrib_Froid_Cep = value; } }

		private double m_Eclairage_Locaux_Cep = double.NaN;
		public double Eclairage_Locaux_Cep { get { return m_Eclairage_Locaux_Cep; } set { m_Eclairage_Locaux_Cep = value; } }

		private double m_ECS_Perte_UAs_Cep = double.NaN;
		public double ECS_Perte_UAs_Cep { get { return m_ECS_Perte_UAs_Cep; } set { m_ECS_Perte_UAs_Cep = value; } }

		private double m_Reseau_ECS_Cep = double.NaN;
		public double Reseau_ECS_Cep { get { return m_Reseau_ECS_Cep; } set { m_Reseau_ECS_Cep = value; } }

		private double m_Surf_Capteur_Sol_Aug_Cep = double.NaN;
		public double Surf_Capteur_Sol_Aug_Cep { get { return m_Surf_Capteur_Sol_Aug_Cep; } set { m_Surf_Capteur_Sol_Aug_Cep = value; } }

		private double m_Surf_Capteur_Sol_Dim_Cep = double.NaN;
		public double Surf_Capteur_Sol_Dim_Cep { get { return m_Surf_Capteur_Sol_Dim_Cep; } set { m_Surf_Capteur_Sol_Dim_Cep = value; } }

		/// <summary>
		/// Scenario_Pessimiste_Cep is followed by six companions with the suffixes _Ch, _Fr, _ECS,
		/// _Ecl, _AuxS and _AuxV; nothing in this class computes the total from them, so whoever
		/// fills the object sets all seven separately.
		/// </summary>
		private double m_Scenario_Pessimiste_Cep = double.NaN;
		public double Scenario_Pessimiste_Cep { get { return m_Scenario_Pessimiste_Cep; } set { m_Scenario_Pessimiste_Cep = value; } }

		private double m_Scenario_Pessimiste_Cep_Ch = double.NaN;
		public double Scenario_Pessimiste_Cep_Ch { get { return m_Scenario_Pessimiste_Cep_Ch; } set { m_Scenario_Pessimiste_Cep_Ch = value; } }

		private double m_Scenario_Pessimiste_Cep_Fr = double.NaN;
		public double Scenario_Pessimiste_Cep_Fr { get { return m_Scenario_Pessimiste_Cep_Fr; } set { m_Scenario_Pessimiste_Cep_Fr = value; } }

		private double m_Scenario_Pessimiste_Cep_ECS = double.NaN;
		public double Scenario_Pessimiste_Cep_ECS { get { return m_Scenario_Pessimiste_Cep_ECS; } set { m_Scenario_Pessimiste_Cep_ECS = value; } }

		private double m_Scenario_Pessimiste_Cep_Ecl = double.NaN;
		public double Scenario_Pessimiste_Cep_Ecl { get { return m_Scenario_Pessimiste_Cep_Ecl; } set { m_Scenario_Pessimiste_Cep_Ecl = value; } }

		private double m_Scenario_Pessimiste_Cep_AuxS = double.NaN;
		public double Scenario_Pessimiste_Cep_AuxS { get { return m_Scenario_Pessimiste_Cep_AuxS; } set { m_Scenario_Pessimiste_Cep_AuxS = value; } }

		private double m_Scenario_Pessimiste_Cep_AuxV = double.NaN;
		public double Scenario_Pessimiste_Cep_AuxV { get { return m_Scenario_Pessimiste_Cep_AuxV; } set { m_Scenario_Pessimiste_Cep_AuxV = value; } }

		/// <summary>
		/// Only the total Scenario_Optimiste_Cep has a public property; its six suffixed fields
		/// below have none.
		/// </summary>
		private double m_Scenario_Optimiste_Cep = double.NaN;
		public double Scenario_Optimiste_Cep { get { return m_Scenario_Optimiste_Cep; } set { m_Scenario_Optimiste_Cep = value; } }

		/// <summary>
		/// These six fields are private and have no accessor, so outside code cannot set them and
		/// they hold NaN; XmlSerializer writes only public members, so they do not appear in the
		/// XML.
		/// </summary>
		private double m_Scenario_Optimiste_Cep_Ch = double.NaN;
		private double m_Scenario_Optimiste_Cep_Fr = double.NaN;
		private double m_Scenario_Optimiste_Cep_ECS = double.NaN;
		private double m_Scenario_Optimiste_Cep_Ecl = double.NaN;
		private double m_Scenario_Optimiste_Cep_AuxS = double.NaN;
		private double m_Scenario_Optimiste_Cep_AuxV = double.NaN;

		/// <summary>
		/// The Ss_Apports_Sol results come as two sets of three, with and without _Lum, each split
		/// by the suffixes _Ch, _Fr and _Ecl and carrying only a _Bbio value.
		/// </summary>
		private double m_Ss_Apports_Sol_Bbio_Ch = double.NaN;
		public double Ss_Apports_Sol_Bbio_Ch { get { return m_Ss_Apports_Sol_Bbio_Ch; } set { m_Ss_Apports_Sol_Bbio_Ch = value; } }

		private double m_Ss_Apports_Sol_Bbio_Fr = double.NaN;
		public double Ss_Apports_Sol_Bbio_Fr { get { return m_Ss_Apports_Sol_Bbio_Fr; } set { m_Ss_Apports_Sol_Bbio_Fr = value; } }

		private double m_Ss_Apports_Sol_Bbio_Ecl = double.NaN;
		public double Ss_Apports_Sol_Bbio_Ecl { get { return m_Ss_Apports_Sol_Bbio_Ecl; } set { m_Ss_Apports_Sol_Bbio_Ecl = value; } }

		private double m_Ss_Apports_Sol_Lum_Bbio_Ch = double.NaN;
		public double Ss_Apports_Sol_Lum_Bbio_Ch { get { return m_Ss_Apports_Sol_Lum_Bbio_Ch; } set { m_Ss_Apports_Sol_Lum_Bbio_Ch = value; } }

		private double m_Ss_Apports_Sol_Lum_Bbio_Fr = double.NaN;
		public double Ss_Apports_Sol_Lum_Bbio_Fr { get { return m_Ss_Apports_Sol_Lum_Bbio_Fr; } set { m_Ss_Apports_Sol_Lum_Bbio_Fr = value; } }

		private double m_Ss_Apports_Sol_Lum_Bbio_Ecl = double.NaN;
		public double Ss_Apports_Sol_Lum_Bbio_Ecl { get { return m_Ss_Apports_Sol_Lum_Bbio_Ecl; } set { m_Ss_Apports_Sol_Lum_Bbio_Ecl = value; } }

		/// <summary>
		/// Zone children of the building: the constructor fills this with an empty list, but the
		/// public setter accepts any list, null included, so code that iterates it after an outside
		/// assignment cannot assume it is non-null.
		/// </summary>
		private System.Collections.Generic.List<RT_Data_Sortie_Sensibilite_Zone> m_Data_Sortie_Sensibilite_Zone_Collection;
		/// <summary>
		/// XmlArray names the wrapping element and XmlArrayItem names the element written for each
		/// zone, so the output is Sortie_Sensibilite_Zone_Collection holding one
		/// Sortie_Sensibilite_Zone per entry; changing either name changes the XML that readers
		/// expect.
		/// </summary>
		[Xml.Serialization.XmlArray( "Sortie_Sensibilite_Zone_Collection" )]
		[Xml.Serialization.XmlArrayItem(Type = typeof(RT_Data_Sortie_Sensibilite_Zone), ElementName = "Sortie_Sensibilite_Zone")]
		public System.Collections.Generic.List<RE2020.Sortie.RT_Data_Sensibilite.RT_Data_Sortie_Sensibilite_Zone> Data_Sortie_Sensibilite_Zone_Collection { get { return m_Data_Sortie_Sensibilite_Zone_Collection; } set { m_Data_Sortie_Sensibilite_Zone_Collection = value; } }

		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Sensibilite_Batiment()
		{
			// Creating the list here means a new building starts with zero zones rather than null,
			// so callers can add zones without a null check.
			m_Data_Sortie_Sensibilite_Zone_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Sensibilite_Zone>();
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~RT_Data_Sortie_Sensibilite_Batiment()
		{
			// Runs only when the garbage collector finalizes the object, and it only drops the
			// list reference.
			m_Data_Sortie_Sensibilite_Zone_Collection = null;
		}
	}

	/// <summary>
	/// Group-level sensitivity results, the leaf of the tree; unlike the building's fields, its
	/// auto-properties start at 0 rather than NaN, so a group value nobody set reads as 0.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)] [ProgId("RE2020.Sortie.RT_Data_Sensibilite.RT_Data_Sortie_Sensibilite_Groupe")]
	public class RT_Data_Sortie_Sensibilite_Groupe : RT_Data_Sortie_Base
	{
		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Sensibilite_Groupe()
		{
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~RT_Data_Sortie_Sensibilite_Groupe()
		{
		}

		/// <summary>
		/// Gets or sets the O_Sw_Baies_Aug_Tic
		/// </summary>
		public double Sw_Baies_Aug_Tic { get; set; }

		/// <summary>
		/// Gets or sets the O_Sw_Baies_Dim_Tic
		/// </summary>
		public double Sw_Baies_Dim_Tic { get; set; }

		/// <summary>
		/// Gets or sets the O_Transm_Lum_Global_Tic
		/// </summary>
		public double Transm_Lum_Global_Tic { get; set; }

		/// <summary>
		/// Gets or sets the O_Valeurs_U_Tic
		/// </summary>
		public double Valeurs_U_Tic { get; set; }

		/// <summary>
		/// Gets or sets the O_Valeurs_Usp_Uap_Tic
		/// </summary>
		public double Valeurs_Usp_Uap_Tic { get; set; }


		/// <summary>
		/// Gets or sets the O_Inertie_Tres_Legere_Tic
		/// </summary>
		public double Inertie_Tres_Legere_Tic { get; set; }

		/// <summary>
		/// Gets or sets the O_Inertie_Tres_Lourde_Tic
		/// </summary>
		public double Inertie_Tres_Lourde_Tic { get; set; }

		/// <summary>
		/// Gets or sets the O_Puiss_Eclair_Locaux_Tic
		/// </summary>
		public double Puiss_Eclair_Locaux_Tic { get; set; }
	}

	/// <summary>
	/// Middle level of the tree: a zone that declares nothing here except the list of its groups.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)] [ProgId("RE2020.Sortie.RT_Data_Sensibilite.RT_Data_Sortie_Sensibilite_Zone")]
	public class RT_Data_Sortie_Sensibilite_Zone : RT_Data_Sortie_Base
	{
		/// <summary>
		/// Group list for this zone; the constructor creates it, and the public setter can replace
		/// it with any list, null included.
		/// </summary>
		private System.Collections.Generic.List<RT_Data_Sortie_Sensibilite_Groupe> m_Data_Sortie_Sensibilite_Groupe_Collection;

		/// <summary>
		/// Serialized as Sortie_Sensibilite_Groupe_Collection with one Sortie_Sensibilite_Groupe
		/// element per group, mirroring the building's zone list one level down.
		/// </summary>
		[Xml.Serialization.XmlArray( "Sortie_Sensibilite_Groupe_Collection" )]
		[Xml.Serialization.XmlArrayItem(Type = typeof(RT_Data_Sortie_Sensibilite_Groupe), ElementName = "Sortie_Sensibilite_Groupe")]
		public System.Collections.Generic.List<RT_Data_Sortie_Sensibilite_Groupe> Data_Sortie_Sensibilite_Groupe_Collection { get => m_Data_Sortie_Sensibilite_Groupe_Collection; set => m_Data_Sortie_Sensibilite_Groupe_Collection = value; }

		/// <summary>
		/// Constructeur
		/// </summary>
		public RT_Data_Sortie_Sensibilite_Zone()
		{
			// Same pattern as the building: a new zone has an empty, non-null group list.
			m_Data_Sortie_Sensibilite_Groupe_Collection = new System.Collections.Generic.List<RT_Data_Sortie_Sensibilite_Groupe>();
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~RT_Data_Sortie_Sensibilite_Zone()
		{
			// Finalizer that only drops the list reference.
			m_Data_Sortie_Sensibilite_Groupe_Collection = null;
		}
	}
}
