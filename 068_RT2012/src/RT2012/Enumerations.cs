// Brought from 046_RE2020 (Enumerations.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012
{


















	/// <summary>
	/// Locaux du type de local "Locaux_Vestiaires"
	/// </summary>
	public enum E_Locaux_Vestiaires
	{
		/// <summary>
		/// Douches collectives
		/// </summary>
		[XmlEnum("0")]
		[RentaRo_Enum("Douches collectives")]
		Douches_Collectives = 0,

		/// <summary>
		/// Sanitaires vestiaires
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("Sanitaires vestiaires")]
		Sanitaires_Vestiaires = 1,

		/// <summary>
		/// Circulation Accueil
		/// </summary>
		[XmlEnum("2")]
		[RentaRo_Enum("Circulation Accueil")]
		Circulation_Accueil = 2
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
		[RentaRo_Enum("Chaudière gaz à condensation")]
		Chaudiere_gaz_condensation = 0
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
		[RentaRo_Enum("vitesse constante")]
		Vitesse_constante = 1,

		/// <summary>
		/// Vitesse variable et maintien du réseau à une pression différentielle constante
		/// </summary>
		[XmlEnum("2")]
		[RentaRo_Enum("Vitesse variable et maintien du réseau à une pression différentielle constante")]
		Vitesse_variable_Pression_constante = 2,

		/// <summary>
		/// Vitesse variable et variations de la pression différentielle du réseau
		/// </summary>
		[XmlEnum("3")]
		[RentaRo_Enum("Vitesse variable et variations de la pression différentielle du réseau")]
		Vitesse_variable_Pression_variable = 3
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
	/// Prolongation éventuelle des bases de sollicitations (nuit, jour, ...) aux périodes
	/// de plus petite durée afin de limiter /d'éviter les transitoires en coefficient GV
	/// </summary>
	public enum E_Periode_Base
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
	/// Phase passive ou Active
	/// </summary>
	public enum E_Phase_CTAparAssemblageMod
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
	public enum E_Position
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
		[RentaRo_Enum("En amont des mitigeurs et du ballon d'eau chaude")]
		AmontMitigeursBallon = 0,

		/// <summary>
		/// Alimentation en eau froide du chauffe-eau
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("Alimentation en eau froide du chauffe-eau")]
		AmontBallon = 1,

		/// <summary>
		/// En amont des mitigeurs seulement
		/// </summary>
		[XmlEnum("2")]
		[RentaRo_Enum("En amont des mitigeurs seulement")]
		AmontMitigeurs = 2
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
		[RentaRo_Enum("Non")]
		Non = 0,

		/// <summary>
		/// Avec
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("Oui")]
		Oui = 1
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
		[RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est non-connue (valeur par défaut)")]
		Defaut = 0,

		/// <summary>
		/// Production indirecte d'ECS dont l’efficacité est déclarée par le fabricant
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est déclarée par le fabricant")]
		Declare = 1,

		/// <summary>
		/// Production indirecte d'ECS dont l’efficacité est justifiée
		/// </summary>
		[XmlEnum("2")]
		[RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est justifiée")]
		Justifie = 2,

		/// <summary>
		/// Production indirecte d'ECS dont l’efficacité est certifiée
		/// </summary>
		[XmlEnum("3")]
		[RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est certifiée")]
		Certifie = 3
	}
}
