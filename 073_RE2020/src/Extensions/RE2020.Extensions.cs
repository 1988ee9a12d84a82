/*
 * Declares the fixed choice lists for the RE2020 model as plain int-backed enums with no logic.
 * Where a member has an XmlEnum text, XmlSerializer writes and reads that text instead of the
 * name. In every enum here that text equals the member's integer value, so a stored "2" and a cast
 * of 2 give the same member. RentaRo_Enum attaches a text label to many members; those without it
 * carry no label, and that includes every Sans_objet member. Stored files and casts depend on
 * these numbers, so reordering or inserting members changes what existing data means.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
	[DataContractAttribute()]
	public enum RT_Couleur_Protection
	{
		
		[RentaRo.RentaRo_Enum("Claire")]
		[XmlEnum("0")]
		Claire,
		
		[RentaRo.RentaRo_Enum("Sombre")]
		[XmlEnum("1")]
		Sombre,
	}

	/// <summary>
	/// Each member's integer value matches its XmlEnum text. Ain_H1c = 1 starts the sequence, and
	/// values rise by one to Correze_H1c = 19. No member has 0, so default(RT_Departement) names no
	/// member, and XmlSerializer rejects it as an undefined value.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Departement
	{
		
		[RentaRo.RentaRo_Enum("Ain (H1 c)")]
		[XmlEnum("1")]
		Ain_H1c = 1,
		
		[RentaRo.RentaRo_Enum("Aisne (H1 a)")]
		[XmlEnum("2")]
		Aisne_H1a,
		
		[RentaRo.RentaRo_Enum("Allier (H1 c)")]
		[XmlEnum("3")]
		Allier_H1c,
		
		/// <summary>
		/// From here on no RentaRo_Enum label is attached, so these members have no display
		/// label.
		/// </summary>
		[XmlEnum("4")]
		Alpes_de_Hautes_Provence_H2d,
		
		[XmlEnum("5")]
		Hautes_Alpes_H1c,
		
		[XmlEnum("6")]
		Alpes_Maritimes_H3d,
		
		[XmlEnum("7")]
		Ardeche_H2_d,
		
		[XmlEnum("8")]
		Ardenne_H1b,
		
		[XmlEnum("9")]
		Ariege_H2c,
		
		[XmlEnum("10")]
		Aube_H1b,
		
		[XmlEnum("11")]
		Aude_H3,
		
		[XmlEnum("12")]
		Aveyron_H2c,
		
		[XmlEnum("13")]
		Bouches_du_Rhone_H3,
		
		[XmlEnum("14")]
		Calvados_H1a,
		
		[XmlEnum("15")]
		Cantal_H1c,
		
		[XmlEnum("16")]
		Charente_H2b,
		
		[XmlEnum("17")]
		Charente_Maritime_H2b,
		
		[XmlEnum("18")]
		Cher_H2b,
		
		[XmlEnum("19")]
		Correze_H1c,
		
		/// <summary>
		/// Corse_du_Sud_H3 and Haute_Corse_H3 take 99 and 100, outside the sequence. The value 20
		/// is left to no member at all.
		/// </summary>
		[XmlEnum("99")]
		Corse_du_Sud_H3 = 99,
		
		/// <summary>
		/// The explicit 21 restarts the count after the jump to 99. Without it Cote_dOr_H1c would
		/// take 100 and share that value with Haute_Corse_H3.
		/// </summary>
		[XmlEnum("21")]
		Cote_dOr_H1c = 21,
		
		[XmlEnum("100")]
		Haute_Corse_H3 = 100,
		
		/// <summary>
		/// The explicit 22 brings the count back after Haute_Corse_H3 = 100. Creuse_H1c therefore
		/// gets 23, and the sequence runs on to Val_dOise_H1a = 95.
		/// </summary>
		[XmlEnum("22")]
		Cotes_dArmor_H2a = 22,
		
		[XmlEnum("23")]
		Creuse_H1c,
		
		[XmlEnum("24")]
		Dordogne_H2c,
		
		[XmlEnum("25")]
		Doubs_H1c,
		
		[XmlEnum("26")]
		Drome_H2d,
		
		[XmlEnum("27")]
		Eure_H1a,
		
		[XmlEnum("28")]
		Eure_et_Loire_H1a,
		
		[XmlEnum("29")]
		Finistere_H2a,
		
		[XmlEnum("30")]
		Gard_H3,
		
		[XmlEnum("31")]
		Haute_Garonne_H2c,
		
		[XmlEnum("32")]
		Gers_H2c,
		
		[XmlEnum("33")]
		Gironde_H2c,
		
		[XmlEnum("34")]
		Herault_H3,
		
		[XmlEnum("35")]
		Ille_et_Vilaine_H2a,
		
		[XmlEnum("36")]
		Indre_H2b,
		
		[XmlEnum("37")]
		Indre_et_Loire_H2b,
		
		[XmlEnum("38")]
		Isere_H1c,
		
		[XmlEnum("39")]
		Jura_H1c,
		
		[XmlEnum("40")]
		Landes_H2c,
		
		[XmlEnum("41")]
		Loir_et_Cher_H2b,
		
		[XmlEnum("42")]
		Loire_H1c,
		
		[XmlEnum("43")]
		Haute_Loire_H1c,
		
		[XmlEnum("44")]
		Loire_Atlantique_H2b,
		
		[XmlEnum("45")]
		Loiret_H1b,
		
		[XmlEnum("46")]
		Lot_H2c,
		
		[XmlEnum("47")]
		Lot_et_Garonne_H2c,
		
		[XmlEnum("48")]
		Lozere_H2d,
		
		[XmlEnum("49")]
		Maine_et_Loire_H2b,
		
		[XmlEnum("50")]
		Manche_H2a,
		
		[XmlEnum("51")]
		Marne_H1b,
		
		[XmlEnum("52")]
		Haute_Marne_H1b,
		
		[XmlEnum("53")]
		Mayenne_H2b,
		
		[XmlEnum("54")]
		Meurthe_et_Moselle_H1b,
		
		[XmlEnum("55")]
		Meuse_H1b,
		
		[XmlEnum("56")]
		Morbihan_H2a,
		
		[XmlEnum("57")]
		Moselle_H1b,
		
		[XmlEnum("58")]
		Nievre_H1b,
		
		[XmlEnum("59")]
		Nord_H1a,
		
		[XmlEnum("60")]
		Oise_H1a,
		
		[XmlEnum("61")]
		Orne_H1a,
		
		[XmlEnum("62")]
		Pas_de_Calais_H1a,
		
		[XmlEnum("63")]
		Puy_de_Dome_H1c,
		
		[XmlEnum("64")]
		Pyrenees_Atlantiques_H2c,
		
		[XmlEnum("65")]
		Hautes_Pyrenees_H2c,
		
		[XmlEnum("66")]
		Pyrenees_Orientales_H3,
		
		[XmlEnum("67")]
		Bas_Rhin_H1b,
		
		[XmlEnum("68")]
		Haut_Rhin_H1b,
		
		[XmlEnum("69")]
		Rhone_H1c,
		
		[XmlEnum("70")]
		Haute_Saone_H1b,
		
		[XmlEnum("71")]
		Saone_et_Loire_H1c,
		
		[XmlEnum("72")]
		Sarthe_H2b,
		
		[XmlEnum("73")]
		Savoie_H1c,
		
		[XmlEnum("74")]
		Haute_Savoie_H1c,
		
		[XmlEnum("75")]
		Paris_H1a,
		
		[XmlEnum("76")]
		Seine_Maritime_H1a,
		
		[XmlEnum("77")]
		Seine_et_Marne_H1a,
		
		[XmlEnum("78")]
		Yvelines_H1a,
		
		[XmlEnum("79")]
		Deux_Sevres_H2b,
		
		[XmlEnum("80")]
		Somme_H1a,
		
		[XmlEnum("81")]
		Tarn_H2c,
		
		[XmlEnum("82")]
		Tarn_et_Garonne_H2c,
		
		[XmlEnum("83")]
		Var_H3,
		
		[XmlEnum("84")]
		Vaucluse_H2d,
		
		[XmlEnum("85")]
		Vendee_H2b,
		
		[XmlEnum("86")]
		Vienne_H2b,
		
		[XmlEnum("87")]
		Haute_Vienne_H1c,
		
		[XmlEnum("88")]
		Vosges_H1b,
		
		[XmlEnum("89")]
		Yonne_H1b,
		
		[XmlEnum("90")]
		Territoire_de_Belfor_H1b,
		
		[XmlEnum("91")]
		Essonne_H1a,
		
		[XmlEnum("92")]
		Hauts_de_Seine_H1a,
		
		[XmlEnum("93")]
		Seine_Saint_Denis_H1a,
		
		[XmlEnum("94")]
		Val_de_Marne_H1a,
		
		[XmlEnum("95")]
		Val_dOise_H1a,
	}

	[DataContractAttribute()]
	public enum RT_Detail_Echangeur_PH
	{
		
		[RentaRo.RentaRo_Enum("Représentation détaillée")]
		[XmlEnum("0")]
		Detaillee,
		
		[RentaRo.RentaRo_Enum("Représentation simplifiée")]
		[XmlEnum("1")]
		Simplifiee,
	}

	/// <summary>
	/// Offers the same three flow arrangements as RT_Type_Echangeur_Detaille, but shifted by one
	/// because Sans_objet takes 0. Counter-current flow is 1 here and 0 there, so values must be
	/// mapped member by member, not cast.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Echangeur
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[RentaRo.RentaRo_Enum("Ecoulements à contre courant")]
		[XmlEnum("1")]
		Ecoulements_a_contre_courant,
		
		[RentaRo.RentaRo_Enum("Ecoulements à courants parallèles")]
		[XmlEnum("2")]
		Ecoulements_a_courants_paralleles,
		
		[RentaRo.RentaRo_Enum("Ecoulements à courants croisés avec les deux fluides brassés")]
		[XmlEnum("3")]
		Ecoulements_a_courants_croises,
	}

	[DataContractAttribute()]
	public enum RT_Gestion_Captage
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[RentaRo.RentaRo_Enum("Marche permanente au cours de la saison de fonctionnement")]
		[XmlEnum("1")]
		Marche_permanente_Au_Cours_Saison_Fonctionnement,
		
		[RentaRo.RentaRo_Enum("Tout ou rien en fonction de la demande en énergie")]
		[XmlEnum("2")]
		Tout_Ou_Rien_Fonction_Demande_Energie,
	}

	[DataContractAttribute()]
	public enum RT_Gestion_Pompe_Captage
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[RentaRo.RentaRo_Enum("Fonctionnement tout ou rien")]
		[XmlEnum("1")]
		Fonctionnement_Tout_Rien,
		
		[RentaRo.RentaRo_Enum("Fonctionnement à vitesse variable")]
		[XmlEnum("2")]
		Fonctionnement_Vitesse_Variable,
	}

	/// <summary>
	/// Names and XmlEnum values match RT_Type_Fluide one for one (Eau = 1, Air = 2, Sol = 3). Only
	/// RT_Type_Fluide carries labels.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Id_Fl_Amont
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[XmlEnum("1")]
		Eau,
		
		[XmlEnum("2")]
		Air,
		
		[XmlEnum("3")]
		Sol,
	}

	/// <summary>
	/// Has no XmlEnum, so XML holds the member names. Values run from Lundi = 1 to Dimanche = 7,
	/// and 0 names no member. System.DayOfWeek numbers Sunday as 0, so casting DayOfWeek.Sunday
	/// gives an undefined RT_Jour rather than Dimanche.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Jour
	{
		
		Lundi = 1,
		
		Mardi,
		
		Mercredi,
		
		Jeudi,
		
		Vendredi,
		
		Samedi,
		
		Dimanche,
	}

	/// <summary>
	/// Values run from Janvier = 1 to Decembre = 12, so (RT_Mois)3 is Mars. default(RT_Mois) is 0,
	/// which names no member. XML again uses the member names.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Mois
	{
		
		Janvier = 1,
		
		Fevrier,
		
		Mars,
		
		Avril,
		
		Mai,
		
		Juin,
		
		Juillet,
		
		Aout,
		
		Septembre,
		
		Octobre,
		
		Novembre,
		
		Decembre,
	}

	[DataContractAttribute()]
	public enum RT_N_Puisage
	{
		
		[XmlEnum("0")]
		[RentaRo.RentaRo_Enum("Inférieur ou égale à 10")]
		Inferieur_a_10,
		
		[RentaRo.RentaRo_Enum("Entre 11 et 50")]
		[XmlEnum("1")]
		Entre_11_et_50,
		
		[RentaRo.RentaRo_Enum("Entre 51 et 200")]
		[XmlEnum("2")]
		Entre_51_et_200,
		
		[RentaRo.RentaRo_Enum("Superieur à 201")]
		[XmlEnum("3")]
		Superieur_a_201,
	}

	/// <summary>
	/// BR1 to BR3 equal 1 to 3, matching the digit in each name, and Sans_objet is 0.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Niveau_Exposition_Bruit
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[RentaRo.RentaRo_Enum("BR1")]
		[XmlEnum("1")]
		BR1,
		
		[RentaRo.RentaRo_Enum("BR2")]
		[XmlEnum("2")]
		BR2,
		
		[RentaRo.RentaRo_Enum("BR3")]
		[XmlEnum("3")]
		BR3,
	}

	/// <summary>
	/// Non is 0, so a field of this type that is never set reads as Non. Neither member has a
	/// label.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Oui_Non
	{
		
		[XmlEnum("0")]
		Non,
		
		[XmlEnum("1")]
		Oui,
	}

	[DataContractAttribute()]
	public enum RT_Ouvrable
	{
		
		[RentaRo.RentaRo_Enum("Non ouvrable")]
		[XmlEnum("0")]
		Non_Ouvrable,
		
		[RentaRo.RentaRo_Enum("Ouvrable")]
		[XmlEnum("1")]
		Ouvrable,
	}

	[DataContractAttribute()]
	public enum RT_Position_Protection
	{
		
		[RentaRo.RentaRo_Enum("Intérieure")]
		[XmlEnum("0")]
		Interieure,
		
		[RentaRo.RentaRo_Enum("Extérieure")]
		[XmlEnum("1")]
		Exterieure,
	}

	/// <summary>
	/// Sans_objet is 0, and the water sources follow from Captage = 1 up to Autre = 6.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Source_Amont_Eau
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[RentaRo.RentaRo_Enum("Captage")]
		[XmlEnum("1")]
		Captage,
		
		[RentaRo.RentaRo_Enum("Tour de refroidissement")]
		[XmlEnum("2")]
		Tour_Refroidissement,
		
		[RentaRo.RentaRo_Enum("Boucle d’eau")]
		[XmlEnum("3")]
		Boucle_Eau,
		
		[RentaRo.RentaRo_Enum("Eau de nappe avec échangeur de séparation")]
		[XmlEnum("4")]
		Eau_Nappe_Avec_Echangeur_Separation,
		
		[RentaRo.RentaRo_Enum("Eau de nappe sans échangeur")]
		[XmlEnum("5")]
		Eau_Nappe_Sans_Echangeur,
		
		[RentaRo.RentaRo_Enum("Autre")]
		[XmlEnum("6")]
		Autre,
	}

	/// <summary>
	/// Unlike most enums in this file, this one and the next two carry no DataContractAttribute.
	/// Its third member is crossed flows with neither fluid mixed, a case
	/// RT_Type_Echangeur_Detaille does not offer.
	/// </summary>
	public enum RT_TypeEchangeurDetaille
	{
		
		[RentaRo.RentaRo_Enum("EchangeurContre-Courant")]
		[XmlEnum("0")]
		ContreCourant,
		
		[RentaRo.RentaRo_Enum("EchangeurCourantsParallèles")]
		[XmlEnum("1")]
		CourantsParallelles,
		
		[RentaRo.RentaRo_Enum("EchangeurCourantsCroisés-NonBrassés")]
		[XmlEnum("2")]
		CourantsCroisesNonBrassses,
	}

	/// <summary>
	/// The order is the reverse of RT_Detail_Echangeur_PH, where Detaillee is 0 and Simplifiee is
	/// 1. Here Simplifie is 0, so casting between the two enums swaps simplified and detailed.
	/// </summary>
	public enum RT_TypeModeleEchangeur
	{
		
		[RentaRo.RentaRo_Enum("Simplifié")]
		[XmlEnum("0")]
		Simplifie,
		
		[RentaRo.RentaRo_Enum("Détaillée")]
		[XmlEnum("1")]
		Detaille,
	}

	/// <summary>
	/// Has only two members. 1 is the single named group in the member name, and 0 is Autre, which
	/// is also the default.
	/// </summary>
	public enum RT_Type_Calcul_Rouv_Manuel
	{
		
		[XmlEnum("0")]
		Autre,
		
		[XmlEnum("1")]
		Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire,
	}

	[DataContractAttribute()]
	public enum RT_Type_Echangeur_Detaille
	{
		
		[RentaRo.RentaRo_Enum("Echangeur de type écoulements à contre courant")]
		[XmlEnum("0")]
		Ecoulements_A_Contre_Courant,
		
		[RentaRo.RentaRo_Enum("Echangeur de type écoulements à courants parallèles")]
		[XmlEnum("1")]
		Ecoulements_A_Courants_Paralleles,
		
		[RentaRo.RentaRo_Enum("Echangeur de type écoulements à courants croisés avec les deux fluides brassés")]
		[XmlEnum("2")]
		Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses,
	}

	/// <summary>
	/// Aucun is 0, so the default is no exchanger. The simplified and detailed exchangers take 1
	/// and 2.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Type_Echangeur_Ventilation
	{
		
		[RentaRo.RentaRo_Enum("Pas d\'échangeur")]
		[XmlEnum("0")]
		Aucun,
		
		[RentaRo.RentaRo_Enum("Echangeur de type simplifié")]
		[XmlEnum("1")]
		Echangeur_Ventilation_Simplifie,
		
		[RentaRo.RentaRo_Enum("Echangeur de type détaillé")]
		[XmlEnum("2")]
		Echangeur_Ventilation_Detaille,
	}

	[DataContractAttribute()]
	public enum RT_Type_Fenetre
	{
		
		[RentaRo.RentaRo_Enum("Ouverture à la française ou à l\'anglaise (90°)")]
		[XmlEnum("0")]
		Francaise_Anglaise,
		
		[RentaRo.RentaRo_Enum("Coulissantes")]
		[XmlEnum("1")]
		Coulissantes,
		
		[RentaRo.RentaRo_Enum("Soufflet")]
		[XmlEnum("2")]
		Soufflet,
		
		[RentaRo.RentaRo_Enum("Oscillo-battante")]
		[XmlEnum("3")]
		Oscillobattante,
	}

	[DataContractAttribute()]
	public enum RT_Type_Fluide
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[RentaRo.RentaRo_Enum("Eau")]
		[XmlEnum("1")]
		Eau,
		
		[RentaRo.RentaRo_Enum("Air")]
		[XmlEnum("2")]
		Air,
		
		[RentaRo.RentaRo_Enum("Sol")]
		[XmlEnum("3")]
		Sol,
	}

	[DataContractAttribute()]
	public enum RT_Type_Generateur_Fr
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[RentaRo.RentaRo_Enum("Tour humide")]
		[XmlEnum("1")]
		Tour_Humide,
		
		[RentaRo.RentaRo_Enum("Tour sèche")]
		[XmlEnum("2")]
		Tour_Seche,
		
		[RentaRo.RentaRo_Enum("Autre Générateur Froid")]
		[XmlEnum("3")]
		Autre_Generateur_Froid,
	}

	/// <summary>
	/// Pas_Ouverture is 0, so an unset value means no opening. Manual and automatic management
	/// follow as 1 and 2.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Type_Gestion_Ouverture_Baie
	{
		
		[RentaRo.RentaRo_Enum("Pas Ouverture")]
		[XmlEnum("0")]
		Pas_Ouverture,
		
		[RentaRo.RentaRo_Enum("Gestion Manuelle")]
		[XmlEnum("1")]
		Gestion_Manuelle,
		
		[RentaRo.RentaRo_Enum("Gestion Auto")]
		[XmlEnum("2")]
		Gestion_Auto,
	}

	[DataContractAttribute()]
	public enum RT_Type_Id_Regul_Arret
	{
		
		[RentaRo.RentaRo_Enum("Non-pilotée par la régulation")]
		[XmlEnum("0")]
		Non_Pilotee,
		
		[RentaRo.RentaRo_Enum("Pilotée par la régulation")]
		[XmlEnum("1")]
		Pilotee,
	}

	[DataContractAttribute()]
	public enum RT_Type_Id_Regul_Debit
	{
		
		[RentaRo.RentaRo_Enum("Débit d\'eau constant")]
		[XmlEnum("0")]
		Constant,
		
		[RentaRo.RentaRo_Enum("Autres cas")]
		[XmlEnum("1")]
		Autre,
	}

	[DataContractAttribute()]
	public enum RT_Type_Id_Regul_Temp
	{
		
		[RentaRo.RentaRo_Enum("Température constante")]
		[XmlEnum("0")]
		Constante,
		
		[RentaRo.RentaRo_Enum("Autres cas")]
		[XmlEnum("1")]
		Autre,
	}

	[DataContractAttribute()]
	public enum RT_Type_Protection
	{
		
		[RentaRo.RentaRo_Enum("Non-opaque (store, persienne, ...)")]
		[XmlEnum("0")]
		NonOpaque,
		
		[RentaRo.RentaRo_Enum("Opaque")]
		[XmlEnum("1")]
		Opaque,
	}

	/// <summary>
	/// 0 means no function. 1 and 2 cover night cooling in summer only or all year, and 3 and 4
	/// give the same pair for mechanical overventilation.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Type_Rafnoc
	{
		
		[RentaRo.RentaRo_Enum("Pas de fonction de rafraichissement par surventilation mécanique")]
		[XmlEnum("0")]
		Pas_de_Fonction_Rafnoc,
		
		[RentaRo.RentaRo_Enum("Présence d’une fonction de de rafraichissement nocturne en période d’été seulement")]
		[XmlEnum("1")]
		Fonction_Rafnoc_Ete_Seulement,
		
		[RentaRo.RentaRo_Enum("Présence d’une fonction de de rafraichissement nocturne toute l\'année")]
		[XmlEnum("2")]
		Fonction_Rafnoc_Toute_Lannee,
		
		[RentaRo.RentaRo_Enum("Présence d’une fonction de rafraichissement par surventilation mécanique (freecooling) en période d’été seulement")]
		[XmlEnum("3")]
		Fonction_Freecooling_Ete_Seulement,
		
		[RentaRo.RentaRo_Enum("Présence d’une fonction de rafraichissement par surventilation mécanique (freecooling) toute l\'année")]
		[XmlEnum("4")]
		Fonction_Freecooling_Toute_lannee,
	}

	[DataContractAttribute()]
	public enum RT_Type_Reseau_ECS
	{
		
		[RentaRo.RentaRo_Enum("Pas de réseau intergroupe")]
		[XmlEnum("0")]
		Pas_De_Reseau,
		
		[RentaRo.RentaRo_Enum("Bouclé")]
		[XmlEnum("1")]
		Boucle,
		
		[RentaRo.RentaRo_Enum("Tracé")]
		[XmlEnum("2")]
		Trace,
	}

	/// <summary>
	/// Has no Sans_objet member. 0 is VMC_Simple_Flux, so an unset field reads as a simple-flow
	/// group. The other members run up to the hybrid assistance group at 5.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Type_Ven_Meca
	{
		
		[RentaRo.RentaRo_Enum("Groupe de ventilation simple flux (SF-extraction ou SF-insufflation)")]
		[XmlEnum("0")]
		VMC_Simple_Flux,
		
		[RentaRo.RentaRo_Enum("Groupe de ventilation double flux (DF)")]
		[XmlEnum("1")]
		VMC_Double_Flux,
		
		[RentaRo.RentaRo_Enum("Centrale de traitement d\'air à débit d\'air constant (CTA DAC)")]
		[XmlEnum("2")]
		CTA_DAC,
		
		[RentaRo.RentaRo_Enum("Centrale de traitement d\'air à débit d\'air constant et à température variable (CTA DAC TV)")]
		[XmlEnum("3")]
		CTA_DAC_TV,
		
		[RentaRo.RentaRo_Enum("Centrale de traitement d\'air à débit d\'air variable (CTA DAV)")]
		[XmlEnum("4")]
		CTA_DAV,
		
		[RentaRo.RentaRo_Enum("Groupe d\'assistance mécanique (ventilation hybride)")]
		[XmlEnum("5")]
		Assistance_Mecanique_Ventilation_Hybride,
	}

	/// <summary>
	/// Combinations are separate sequential values, not bit flags. Chauffage_et_ECS is 4, while
	/// Chauffage | ECS would be 1 | 3 = 3, which is ECS alone. To check whether a mode includes
	/// heating, list the matching values rather than use bitwise tests.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Types_Fonctionnements_Generateur
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[XmlEnum("1")]
		Chauffage,
		
		[XmlEnum("2")]
		Refroidissement,
		
		[XmlEnum("3")]
		ECS,
		
		[XmlEnum("4")]
		Chauffage_et_ECS,
		
		[XmlEnum("5")]
		Chauffage_et_Refroidissement,
		
		[XmlEnum("6")]
		Chauffage_et_Refroidissement_et_ECS,
		
		[XmlEnum("7")]
		Refroidissement_et_ECS,
	}

	/// <summary>
	/// Has no XmlEnum and no explicit values. Members number from T_Simul = 0 to Periode_Journee =
	/// 14 in declaration order, and XML stores their names. Inserting a member shifts the integer
	/// of every later one.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Types_SortiesCalendrier
	{
		
		T_Simul,
		
		Duree_Simul,
		
		EHLO,
		
		Htsmd,
		
		Htsmf,
		
		IHJ,
		
		IHS,
		
		IMOIS,
		
		ISEM,
		
		Jour_annee,
		
		Jour_Mois,
		
		Jsem,
		
		Heure_Legal,
		
		Heure_Locale_Semaine,
		
		Periode_Journee,
	}

	/// <summary>
	/// Uses the same implicit scheme: Mode = 0 through Rho_ext = 9, written to XML by name.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Types_SortiesClimat
	{
		
		Mode,
		
		Vent,
		
		Theta_ext,
		
		Wesite,
		
		Temp_Ciel,
		
		Teau,
		
		Hs,
		
		As,
		
		Temp_Base,
		
		Rho_ext,
	}

	/// <summary>
	/// Sans_objet is 0 and Autre is 4 here, while Autre is 6 in RT_Source_Amont_Eau. Members that
	/// share a name across these enums do not share values.
	/// </summary>
	[DataContractAttribute()]
	public enum RT_Types_Source_Amont_Air
	{
		
		[XmlEnum("0")]
		Sans_objet,
		
		[RentaRo.RentaRo_Enum("Air extérieur")]
		[XmlEnum("1")]
		Air_Exterieur,
		
		[RentaRo.RentaRo_Enum("Air ambiant de volume non-chauffé")]
		[XmlEnum("2")]
		Air_Ambiant_Volume_Non_Chauffe,
		
		[RentaRo.RentaRo_Enum("Air extrait")]
		[XmlEnum("3")]
		Air_Extrait,
		
		[RentaRo.RentaRo_Enum("Autre")]
		[XmlEnum("4")]
		Autre,
	}
}
