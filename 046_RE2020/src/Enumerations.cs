using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Locaux du type de local "Locaux_Restaurant_2_Repas/jour_6_7"
	/// </summary>
	public enum E_Locaux_Restaurant_2_Repas_jour_6_7
	{
		/// <summary>
		/// Salle restaurant
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Salle restaurant")]
		Salle_De_Restaurant = 0,

		/// <summary>
		/// Cuisine
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Cuisine")]
		Cuisine = 1,

		/// <summary>
		/// Local service
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Local service")]
		Service = 2
	}

	/// <summary>
	/// Locaux du type de local "Locaux_Restaurant_2_Repas/jour_7_7"
	/// </summary>
	public enum E_Locaux_Restaurant_2_Repas_jour_7_7
	{
		/// <summary>
		/// Salle restaurant
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Salle restaurant")]
		Salle_De_Restaurant = 0,

		/// <summary>
		/// Cuisine
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Cuisine")]
		Cuisine = 1,

		/// <summary>
		/// Local service
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Local service")]
		Service = 2
	}

	/// <summary>
	/// Locaux du type de local "Locaux_Restaurant_3_Repas/jour_5_7"
	/// </summary>
	public enum E_Locaux_Restaurant_3_Repas_jour_5_7
	{
		/// <summary>
		/// Salle restaurant
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Salle restaurant")]
		Salle_De_Restaurant = 0,

		/// <summary>
		/// Cuisine
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Cuisine")]
		Cuisine = 1,

		/// <summary>
		/// Local service
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Local service")]
		Service = 2
	}

	/// <summary>
	/// Locaux du type de local "Locaux_Restauration_Continue"
	/// </summary>
	public enum E_Locaux_Restauration_Continue
	{
		/// <summary>
		/// Salle restaurant
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Salle restaurant")]
		Salle_De_Restaurant = 0,

		/// <summary>
		/// Cuisine
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Cuisine")]
		Cuisine = 1,

		/// <summary>
		/// Local service
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Local service")]
		Service = 2
	}

	/// <summary>
	/// Locaux du type de local "Locaux_Secondaire_Jour"
	/// </summary>
	public enum E_Locaux_Secondaire_Jour
	{
		/// <summary>
		/// Salle de classe
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Salle de classe")]
		Salle_De_Classe = 0,

		/// <summary>
		/// Salle de réunion
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Salle de réunion")]
		Salle_De_Reunion = 1,

		/// <summary>
		/// Salle d'enseignement informatique
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Salle d'enseignement informatique")]
		Salle_Enseignement_Informatique = 2,

		/// <summary>
		/// Salle de conférence Salle polyvalente
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Salle de conférence Salle polyvalente")]
		Salle_Conference_Polyvalente = 3,

		/// <summary>
		/// Bureau standard
		/// </summary>
		[XmlEnum("4")]
		[GARTARADecoration.RentaRo_Enum("Bureau standard")]
		Bureau_Standard = 4,

		/// <summary>
		/// Centre de documentation
		/// </summary>
		[XmlEnum("5")]
		[GARTARADecoration.RentaRo_Enum("Centre de documentation")]
		Centre_Documentation = 5,

		/// <summary>
		/// Salle des professeurs
		/// </summary>
		[XmlEnum("6")]
		[GARTARADecoration.RentaRo_Enum("Salle des professeurs")]
		Salle_Des_Prof = 6,

		/// <summary>
		/// Circulation Accueil
		/// </summary>
		[XmlEnum("7")]
		[GARTARADecoration.RentaRo_Enum("Circulation Accueil")]
		Circulation_Accueil = 7,

		/// <summary>
		/// Sanitaires collectifs
		/// </summary>
		[XmlEnum("8")]
		[GARTARADecoration.RentaRo_Enum("Sanitaires collectifs")]
		Sanitaires_Collectifs = 8
	}

	/// <summary>
	/// Locaux du type de local "Locaux_Secondaire_Nuit"
	/// </summary>
	public enum E_Locaux_Secondaire_Nuit
	{
		/// <summary>
		/// Douches Collectives
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Douches Collectives")]
		Douches_Collectives = 0,

		/// <summary>
		/// Sanitaires collectifs
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Sanitaires collectifs")]
		Sanitaires_Collectifs = 1,

		/// <summary>
		/// Circulation Accueil
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Circulation Accueil")]
		Circulation = 2,

		/// <summary>
		/// Chambre sans cuisine ni salle de bain
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Chambre sans cuisine ni salle de bain")]
		Chambre = 3
	}

	/// <summary>
	/// Locaux du type de local "Locaux_Transport_Aerogare"
	/// </summary>
	public enum E_Locaux_Transport_Aerogare
	{
		/// <summary>
		/// Espace voyageurs
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Espace voyageurs")]
		Voyageurs = 0,

		/// <summary>
		/// Circulation Accueil
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Circulation Accueil")]
		Galerie_Circulation = 1,

		/// <summary>
		/// Commerces
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Commerces")]
		Commerces = 2,

		/// <summary>
		/// Bureau standard
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Bureau standard")]
		Bureau = 3,

		/// <summary>
		/// Inspection filtrage
		/// </summary>
		[XmlEnum("4")]
		[GARTARADecoration.RentaRo_Enum("Inspection filtrage")]
		Inspection_filtrage = 4,

		/// <summary>
		/// Sanitaires vestiaires
		/// </summary>
		[XmlEnum("5")]
		[GARTARADecoration.RentaRo_Enum("Sanitaires vestiaires")]
		Sanitaires_Vestiaires = 5
	}

	/// <summary>
	/// Locaux du type de local "Locaux_Tribunal"
	/// </summary>
	public enum E_Locaux_Tribunal
	{
		/// <summary>
		/// Bureau standard
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Bureau standard")]
		Bureau = 0,

		/// <summary>
		/// Accueil ou salle des pas perdus
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Accueil ou salle des pas perdus")]
		Accueil = 1,

		/// <summary>
		/// Attente gardée
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Attente gardée")]
		Attente_Gardee = 2,

		/// <summary>
		/// Salle d'audience correctonelle
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Salle d'audience correctonelle")]
		Audience_Correctionnelle = 3,

		/// <summary>
		/// Salle d'audience civile
		/// </summary>
		[XmlEnum("4")]
		[GARTARADecoration.RentaRo_Enum("Salle d'audience civile")]
		Audience_Civile = 4,

		/// <summary>
		/// Bibliothèque
		/// </summary>
		[XmlEnum("5")]
		[GARTARADecoration.RentaRo_Enum("Bibliothèque")]
		Bibliotheque = 5,

		/// <summary>
		/// Circulation
		/// </summary>
		[XmlEnum("6")]
		[GARTARADecoration.RentaRo_Enum("Circulation")]
		Circulation = 6,

		/// <summary>
		/// Locaux de service
		/// </summary>
		[XmlEnum("7")]
		[GARTARADecoration.RentaRo_Enum("Locaux de service")]
		Service = 7,

		/// <summary>
		/// Sanitaires ou Vestiaires
		/// </summary>
		[XmlEnum("8")]
		[GARTARADecoration.RentaRo_Enum("Sanitaires ou Vestiaires")]
		Sanitaires_Vestiaires = 8
	}

	/// <summary>
	/// Locaux du type de local "Locaux_Universite"
	/// </summary>
	public enum E_Locaux_Universite
	{
		/// <summary>
		/// Bureau standard
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Bureau standard")]
		Bureau_Standard = 0,

		/// <summary>
		/// Circulation Accueil
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Circulation Accueil")]
		Acces_Hall_Circulation = 1,

		/// <summary>
		/// Salle de classe
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Salle de classe")]
		Salle_De_Classe = 2,

		/// <summary>
		/// Centre de documentation
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Centre de documentation")]
		Centre_Documentation = 3,

		/// <summary>
		/// Salle de conférence Amphithéatre
		/// </summary>
		[XmlEnum("4")]
		[GARTARADecoration.RentaRo_Enum("Salle de conférence Amphithéatre")]
		Amphi_Conference_Amphitheatre = 4,

		/// <summary>
		/// Salle d'enseignement informatique
		/// </summary>
		[XmlEnum("5")]
		[GARTARADecoration.RentaRo_Enum("Salle d'enseignement informatique")]
		Salle_Enseignement_Informatique = 5,

		/// <summary>
		/// Salle de réunion
		/// </summary>
		[XmlEnum("6")]
		[GARTARADecoration.RentaRo_Enum("Salle de réunion")]
		Salle_De_Reunion = 6,

		/// <summary>
		/// Sanitaires collectifs
		/// </summary>
		[XmlEnum("7")]
		[GARTARADecoration.RentaRo_Enum("Sanitaires collectifs")]
		Sanitaires_Collectifs = 7,

		/// <summary>
		/// Local service
		/// </summary>
		[XmlEnum("8")]
		[GARTARADecoration.RentaRo_Enum("Local service")]
		Service = 8
	}

	/// <summary>
	/// Locaux du type de local "Locaux_Vestiaires"
	/// </summary>
	public enum E_Locaux_Vestiaires
	{
		/// <summary>
		/// Douches collectives
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Douches collectives")]
		Douches_Collectives = 0,

		/// <summary>
		/// Sanitaires vestiaires
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Sanitaires vestiaires")]
		Sanitaires_Vestiaires = 1,

		/// <summary>
		/// Circulation Accueil
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Circulation Accueil")]
		Circulation_Accueil = 2
	}

	/// <summary>
	/// Mode de calcul récupérateur
	/// </summary>
	internal enum E_Mode_Calcul_D
	{
		/// <summary>
		/// Mode Calcul_ThDB
		/// </summary>
		Calcul_ThDB,

		/// <summary>
		/// Mode Calcul_ThDC
		/// </summary>
		Calcul_ThDC,

		/// <summary>
		/// Mode Calcul_ThDB_ThDC
		/// </summary>
		Calcul_ThDB_ThDC
	}

	/// <summary>
	/// Mode de calcul récupérateur
	/// </summary>
	internal enum E_Mode_Calcul_E
	{
		/// <summary>
		/// Mode Calcul_ThRef_ThEB
		/// </summary>
		Calcul_ThRef_ThEB,

		/// <summary>
		/// Mode Calcul_ThRef_ThEC
		/// </summary>
		Calcul_ThRef_ThEC,

		/// <summary>
		/// Mode Calcul_ThRef_ThEB_ThEC
		/// </summary>
		Calcul_ThRef_ThEB_ThEC
	}

	/// <summary>
	/// Mode de fonctionnement selon l'occupation des locaux
	/// </summary>
	internal enum E_Mode_Fonctionnement
	{
		/// <summary>
		/// Inoccupation
		/// </summary>
		Inoccupation,

		/// <summary>
		/// Occupation
		/// </summary>
		Occupation
	}

	/// <summary>
	/// Mode de fonctionnement d'un générateur combustion
	/// </summary>
	public enum E_Mode_Fonctionnement_Combustion
	{
		/// <summary>
		/// Mode Arret
		/// </summary>
		Arret,

		/// <summary>
		/// Mode Chauffage
		/// </summary>
		Chauffage,

		/// <summary>
		/// Mode ECS
		/// </summary>
		ECS
	}

	/// <summary>
	/// Mode de fonctionnement des matrices
	/// </summary>
	internal enum E_Mode_Fonctionnement_Matrice
	{
		/// <summary>
		/// Mode Arret
		/// </summary>
		Arret,

		/// <summary>
		/// Mode Chauffage
		/// </summary>
		Chauffage,

		/// <summary>
		/// Mode Refroidissement
		/// </summary>
		Refroidissement,

		/// <summary>
		/// Mode ECS
		/// </summary>
		ECS
	}

	/// <summary>
	/// Type générateur
	/// </summary>
	public enum E_Mode_Generateur_Combustion
	{
		/// <summary>
		/// Chaudière gaz à condensation
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Chaudière gaz à condensation")]
		Chaudiere_gaz_condensation = 0,

		/// <summary>
		/// Chaudière gaz basse température
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Chaudière gaz basse température")]
		Chaudiere_gaz_basse_temperature = 1,

		/// <summary>
		/// Chaudière gaz standard
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Chaudière gaz standard")]
		Chaudiere_gaz_standard = 2,

		/// <summary>
		/// Chaudière fioul à condensation
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Chaudière fioul à condensation")]
		Chaudiere_fioul_condensation = 3,

		/// <summary>
		/// Chaudière fioul basse température
		/// </summary>
		[XmlEnum("4")]
		[GARTARADecoration.RentaRo_Enum("Chaudière fioul basse température")]
		Chaudiere_fioul_basse_temperature = 4,

		/// <summary>
		/// Chaudière fioul standard
		/// </summary>
		[XmlEnum("5")]
		[GARTARADecoration.RentaRo_Enum("Chaudière fioul standard")]
		Chaudiere_fioul_standard = 5,

		/// <summary>
		/// Chaudière bois
		/// </summary>
		[XmlEnum("6")]
		[GARTARADecoration.RentaRo_Enum("Chaudière bois")]
		Chaudiere_bois = 6,

		/// <summary>
		/// Radiateur gaz
		/// </summary>
		[XmlEnum("7")]
		[GARTARADecoration.RentaRo_Enum("Radiateur gaz")]
		Radiateur_gaz = 7,

		/// <summary>
		/// Chauffe eau gaz
		/// </summary>
		[XmlEnum("8")]
		[GARTARADecoration.RentaRo_Enum("Chauffe eau gaz")]
		Chauffe_eau_gaz = 8,

		/// <summary>
		/// Accumulateur gaz standard
		/// </summary>
		[XmlEnum("9")]
		[GARTARADecoration.RentaRo_Enum("Accumulateur gaz standard")]
		Accumulateur_gaz_standard = 9,

		/// <summary>
		/// Accumulateur gaz à condensation
		/// </summary>
		[XmlEnum("10")]
		[GARTARADecoration.RentaRo_Enum("Accumulateur gaz à condensation")]
		Accumulateur_gaz_condensation = 10,

		/// <summary>
		/// Générateur d'air chaud standard
		/// </summary>
		[XmlEnum("11")]
		[GARTARADecoration.RentaRo_Enum("Générateur d'air chaud standard")]
		Generateur_air_chaud_standard = 11,

		/// <summary>
		/// Générateur d'air chaud à condensation
		/// </summary>
		[XmlEnum("12")]
		[GARTARADecoration.RentaRo_Enum("Générateur d'air chaud à condensation")]
		Generateur_air_chaud_condensation = 12,

		/// <summary>
		/// Tube radiant
		/// </summary>
		[XmlEnum("13")]
		[GARTARADecoration.RentaRo_Enum("Tube radiant")]
		Tube_radiant = 13,

		/// <summary>
		/// Panneau radiant
		/// </summary>
		[XmlEnum("14")]
		[GARTARADecoration.RentaRo_Enum("Panneau radiant")]
		Panneau_radiant = 14
	}

	/// <summary>
	/// This type has a single member, which carries the same code "0" and the same label as the
	/// condensing gas boiler in E_Mode_Generateur_Combustion. XmlSerializer writes the XmlEnum
	/// string rather than the member name. Renaming a member leaves saved files readable, but
	/// changing a code breaks reading them. Any code other than "0" cannot be read into this type.
	/// </summary>
	public enum E_Mode_Generateur_Combustion_Hybride
	{
		/// <summary>
		/// Chaudière gaz à condensation
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Chaudière gaz à condensation")]
		Chaudiere_gaz_condensation = 0
	}

	/// <summary>
	/// Mode de régulation en débit
	/// </summary>
	public enum E_Mode_Reg_Debit
	{
		/// <summary>
		/// Régulation à débit constant et fonctionnement continu
		/// </summary>
		Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,

		/// <summary>
		/// Régulation à débit constant et fonctionnement intermittent
		/// </summary>
		Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,

		/// <summary>
		/// Régulation à débit variable
		/// </summary>
		Regulation_Debit_Variable = 3
	}

	/// <summary>
	/// This type keeps the numbers 1 to 3 with the same meanings as E_Mode_Reg_Debit, so an integer
	/// cast between the two keeps the regulation mode. It adds Sans_objet = 0, written as code "0"
	/// and the only member here without a display label. default(E_Mode_Reg_Debit_CTA) is therefore
	/// Sans_objet. In E_Mode_Reg_Debit, a default of 0 matches no named member.
	/// </summary>
	public enum E_Mode_Reg_Debit_CTA
	{
		/// <summary>
		/// Sans objet
		/// </summary>
		[XmlEnum("0")]
		Sans_objet = 0,

		/// <summary>
		/// Régulation à débit constant et fonctionnement continu
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Régulation à débit constant et fonctionnement continu")]
		Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,

		/// <summary>
		/// Régulation à débit constant et fonctionnement intermittent
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Régulation à débit constant et fonctionnement intermittent")]
		Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,

		/// <summary>
		/// Régulation à débit variable
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Régulation à débit variable")]
		Regulation_Debit_Variable = 3
	}

	/// <summary>
	/// Mode de régulation en débit
	/// </summary>
	internal enum E_Mode_Reg_Debit_Ch
	{
		/// <summary>
		/// Régulation à débit constant et fonctionnement continu
		/// </summary>
		Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,

		/// <summary>
		/// Régulation à débit constant et fonctionnement intermittent
		/// </summary>
		Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,

		/// <summary>
		/// Régulation à débit variable
		/// </summary>
		Regulation_Debit_Variable = 3
	}

	/// <summary>
	/// Mode de régulation en débit
	/// </summary>
	internal enum E_Mode_Reg_Debit_Fr
	{
		/// <summary>
		/// Régulation à débit constant et fonctionnement continu
		/// </summary>
		Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,

		/// <summary>
		/// Régulation à débit constant et fonctionnement intermittent
		/// </summary>
		Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,

		/// <summary>
		/// Régulation à débit variable
		/// </summary>
		Regulation_Debit_Variable = 3
	}

	/// <summary>
	/// Pump speed regulation. Sans_objet = 0, written as code "0", has no display label, so a label
	/// lookup for it has nothing to return. Codes "1" to "3" equal the member numbers, and
	/// default(E_Mode_Regul) is Sans_objet.
	/// </summary>
	public enum E_Mode_Regul
	{
		/// <summary>
		/// Sans objet
		/// </summary>
		[XmlEnum("0")]
		Sans_objet = 0,

		/// <summary>
		/// Vitesse constante
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("vitesse constante")]
		Vitesse_constante = 1,

		/// <summary>
		/// Vitesse variable et maintien du réseau à une pression différentielle constante
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Vitesse variable et maintien du réseau à une pression différentielle constante")]
		Vitesse_variable_Pression_constante = 2,

		/// <summary>
		/// Vitesse variable et variations de la pression différentielle du réseau
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Vitesse variable et variations de la pression différentielle du réseau")]
		Vitesse_variable_Pression_variable = 3
	}

	/// <summary>
	/// Solar loop regulation, on temperature (code "0") or on solar radiation (code "1"). The codes
	/// equal the member numbers, and an unset field of this type reads as regulation on
	/// temperature.
	/// </summary>
	public enum E_Mode_Regulation_Boucle_Solaire
	{
		/// <summary>
		/// Régulation sur la température
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Régulation sur la température")]
		Regulation_Temperature = 0,

		/// <summary>
		/// Régulation sur le rayonnement solaire
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Régulation sur le rayonnement solaire")]
		Regulation_Rayonnement_Solaire = 1
	}

	/// <summary>
	/// Mode de fonctionnement des locaux
	/// </summary>
	[DataContract]
	public enum E_Mode_de_calcul
	{
		/// <summary>
		/// TH-B
		/// </summary>
		[XmlEnum("0")]
		Th_B = 0,

		/// <summary>
		/// TH-C
		/// </summary>
		[XmlEnum("1")]
		Th_C = 1,

		/// <summary>
		/// TH-EB
		/// </summary>
		[XmlEnum("2")]
		Th_EB = 2,

		/// <summary>
		/// TH-EC
		/// </summary>
		[XmlEnum("3")]
		Th_EC = 3,

		/// <summary>
		/// TH-ERef
		/// </summary>
		[XmlEnum("4")]
		Th_ERef = 4,

		/// <summary>
		/// TH-DB
		/// </summary>
		[XmlEnum("5")]
		Th_DB = 5,

		/// <summary>
		/// TH-DC
		/// </summary>
		[XmlEnum("6")]
		Th_DC = 6
	}

	/// <summary>
	/// Mode de gestion brasseur retour gaine paroi chaude ou boîte à eau
	/// </summary>
	public enum E_Mode_gestion_brasseur
	{
		/// <summary>
		/// Gestion manuelle
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Gestion manuelle")]
		Gestion_manuelle = 0,

		/// <summary>
		/// Gestion automatique avec thermostats
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Gestion automatique avec thermostats")]
		Gestion_automatique_thermostats = 1,

		/// <summary>
		/// Gestion toute automatique
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Gestion toute automatique")]
		Gestion_toute_automatique = 2
	}

	/// <summary>
	/// Mois d'un calendrier
	/// </summary>
	public enum E_Mois : int
	{
		/// <summary>
		/// Janvier
		/// </summary>
		Janvier = 1,

		/// <summary>
		/// Fevrier
		/// </summary>
		Fevrier = 2,

		/// <summary>
		/// Mars
		/// </summary>
		Mars = 3,

		/// <summary>
		/// Avril
		/// </summary>
		Avril = 4,

		/// <summary>
		/// Mai
		/// </summary>
		Mail = 5,

		/// <summary>
		/// Juin
		/// </summary>
		Juin = 6,

		/// <summary>
		/// Juillet
		/// </summary>
		Juillet = 7,

		/// <summary>
		/// Août
		/// </summary>
		Aout = 8,

		/// <summary>
		/// Septembre
		/// </summary>
		Septembre = 9,

		/// <summary>
		/// Octobre
		/// </summary>
		Octobre = 10,

		/// <summary>
		/// Novembre
		/// </summary>
		Novembre = 11,

		/// <summary>
		/// Décembre
		/// </summary>
		Decembre = 12
	}

	/// <summary>
	/// Pressure level of the network. Code "0" is the standard case and code "1" is a network tied
	/// to low-pressure mechanical ventilation. Since Pression_Standard is 0, an unset field of this
	/// type reads as standard pressure.
	/// </summary>
	public enum E_Niveau_Pression
	{
		/// <summary>
		/// Réseau en pression standard (autres cas)
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Réseau en pression standard (autres cas)")]
		Pression_Standard = 0,

		/// <summary>
		/// Réseau associé à une ventilation mécanique basse pression
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Réseau associé à une ventilation mécanique basse pression")]
		Basse_Pression = 1
	}

	/// <summary>
	/// Code "1" stands for any number of served levels above one, as its label "Plusieurs niveaux"
	/// says. Only code "0" means a single level. The member name is what code refers to; the file
	/// holds the code.
	/// </summary>
	public enum E_Nombre_Niveaux_Desservis
	{
		/// <summary>
		/// Un niveau
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Un niveau")]
		Un_Niveau_Desservi = 0,

		/// <summary>
		/// Plusieurs niveaux
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Plusieurs niveaux")]
		Deux_Niveau_Desservi = 1
	}

	/// <summary>
	/// Nombre de volets d'un radiateur
	/// </summary>
	internal enum E_Nombre_Volets
	{
		/// <summary>
		/// Sans objet
		/// </summary>
		Sans_Objet = 0,

		/// <summary>
		/// Trois volets
		/// </summary>
		Trois_Volets = 1,

		/// <summary>
		/// Quatre volets
		/// </summary>
		Quatre_Volets = 2
	}

	/// <summary>
	/// Numéros des generateurs d'ECS
	/// </summary>
	public enum E_Numero_Generateur_ECS
	{
		/// <summary>
		/// Chaudière standard gaz
		/// </summary>
		Chaudiere_Standard_Gaz = 100,

		/// <summary>
		/// Chaudière basse température gaz
		/// </summary>
		Chaudiere_Basse_Temperature_Gaz = 101,

		/// <summary>
		/// Chaudière condensation gaz
		/// </summary>
		Chaudiere_Condensation_Gaz = 102,

		/// <summary>
		/// Générateurs d'air chaud gaz
		/// </summary>
		Generateurs_Air_Chaud_Gaz = 105,

		/// <summary>
		/// Tube ou panneau radiant gaz
		/// </summary>
		Tube_Ou_Panneau_Radiant_Gaz = 106,

		/// <summary>
		/// Chaudière standard fioul
		/// </summary>
		Chaudiere_Standard_Fioul = 200,

		/// <summary>
		/// Chaudière condensation fioul
		/// </summary>
		Chaudiere_Condensation_Fioul = 201,

		/// <summary>
		/// Chaudière au charbon
		/// </summary>
		Chaudiere_au_Charbon = 300,

		/// <summary>
		/// Chaudière au bois
		/// </summary>
		Chaudiere_au_Bois = 400,

		/// <summary>
		/// Générateur à effet joule directe
		/// </summary>
		Generateur_Effet_Joule_Direct = 500,

		/// <summary>
		/// Générateur ECS électrique directe
		/// </summary>
		Generateur_ECS_Electrique_Direct = 501,

		/// <summary>
		/// PAC air eau compression électrique de chauffage
		/// </summary>
		PAC_Air_Eau_Compression_Electrique_De_Chauffage = 503,

		/// <summary>
		/// PAC air eau compression électrique de refroidissement
		/// </summary>
		PAC_Air_Eau_Compression_Electrique_De_Refroidissement = 504,

		/// <summary>
		/// Réseau de chaleur
		/// </summary>
		Reseau_De_Chaleur = 600,

		/// <summary>
		/// Réseau de froid
		/// </summary>
		Reseau_De_Froid = 601,

		/// <summary>
		/// CESI AI
		/// </summary>
		CESI_AI = 700,

		/// <summary>
		/// Ballon Elec
		/// </summary>
		Ballon_Elec = 701
	}

	/// <summary>
	/// Code "0" means no sensitivity study, and it is also the default value of a field of this
	/// type. Codes "1" and "2" concern Th-B only, and code "3" covers Th-B, Th-C and Th-D. The
	/// codes follow the member numbers, so comparisons by number match comparisons by code.
	/// </summary>
	public enum E_Option_Sensibilite
	{
		/// <summary>
		/// Non
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Non")]
		Sans_Etude_Sensibilite = 0,

		/// <summary>
		/// Etude de sensibilité Bbio sans apports solaires et lumineux (Th-B)
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Etude de sensibilité Bbio sans apports solaires et lumineux (Th-B)")]
		Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux = 1,

		/// <summary>
		/// Etude de sensibilité Bbio (Th-B)
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Etude de sensibilité Bbio (Th-B)")]
		Etude_Sensibilite_Bbio = 2,

		/// <summary>
		/// Etude de sensibilité complète (Th-B, Th-C et Th-D)
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Etude de sensibilité complète (Th-B, Th-C et Th-D)")]
		Etude_Sensibilite_Complete = 3
	}

	/// <summary>
	/// Nord is 0 and Horizontal is 4 here, while E_Orientation_pv numbers its own directions from
	/// Ouest = 0 to Est = 4, with Sud = 2 there but 1 here. Casting one orientation type to the
	/// other by its integer value therefore changes the direction; map by name instead. No XmlEnum
	/// codes are declared, so a value of this type reaching XmlSerializer would be written by
	/// member name.
	/// </summary>
	internal enum E_Orientation
	{
		/// <summary>
		/// Nord
		/// </summary>
		Nord = 0,

		/// <summary>
		/// Sud
		/// </summary>
		Sud = 1,

		/// <summary>
		/// Ouest
		/// </summary>
		Ouest = 2,

		/// <summary>
		/// Est
		/// </summary>
		Est = 3,

		/// <summary>
		/// Horizontal
		/// </summary>
		Horizontal = 4
	}

	/// <summary>
	/// Orientation
	/// </summary>
	internal enum E_Orientation_pv
	{
		/// <summary>
		/// Ouest
		/// </summary>
		Ouest = 0,

		/// <summary>
		/// Sud Ouest
		/// </summary>
		SudOuest = 1,

		/// <summary>
		/// Sud
		/// </summary>
		Sud = 2,

		/// <summary>
		/// Sud Est
		/// </summary>
		SudEst = 3,

		/// <summary>
		/// Est
		/// </summary>
		Est = 4
	}

	/// <summary>
	/// Origine horaires d'utilisation
	/// </summary>
	public enum E_Origine_Horaires_Ven_Hyb
	{
		/// <summary>
		/// Durées d'utilisation par défaut
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Durées d'utilisation par défaut")]
		Donnees_Par_Defaut = 0,

		/// <summary>
		/// Durées d'utilisation issues d'Avis Techniques ou certifications équivalentes
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Durées d'utilisation issues d'Avis Techniques ou certifications équivalentes")]
		Avis_Technique = 1
	}

	/// <summary>
	/// Each XmlEnum code equals the member's number, from "0" for none to "13" for solar. No
	/// display labels are attached here, unlike most XML-bound enumerations in this file. Codes 8
	/// to 10 repeat the three wood forms of codes 5 to 7 for stoves, so a check for wood energy has
	/// to cover both ranges. Sans = 0 is also the default value of an unset field of this type.
	/// </summary>
	public enum E_PEBN_Energie_Principale
	{
		/// <summary>
		/// aucune
		/// </summary>
		[XmlEnum("0")]
		Sans = 0,

		/// <summary>
		/// Gaz naturel
		/// </summary>
		[XmlEnum("1")]
		Gaz_naturel = 1,

		/// <summary>
		/// GPL, butane et propane
		/// </summary>
		[XmlEnum("2")]
		GPL_butane_et_propane = 2,

		/// <summary>
		/// Fioul
		/// </summary>
		[XmlEnum("3")]
		Fioul = 3,

		/// <summary>
		/// Charbon
		/// </summary>
		[XmlEnum("4")]
		Charbon = 4,

		/// <summary>
		/// Bois granulés
		/// </summary>
		[XmlEnum("5")]
		Bois_granules = 5,

		/// <summary>
		/// Bois bûches
		/// </summary>
		[XmlEnum("6")]
		Bois_buches = 6,

		/// <summary>
		/// Bois plaquettes
		/// </summary>
		[XmlEnum("7")]
		Bois_plaquettes = 7,

		/// <summary>
		/// Bois granule poêle
		/// </summary>
		[XmlEnum("8")]
		Bois_granules_poel = 8,

		/// <summary>
		/// Bois buches poêle
		/// </summary>
		[XmlEnum("9")]
		Bois_buches_poel = 9,

		/// <summary>
		/// Bois plaquettes poêle
		/// </summary>
		[XmlEnum("10")]
		Bois_plaquettes_poel = 10,

		/// <summary>
		/// Electricité
		/// </summary>
		[XmlEnum("11")]
		Electricite = 11,

		/// <summary>
		/// Réseau
		/// </summary>
		[XmlEnum("12")]
		Reseau = 12,

		/// <summary>
		/// Solaire
		/// </summary>
		[XmlEnum("13")]
		solaire = 13
	}

	/// <summary>
	/// Performances par défaut ou mesurées par l'utilisateur
	/// </summary>
	internal enum E_Performances_Par_Defaut
	{
		/// <summary>
		/// On utilise les performances par défaut
		/// </summary>
		Performances_Par_Defaut,

		/// <summary>
		/// On renseigne les performances mesurées
		/// </summary>
		Performances_Mesurees
	}

	/// <summary>
	/// Prolongation éventuelle des bases de sollicitations (nuit, jour, ...) aux périodes
	/// de plus petite durée afin de limiter /d'éviter les transitoires en coefficient GV
	/// </summary>
	internal enum E_Periode_Base
	{
		/// <summary>
		/// On placer des conditions de toute l'année (froid, mi saison ou chaud)
		/// </summary>
		Toute_Annee,

		/// <summary>
		/// On placer des conditions de début de saison (hiver, chaud ou froid)
		/// </summary>
		Saison_Chauffage_Seulement
	}

	/// <summary>
	/// période en fonction de l'état d'occupation des locaux
	/// </summary>
	public enum E_Periode_Journee
	{
		/// <summary>
		/// Matinée
		/// </summary>
		Matinee,

		/// <summary>
		/// Journée
		/// </summary>
		Journee,

		/// <summary>
		/// Soirée
		/// </summary>
		Soiree,

		/// <summary>
		/// Nuit
		/// </summary>
		Nuit
	}

	/// <summary>
	/// Phase passive ou Active
	/// </summary>
	internal enum E_Phase_CTAparAssemblageMod
	{
		/// <summary>
		/// Sans objet
		/// </summary>
		Sans_objet,

		/// <summary>
		/// Phase passive
		/// </summary>
		PhasePassive,

		/// <summary>
		/// Phase active
		/// </summary>
		PhaseActive
	}

	/// <summary>
	/// The numbers match E_Position_Gen: 0 is outside the heated volume and 1 is inside it. An
	/// integer cast between the two types keeps the position. This internal type carries no XML
	/// codes or labels, so only E_Position_Gen has a form fixed for saved projects.
	/// </summary>
	internal enum E_Position
	{
		/// <summary>
		/// Hors volume chauffé
		/// </summary>
		Hors_Volume_Chauffe = 0,

		/// <summary>
		/// En volume chauffé
		/// </summary>
		En_Volume_Chauffe = 1
	}

	/// <summary>
	/// positionnement du générateur par rapport au volume chauffé
	/// </summary>
	public enum E_Position_Gen
	{
		/// <summary>
		/// Hors volume chauffé
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Hors volume chauffé")]
		Hors_Volume_Chauffe = 0,

		/// <summary>
		/// En volume chauffé
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("En volume chauffé")]
		En_Volume_Chauffe = 1
	}

	/// <summary>
	/// Position of the recovery unit, written as codes "0" to "2". AmontBallon (code "1") is
	/// labelled as the cold water feed of the water heater. Only AmontMitigeurs (code "2") is
	/// limited to upstream of the mixers alone.
	/// </summary>
	public enum E_Position_Recuperateur
	{
		/// <summary>
		/// En amont des mitigeurs et du ballon d'eau chaude
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("En amont des mitigeurs et du ballon d'eau chaude")]
		AmontMitigeursBallon = 0,

		/// <summary>
		/// Alimentation en eau froide du chauffe-eau
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Alimentation en eau froide du chauffe-eau")]
		AmontBallon = 1,

		/// <summary>
		/// En amont des mitigeurs seulement
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("En amont des mitigeurs seulement")]
		AmontMitigeurs = 2
	}

	/// <summary>
	/// Presence of an exchanger: code "0" is without it and code "1" is with it. The codes equal
	/// the member numbers, and the default value of a field of this type is Sans_Echangeur.
	/// </summary>
	public enum E_Presence_Echangeur
	{
		/// <summary>
		/// Sans échangeur
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Sans échangeur")]
		Sans_Echangeur = 0,

		/// <summary>
		/// Avec échangeur
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Avec échangeur")]
		Avec_Echangeur = 1
	}

	/// <summary>
	/// Code "0" is written with the label "Non" and code "1" with "Oui". These labels, not the Sans
	/// and Avec of the summaries, are the text attached to each value.
	/// </summary>
	public enum E_Presence_Echangeur_Intermediaire
	{
		/// <summary>
		/// Sans
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Non")]
		Non = 0,

		/// <summary>
		/// Avec
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Oui")]
		Oui = 1
	}

	/// <summary>
	/// Méthode de régulation d'une batterie froid
	/// Batterie à débit d'eau variable ou fonctionnant par tout ou rien
	/// </summary>
	public enum E_Regul_Batt_Refroidissement
	{
		/// <summary>
		/// Batterie à débit d’eau régulé de façon progressive
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Batterie à débit d’eau régulé de façon progressive")]
		Debit_Eau_Regul_Progressive = 0,

		/// <summary>
		/// Autre cas (température de batterie constante)
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Autre cas (température de batterie constante)")]
		Autre_Cas = 1
	}

	/// <summary>
	/// Regulation of a stove or insert: code "0" uses a room thermostat and code "1" is manual.
	/// Because Avec_Thermostat_Ambiance is 0, it is the value of an unset field of this type.
	/// </summary>
	public enum E_Regulation_Poele_Insert
	{
		/// <summary>
		/// Régulation avec thermostat d'ambiance
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Régulation avec thermostat d'ambiance")]
		Avec_Thermostat_Ambiance = 0,

		/// <summary>
		/// Régulation manuelle
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Régulation manuelle")]
		Regulation_Manuelle = 1
	}

	/// <summary>
	/// Codes "0" and "1" are hot water networks at low and high temperature. Codes "2" and "3" are
	/// steam at low and high pressure. A test for steam can use the numeric value 2 or more only
	/// while this order is kept.
	/// </summary>
	public enum E_Reseau_Chaleur
	{
		/// <summary>
		/// Eau chaude basse température
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Eau chaude basse température")]
		eau_chaude_basse_temperature = 0,

		/// <summary>
		/// Eau chaude haute température
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Eau chaude haute température")]
		eau_chaude_haute_temperature = 1,

		/// <summary>
		/// Vapeur basse pression
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Vapeur basse pression")]
		vapeur_basse_pression = 2,

		/// <summary>
		/// Vapeur haute pression
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Vapeur haute pression")]
		vapeur_haute_pression = 3,

		// network type not given: default values
		defaut
	}

	/// <summary>
	/// Heat network is code "0" and cold network is code "1". In E_Numero_Generateur_ECS the same
	/// two networks are numbered 600 and 601, so converting between these types needs an explicit
	/// mapping rather than a cast.
	/// </summary>
	public enum E_Reseau_Urbain
	{
		/// <summary>
		/// Réseau de chaleur
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Réseau de chaleur")]
		reseau_de_chaleur = 0,

		/// <summary>
		/// Réseau de froid
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Réseau de froid")]
		reseau_de_froid = 1
	}

	/// <summary>
	/// Saison rencontrée dans le calcul
	/// </summary>
	public enum E_Saison
	{
		/// <summary>
		/// Régime de fonctionnement en refroidissement
		/// </summary>
		Refroidissement = 0,

		/// <summary>
		/// Régime de fonctionnement en mi-saison
		/// </summary>
		MiSaison = 1,

		/// <summary>
		/// Saison de chauffage sans refroidissement
		/// </summary>
		Chauffage_Sans_Refroidissement = 2,

		/// <summary>
		/// Saison de combinée chauffage et refroidissement
		/// </summary>
		Chauffage_Avec_Refroidissement = 3
	}

	/// <summary>
	/// Detaillee is 0 and Simplifiee is 1, the reverse of the name order. The default value of a
	/// field of this type is therefore the detailed option. Codes equal the member numbers.
	/// </summary>
	public enum E_Simplifiee_Detaillee
	{
		/// <summary>
		/// Détaillée
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Détaillée")]
		Detaillee = 0,

		/// <summary>
		/// Simplifiée
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Simplifiée")]
		Simplifiee = 1
	}

	/// <summary>
	/// Utilisation d'une source météo
	/// </summary>
	public enum E_Source_Meteo
	{
		/// <summary>
		/// Données 2012
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Données météo RE2020")]
		Donnees_2012 = 0,

		/// <summary>
		/// Fichiers départementaux RE2020
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Utiliser les fichiers départementaux RE2020")]
		Meteo_Departementale_RE2020 = 2
	}

	/// <summary>
	/// Statut ECS indirecte
	/// </summary>
	public enum E_Statut_ECS_Indirecte
	{
		/// <summary>
		/// Production indirecte d'ECS dont l’efficacité est non-connue (valeur par défaut)
		/// </summary>
		[XmlEnum("0")]
		[GARTARADecoration.RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est non-connue (valeur par défaut)")]
		Defaut = 0,

		/// <summary>
		/// Production indirecte d'ECS dont l’efficacité est déclarée par le fabricant
		/// </summary>
		[XmlEnum("1")]
		[GARTARADecoration.RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est déclarée par le fabricant")]
		Declare = 1,

		/// <summary>
		/// Production indirecte d'ECS dont l’efficacité est justifiée
		/// </summary>
		[XmlEnum("2")]
		[GARTARADecoration.RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est justifiée")]
		Justifie = 2,

		/// <summary>
		/// Production indirecte d'ECS dont l’efficacité est certifiée
		/// </summary>
		[XmlEnum("3")]
		[GARTARADecoration.RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est certifiée")]
		Certifie = 3
	}
}
