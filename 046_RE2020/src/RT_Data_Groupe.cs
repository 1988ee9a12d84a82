/*
 * Models one group of a building: scalar inputs (areas, volume, draught height, cooling,
 * programming, hygiene air rates, heat and cold network data), twelve child collections of walls,
 * thermal bridges, emitters, bays, air devices and the like, and two single sub-objects for
 * inertia and permeability. XmlSerializer fills it through the parameterless constructor and
 * public setters. DataContractSerializer touches only members marked DataMember.
 * RT_Data_Groupe_Collection keeps groups in insertion order and returns them by position with a
 * typed cast.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Le groupe est un élément qui permet de décrire la "typologie" du bâti au sens d'une ventilation naturelle.
	/// Il doit être au moins "identifié" à un volume (item 4.2) au sens d'une ventilation naturelle et respecter la règle de forme définie à l'item 4.4.2.3.
	/// </summary>
	[DataContract]
	[KnownType(typeof(RT_Data_Groupe))]
	[XmlRoot("Groupe")]
	public class RT_Data_Groupe : RT_Data_Objet_Base
	{
		/// <summary>
		/// Internal and without DataMember, so neither serializer reads or writes it; it lives only
		/// on the in-memory object and starts at the default value of RT_Oui_Non.
		/// </summary>
		internal RT_Oui_Non Is_ClimFictive;

		/// <summary>
		/// Creates every child collection so that code adding walls, bays or emitters to a fresh
		/// group never meets a null collection. Inertie and Permeabilite are not created here and
		/// stay null until assigned.
		/// </summary>
		public RT_Data_Groupe()
		{
			Paroi_opaque_Collection = new RT_Data_Paroi_opaque_Collection();
			Lineaire_Collection = new RT_Data_Lineaire_Collection();
			Emetteur_Collection = new RT_Data_Emetteur_Collection();
			Emetteur_ECS_Collection = new RT_Data_Emetteur_ECS_Collection();
			Entree_Air_Collection = new RT_Data_Entree_Air_Collection();
			Eclairage_Collection = new RT_Data_Eclairage_Collection();
			Baie_Collection = new RT_Data_Baie_Collection();
			Bouche_Conduit_Collection = new RT_Data_Bouche_Conduit_Collection();
			Aeration_Collection = new RT_Data_Aeration_Collection();
			Ventilation_Naturelle_Hybride_Collection = new RT_Data_Ventilation_Naturelle_Hybride_Collection();
			Brasseur_Air_Collection = new RT_Data_Brasseur_Air_Collection();
			Emission_Rafraichissement_Direct_Collection = new RT_Data_Emission_Rafraichissement_Direct_Collection();
		}

		#region RentaRo_Property

		/// <summary>
		/// Value, Min and Max in these attributes are metadata strings; the auto-property itself
		/// starts at 0 and its setter accepts any number, negatives included.
		/// </summary>
		[GARTARADecoration.RentaRo_Group("Dimensions")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Surface utile pour le tertiaire au sens de la méthode de calcul Th-BCE 2012", Unit = "m2", Value = "0", Min = "0")]
		public double SU { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Surface SHAB", Unit = "m2", Value = "0", Min = "0")]
		public double SHAB { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Volume du groupe", Unit = "m3", Value = "0", Min = "0")]
		public double V { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Définition de la hauteur de tirage thermique (surventilation naturelle)", Value = "0")]
		public E_Def_Httf Def_Httf { get; set; }

		/// <summary>
		/// Nothing in the setter keeps Httf within 0..15; a value such as 20 is stored unchanged.
		/// </summary>
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Difference de hauteur entre le point le plus bas de la baie la plus basse et le point le plus haut de la baie la plus haute", Unit = "m", Value = "0", Min = "0", Max = "15")]
		public double Httf { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Caractère traversant du groupe, au sens de la surventilation par ouverture des baies", Value = "0")]
		public E_Caractere_Traversant Delta_trav_surv { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Groupe de transfert d'air", Value = "0")]
		public RT_Oui_Non Is_Hall { get; set; }

		/// <summary>
		/// The attribute's Value is "1", yet a new group holds default(E_Categorie_CE) here until
		/// something assigns it; the same holds for Is_Climatise, Exp_BR_Groupe and both
		/// programming types.
		/// </summary>
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Catégorie de contraintes extérieures du groupe", Value = "1")]
		public E_Categorie_CE Categorie_CE { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Le groupe est-il climatisé ?", Value = "1")]
		public RT_Oui_Non Is_Climatise { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Le bâtiment est en surélévations climatisées en zone H2d, H3 ?", Value = "0")]
		public RT_Oui_Non Is_Surelevation_Clim { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Classe d'exposition au bruit du groupe", Value = "1")]
		public RT_Niveau_Exposition_Bruit Exp_BR_Groupe { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Surface de plancher des combles aménagés dont la hauteur sous plafond est inférieure à 1,8 mètres", Unit = "m2", Value = "0", Min = "0")]
		public double S_combles { get; set; }

		[GARTARADecoration.RentaRo_Group("Programmation")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Type de programmation de la relance pour le chauffage, s’appliquant à tous les systèmes reliés au groupe via des émetteurs", Value = "1")]
		public RT_Type_Pgrm_Ch Type_Pgrm_Ch { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Type de programmation de la relance pour le refroidissement, s’appliquant à tous les systèmes reliés au groupe via des émetteurs", Value = "1")]
		public RT_Type_Pgrm_Fr Type_Pgrm_Fr { get; set; }

		[GARTARADecoration.RentaRo_Group("Débits spécifiques d'hygiène pour le calcul BBIO")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Débit spécifique en occupation", Unit = "m3/h", Value = "0", Min = "0")]
		public double Qv_occ_BBIO { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Débit spécifique en inoccupation", Unit = "m3/h", Value = "0", Min = "0")]
		public double Qv_inocc_BBIO { get; set; }

		[GARTARADecoration.RentaRo_Group("Pour le calcul de CepMax")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Dans ce groupe, utilisation d’un générateur bois en énergie principale pour la production de chauffage et/ou d’ECS (0 - non / 1 - oui)", Value = "0")]
		public RT_Oui_Non Bois_Energie { get; set; }

		/// <summary>
		/// Each network flag is followed by its CO2 content; they are independent properties and
		/// nothing here ties the content to the flag.
		/// </summary>
		[GARTARADecoration.RentaRo_Group("Contenu en C02 des réseaux urbains (pour CepMax)")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Ce groupe est-il raccordé à un réseau de chaleur (0 - non raccordé / 1 - raccordé)", Value = "0")]
		public E_Is_Reseau_Ch Is_Reseau_Ch { get; set; }
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Contenu CO2 du réseau de chaleur", Unit = "kg/kWh", Value = "0", Min = "0")]
		public double Contenu_CO2_Reseau_Ch { get; set; }
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Ce groupe est-il  raccordé à un réseau de froid (0 - non raccordé / 1 - raccordé)", Value = "0")]
		public E_Is_Reseau_Fr Is_Reseau_Fr { get; set; }
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Contenu CO2 du réseau de froid", Unit = "kg/kWh", Value = "0", Min = "0")]
		public double Contenu_CO2_Reseau_Fr { get; set; }

		#endregion RentaRo_Property

		/// <summary>
		/// Has no XmlArray attributes because its collection type implements IXmlSerializable, so
		/// that type's own ReadXml and WriteXml handle the Paroi_Opaque children. Without
		/// DataMember, DataContractSerializer skips it.
		/// </summary>
		public RT_Data_Paroi_opaque_Collection Paroi_opaque_Collection { get; set; }

		/// <summary>
		/// XmlSerializer writes an element named after the property with one Lineaire child per
		/// item; lacking DataMember, it is left out by the contract serializer, as are the emitter,
		/// air inlet and lighting collections below.
		/// </summary>
		[XmlArrayItem(ElementName = "Lineaire", Type = typeof(RT_Data_Lineaire))]
		[XmlArray]
		public RT_Data_Lineaire_Collection Lineaire_Collection { get; set; }

		[XmlArrayItem(ElementName = "Emetteur", Type = typeof(RT_Data_Emetteur))]
		[XmlArray]
		public RT_Data_Emetteur_Collection Emetteur_Collection { get; set; }

		[XmlArrayItem(ElementName = "Emetteur_ECS", Type = typeof(RT_Data_Emetteur_ECS))]
		[XmlArray]
		public RT_Data_Emetteur_ECS_Collection Emetteur_ECS_Collection { get; set; }

		[XmlArrayItem(ElementName = "Entree_Air", Type = typeof(RT_Data_Entree_Air))]
		[XmlArray]
		public RT_Data_Entree_Air_Collection Entree_Air_Collection { get; set; }

		[XmlArrayItem(ElementName = "Eclairage", Type = typeof(RT_Data_Eclairage))]
		[XmlArray]
		public RT_Data_Eclairage_Collection Eclairage_Collection { get; set; }

		/// <summary>
		/// Single sub-objects rather than collections; both are null on a new group, so readers
		/// must check before dereferencing.
		/// </summary>
		public RT_Data_Inertie Inertie { get; set; }
		public RT_Data_Permeabilite Permeabilite { get; set; }

		/// <summary>
		/// From here the collections also carry DataMember and so go through both serializers.
		/// </summary>
		[XmlArrayItem(ElementName = "Baie", Type = typeof(RT_Data_Baie))]
		[XmlArray]
		[DataMember]
		public RT_Data_Baie_Collection Baie_Collection { get; set; }

		[XmlArrayItem(ElementName = "Bouche_Conduit", Type = typeof(RT_Data_Bouche_Conduit))]
		[XmlArray]
		[DataMember]
		public RT_Data_Bouche_Conduit_Collection Bouche_Conduit_Collection { get; set; }

		[XmlArrayItem(ElementName = "Aeration", Type = typeof(RT_Data_Aeration))]
		[XmlArray]
		[DataMember]
		public RT_Data_Aeration_Collection Aeration_Collection { get; set; }

		[XmlArrayItem(ElementName = "Ventilation_Naturelle_Hybride", Type = typeof(RT_Data_Ventilation_Naturelle_Hybride))]
		[XmlArray]
		[DataMember]
		public RT_Data_Ventilation_Naturelle_Hybride_Collection Ventilation_Naturelle_Hybride_Collection { get; set; }

		[XmlArrayItem(ElementName = "Brasseur_Air", Type = typeof(RT_Data_Brasseur_Air))]
		[XmlArray]
		[DataMember]
		public RT_Data_Brasseur_Air_Collection Brasseur_Air_Collection { get; set; }
		/// <summary>
		/// Carries neither XmlArrayItem nor DataMember, so its XML form depends only on its own
		/// collection type and the contract serializer skips it.
		/// </summary>
		public RT_Data_Emission_Rafraichissement_Direct_Collection Emission_Rafraichissement_Direct_Collection { get; set; }
	}

	public class RT_Data_Groupe_Collection : RT_Data_Base_Collection
	{
		public RT_Data_Groupe_Collection()
		{
		}
		~RT_Data_Groupe_Collection()
		{
		}
		/// <summary>
		/// Read-only positional access that casts the stored item; any stored item of another type
		/// raises InvalidCastException.
		/// </summary>
		public RT_Data_Groupe this[int aIndice] { get { return (RT_Data_Groupe)List[aIndice]; } }
		/// <summary>
		/// Appends at the end; no duplicate check is made here.
		/// </summary>
		public void Add(RT_Data_Groupe aGroupe)
		{
			List.Add(aGroupe);
		}
	}
}
