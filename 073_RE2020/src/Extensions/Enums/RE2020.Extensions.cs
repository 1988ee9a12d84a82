/*
 * Declares the coded value lists for heat networks, data-status levels, thermodynamic system types
 * and sets of test temperatures. Each member carries an XmlEnum code, a numeric string that
 * XmlSerializer reads and writes in place of the member name. Most members also carry a French
 * RentaRo_Enum string. Members count up from 0 in the order listed, so a member's integer value
 * normally equals its XML code. Two enums set integer values explicitly to keep that match. The
 * enums share no state and hold no logic, and the same member name or code can mean different
 * things from one enum to the next.
 */
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using RentaRo;
namespace RE2020.Extensions.Enums
{
	/// <summary>
	/// Codes run 0 to 3 in the order listed, so an int cast and the XML text agree; for example,
	/// vapeur_basse_pression is 2 and is written as "2".
	/// </summary>
	public enum E_Reseau_Chaleur
	{
		[XmlEnum(Name = "0")]
		[RentaRo_Enum("Eau chaude basse température")]
		eau_chaude_basse_temperature,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Eau chaude haute température")]
		eau_chaude_haute_temperature,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Vapeur basse pression")]
		vapeur_basse_pression,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("Vapeur haute pression")]
		vapeur_haute_pression
	}
	/// <summary>
	/// There is no Sans_objet member, so a field left at its default of 0 reads as
	/// reseau_de_chaleur, not as "none".
	/// </summary>
	public enum E_Reseau_Urbain
	{
		[XmlEnum(Name = "0")]
		[RentaRo_Enum("Réseau de chaleur")]
		reseau_de_chaleur,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Réseau de froid")]
		reseau_de_froid
	}
	/// <summary>
	/// Defaut takes 0, so an unset field means an efficiency of unknown origin. The declared,
	/// justified and certified levels sit at 1 to 3, one above their E_Statut_donnees counterparts:
	/// Justifie is "2" here, while Valeur_justifiee is "1" there.
	/// </summary>
	public enum E_Statut_ECS_Indirecte
	{
		[XmlEnum(Name = "0")]
		[RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est non-connue (valeur par défaut)")]
		Defaut,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est déclarée par le fabricant")]
		Declare,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est justifiée")]
		Justifie,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est certifiée")]
		Certifie
	}
	/// <summary>
	/// Uses the same 0-to-3 layout as E_Statut_ECS_Indirecte. ValeurDefaut covers the case where at
	/// least one of the two quantities in the label is taken by default, so a single missing value
	/// puts the whole record at 0.
	/// </summary>
	public enum E_Statut_Efficacite_Recuperateur
	{
		[XmlEnum(Name = "0")]
		[RentaRo_Enum("Au moins une des valeurs de Ctrans ou de Effnom est prise par défaut")]
		ValeurDefaut,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Les valeurs de Ctrans et de Effnom sont déclarées par un fabricant")]
		ValeurDeclaree,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Les valeurs de Ctrans et de Effnom sont justifiées par un organisme indépendant accrédité")]
		ValeurJustifiee,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("Les valeurs de Ctrans et de Effnom sont certifiées par un organisme indépendant accrédité")]
		ValeurCertifiee
	}
	/// <summary>
	/// Has no default or unknown member, so code 0, and therefore an unset field, means a declared
	/// value.
	/// </summary>
	public enum E_Statut_donnees
	{
		[XmlEnum(Name = "0")]
		[RentaRo_Enum("Valeur Déclarée")]
		Valeur_declaree,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Valeur Justifiée")]
		Valeur_justifiee,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Valeur Certifiée")]
		Valeur_certifiee
	}
	/// <summary>
	/// Sans_objet has no RentaRo_Enum label here or in the other equipment lists, so any lookup
	/// that shows labels must handle a member without one. Members with the same name sit at
	/// different codes in different enums; for example, GAHP_eau_eau is "3" here and "5" in
	/// E_Systeme_Thermodynamique_Absorption_Chauffage. Convert between these enums by member, never
	/// by integer.
	/// </summary>
	public enum E_Systeme_Thermodynamique_AbsoGaz_Double_Service
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("GAHP air / eau haute température")]
		GAHP_air_eau_haute_temperature,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("GAHP eau glycolee / eau haute température")]
		GAHP_eau_glycolee_eau_haute_temperature,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("GAHP eau de nappe/ eau ")]
		GAHP_eau_eau
	}
	/// <summary>
	/// Lists five GAHP variants that split standard and high temperature. GAHP_eau_eau therefore
	/// lands at 5 here, against 3 in the high-temperature-only lists.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Absorption_Chauffage
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("GAHP air / eau classique")]
		GAHP_air_eau_classique,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("GAHP air / eau haute température")]
		GAHP_air_eau_haute_temperature,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("GAHP eau glycolée / eau classique")]
		GAHP_eau_glycolee_eau_classique,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("GAHP eau glycolée / eau haute température")]
		GAHP_eau_glycolee_eau_haute_temperature,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("GAHP eau de nappe / eau haute temperature")]
		GAHP_eau_eau
	}
	/// <summary>
	/// Has the same members and codes as E_Systeme_Thermodynamique_AbsoGaz_Double_Service, so
	/// integer casts between these two keep their meaning, unlike casts to
	/// E_Systeme_Thermodynamique_Absorption_Chauffage.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Absorption_Ecs
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("GAHP air / eau haute température")]
		GAHP_air_eau_haute_temperature,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("GAHP eau glycolée / eau haute température")]
		GAHP_eau_glycolee_eau_haute_temperature,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("GAHP eau de nappe / eau haute temperature")]
		GAHP_eau_eau
	}
	/// <summary>
	/// The labels say GAHP while the member names say Refroidisseurs. Code 2 means water/water here
	/// but outdoor air/recycled air in E_Systeme_Thermodynamique_Refroidissement.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Absorption_Refroidissement
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("GAHP air / eau")]
		Refroidisseurs_air_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("GAHP eau / eau")]
		Refroidisseurs_eau_eau
	}
	/// <summary>
	/// Holds eleven members with codes 0 to 10, so XML values here can be two characters long.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Chauffage
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Pac air / eau")]
		Pac_air_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Pac air extérieur / air recyclé")]
		Pac_air_exterieur_air_recycle,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("Pac air extrait / air neuf")]
		Pac_air_extrait_air_neuf,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("Pac eau de nappe / eau")]
		Pac_eau_de_nappe_eau,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("Pac eau glycolée / eau")]
		Pac_eau_glycolee_eau,
		[XmlEnum(Name = "6")]
		[RentaRo_Enum("Pac eau de nappe / air")]
		Pac_eau_de_nappe_air,
		[XmlEnum(Name = "7")]
		[RentaRo_Enum("Pac eau de boucle / air")]
		Pac_eau_de_boucle_air,
		[XmlEnum(Name = "8")]
		[RentaRo_Enum("PAC sol / eau")]
		Pac_sol_eau,
		[XmlEnum(Name = "9")]
		[RentaRo_Enum("PAC sol / sol")]
		Pac_sol_sol,
		/// <summary>
		/// Has value 10, written as "10". The member of the same name is 2 in
		/// E_Systeme_Thermodynamique_Ecs and 6 in
		/// E_Systeme_Thermodynamique_Electrique_DoubleService.
		/// </summary>
		[XmlEnum(Name = "10")]
		[RentaRo_Enum("PAC air extrait / eau")]
		Pac_air_extrait_eau
	}
	public enum E_Systeme_Thermodynamique_Ecs
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Pac air extérieur / eau")]
		Pac_air_exterieur_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Pac air extrait / eau")]
		Pac_air_extrait_eau,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("Pac air ambiant / eau")]
		Pac_air_ambiant_eau,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("Pac eau de nappe / eau")]
		Pac_eau_de_nappe_eau,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("PAC sol / eau")]
		Pac_sol_eau,
		[XmlEnum(Name = "6")]
		[RentaRo_Enum("Pac eau glycolée / eau")]
		Pac_eau_glycolee_eau
	}
	/// <summary>
	/// Code 5 is the air/air machine with hot-water production, the same code its Generateur
	/// counterpart uses in E_Systeme_Thermodynamique_Electrique_TripleService.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Electrique_DoubleService
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Pac air exterieur / eau")]
		Pac_air_exterieur_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Pac eau de nappe / eau")]
		Pac_eau_de_nappe_eau,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("Pac eau glycolee / eau")]
		Pac_eau_glycolee_eau,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("Pac sol / eau")]
		Pac_sol_eau,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("Pac air extérieur / air avec production ECS")]
		Pac_air_ext_air_avec_prod_ecs,
		[XmlEnum(Name = "6")]
		[RentaRo_Enum("Pac air extrait / eau")]
		Pac_air_extrait_eau,
		[XmlEnum(Name = "7")]
		[RentaRo_Enum("Pac ixbetec air extrait - air exterieur / eau")]
		Pac_ixbetec_air_extrait_air_exterieur_eau
	}
	/// <summary>
	/// Machine_air_eau is 1 here and in E_Systeme_Thermodynamique_Electrique_Reversible, so that
	/// one value casts across with the same meaning.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Electrique_Hybride_Reversible
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Machine reversible air / eau")]
		Machine_air_eau
	}
	/// <summary>
	/// Has no member at 0. A field left at its default therefore holds a value that matches no
	/// member and has no XML code.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Electrique_Reversible
	{
		/// <summary>
		/// The "= 1" starts the count at 1, so the members that follow get 2 to 7 and match their
		/// XML codes. Without it, Machine_air_eau would be 0 while written as "1", and every later
		/// member would be off by one.
		/// </summary>
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Machine reversible air / eau")]
		Machine_air_eau = 1,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Machine reversible air extérieur / air recyclé")]
		Machine_air_exterieur_air_recycle,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("Machine reversible air extrait / air neuf")]
		Machine_air_extrait_air_neuf,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("Machine reversible eau glycolée / eau")]
		Machine_eau_glycolee_eau,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("Machine reversible eau de boucle / air")]
		Machine_eau_de_boucle_air,
		[XmlEnum(Name = "6")]
		[RentaRo_Enum("Machine reversible eau de nappe / air")]
		Machine_eau_de_nappe_air,
		[XmlEnum(Name = "7")]
		[RentaRo_Enum("Machine reversible eau de nappe / eau")]
		Machine_eau_de_nappe_eau
	}
	/// <summary>
	/// Code 4 is not used in this list.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Electrique_TripleService
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Generateur air exterieur / eau")]
		Generateur_air_exterieur_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Generateur eau de nappe / eau")]
		Generateur_eau_de_nappe_eau,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("Generateur eau glycolee / eau")]
		Generateur_eau_glycolee_eau,
		/// <summary>
		/// The explicit 5 is needed because the implicit value after 3 would be 4, which would not
		/// match the XML code "5". Casting the integer 4 gives a value that matches no member.
		/// </summary>
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("Generateur air extérieur / air avec production ECS")]
		Generateur_air_ext_air_avec_prod_ecs = 5
	}
	/// <summary>
	/// GAHP reversible machines: air/water at 1 and water/water at 2.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Gaz_Reversible
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("GAHP reversible air / eau")]
		Machine_air_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("GAHP reversible eau /eau")]
		Machine_eau_eau
	}
	/// <summary>
	/// Pac_air_eau has code 1 here, the same code it has in E_Systeme_Thermodynamique_Chauffage.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Hybride_Chauffage
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Pac air / eau")]
		Pac_air_eau
	}
	/// <summary>
	/// Uses the same codes and labels as E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement with
	/// different member names, so matching between the two works by integer, not by name.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("GHP air extérieur / eau")]
		GHP_air_exterieur_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("GHP air extérieur / air recyclé")]
		GHP_air_exterieur_air_recycle
	}
	public enum E_Systeme_Thermodynamique_Moteur_Gaz_Ecs
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("GHP air extérieur / eau")]
		GHP_air_exterieur_eau
	}
	public enum E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("GHP air extérieur / eau")]
		Refroidisseurs_air_exterieur_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("GHP air extérieur / air recyclé")]
		Refroidisseurs_air_exterieur_air_recycle
	}
	/// <summary>
	/// Follows the layout of the other gas-engine lists: outdoor air/water at 1 and outdoor
	/// air/recycled air at 2.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Moteur_Gaz_Reversible
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("GHP reversible air extérieur / eau")]
		Machine_air_exterieur_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("GHP reversible air extérieur / air recyclé")]
		Machine_air_exterieur_air_recycle
	}
	/// <summary>
	/// Codes 4 and 5 each group two source/sink pairs in one member, as their labels show. Codes 6
	/// and 7 keep the two water-table cases apart.
	/// </summary>
	public enum E_Systeme_Thermodynamique_Refroidissement
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("Refroidisseurs air / eau")]
		Refroidisseurs_air_eau,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("Refroidisseurs air extérieur / air recyclé")]
		Refroidisseurs_air_exterieur_air_recycle,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("Refroidisseurs air extrait / air neuf")]
		Refroidisseurs_air_extrait_air_neuf,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("Refroidisseurs eau / eau et eau glycolée / eau")]
		Refroidisseurs_eau_eau_et_eau_glycolee_eau,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("Refroidisseurs eau / air et eau de boucle / air")]
		Refroidisseurs_eau_air_et_eau_de_boucle_air,
		[XmlEnum(Name = "6")]
		[RentaRo_Enum("Refroidisseurs eau de nappe / air")]
		Refroidisseur_eau_de_nappe_air,
		[XmlEnum(Name = "7")]
		[RentaRo_Enum("Refroidisseurs eau de nappe / eau")]
		Refroidisseur_eau_de_nappe_eau
	}
	/// <summary>
	/// In each temperature list, code n has a label that lists n temperatures, and each code adds
	/// one more temperature to the list before it. For example, code 3 here is "15°C, 20°C, 10°C".
	/// The values are not in sorted order, and this list runs to six points where the others stop
	/// at five.
	/// </summary>
	[DataContract]
	public enum E_Temperatures_Amont_Air_Ambiant_Eau_Ecs
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("15°C")]
		Quinze_Celsius,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("15°C, 20°C")]
		Quinze_Vingt_Celsius,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("15°C, 20°C, 10°C")]
		Quinze_Vingt_Dix_Celsius,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("15°C, 20°C, 10°C, 25°C")]
		Quinze_Vingt_Dix_VingtCinq_Celsius,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("15°C, 20°C, 10°C, 25°C, 30°C")]
		Quinze_Vingt_Dix_VingtCinq_Trente_Celsius,
		[XmlEnum(Name = "6")]
		[RentaRo_Enum("15°C, 20°C, 10°C, 25°C, 30°C, 5°C")]
		Quinze_Vingt_Dix_VingtCinq_Trente_Cinq_Celsius
	}
	/// <summary>
	/// Starts at 35°C, adds 45°C, then goes down. Code 3 here is "35°C, 45°C, 25°C", while code 3
	/// in E_Temperatures_Amont_Air_Eau_Fr is "15°C, 25°C, 35°C", so the same code stands for
	/// different sets in different enums.
	/// </summary>
	[DataContract]
	public enum E_Temperatures_Amont_Air_Eau
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("35°C")]
		Trente_cinq_celsius,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("35°C, 45°C")]
		Trente_cinq_celsius_Quarante_cinq_celsius,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("35°C, 45°C, 25°C")]
		Trente_cinq_celsius_Quarante_cinq_celsius_Vignt_cinq_celsius,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("35°C, 45°C, 25°C, 15°C")]
		Trente_cinq_celsius_Quarante_cinq_celsius_Vignt_cinq_celsius_Quinze_celsius,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("35°C, 45°C, 25°C, 15°C, 5°C")]
		Trente_cinq_celsius_Quarante_cinq_celsius_Vignt_cinq_celsius_Quinze_celsius_Cinq_celsius
	}
	/// <summary>
	/// Has the same codes and labels as E_Temperatures_Amont_Air_Exterieur and
	/// E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch, so integer casts among these three keep
	/// their meaning.
	/// </summary>
	[DataContract]
	public enum E_Temperatures_Amont_Air_Eau_Ch
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("7°C")]
		Sept_celsius,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("-7°C, 7°C")]
		Moins_Sept_celsius_Sept_celsius,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("-7°C, 2°C, 7°C")]
		Moins_Sept_celsius_Deux_celsius_Sept_celsius,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
		Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
		Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius
	}
	/// <summary>
	/// Names its 0 member Aucune rather than Sans_objet, so code that looks up Sans_objet by name
	/// finds nothing in this enum.
	/// </summary>
	[DataContract]
	public enum E_Temperatures_Amont_Air_Eau_Ecs
	{
		[XmlEnum(Name = "0")]
		Aucune,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("7°C")]
		Sept_celsius,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("7°C, 2°C")]
		Sept_Deux_celsius,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("7°C, 2°C, 20°C")]
		Sept_Deux_Vingt_Celsius,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("7°C, 2°C; 20°C, -7°C")]
		Sept_Deux_Vingt_MoinsSept_Celsius,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("7°C, 2°C, 20°C, -7°C, 35°C")]
		Sept_Deux_Vingt_MoinsSept_TrenteCinq_Celsius
	}
	/// <summary>
	/// Labels stay in ascending order, and each new code adds a point below the previous set: code
	/// 4 puts 5°C in front of "15°C, 25°C, 35°C", and code 5 then appends 45°C.
	/// </summary>
	[DataContract]
	public enum E_Temperatures_Amont_Air_Eau_Fr
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("35°C")]
		TrenteCinq_celsius,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("25°C, 35°C")]
		VingtCinq_TrenteCinq_celsius,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("15°C, 25°C, 35°C")]
		Quinze_VingtCinq_TrenteCinq_celsius,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("5°C, 15°C, 25°C, 35°C")]
		Cinq_Quinze_VingtCinq_TrenteCinq_celsius,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C")]
		Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius
	}
	/// <summary>
	/// Built like the heating list: for example, code 3 is the three-point set "-7°C, 2°C, 7°C",
	/// and code 5 adds -15°C at the front.
	/// </summary>
	[DataContract]
	public enum E_Temperatures_Amont_Air_Exterieur
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("7°C")]
		Sept_celsius,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("-7°C, 7°C")]
		Moins_Sept_celsius_Sept_celsius,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("-7°C, 2°C, 7°C")]
		Moins_Sept_celsius_Deux_celsius_Sept_celsius,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
		Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
		Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius
	}
	/// <summary>
	/// Has the same codes and labels as E_Temperatures_Amont_Air_Exterieur.
	/// </summary>
	[DataContract]
	public enum E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("7°C")]
		Sept_celsius,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("-7°C, 7°C")]
		Moins_Sept_celsius_Sept_celsius,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("-7°C, 2°C, 7°C")]
		Moins_Sept_celsius_Deux_celsius_Sept_celsius,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
		Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
		Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius
	}
	/// <summary>
	/// Has the same codes and labels as E_Temperatures_Amont_Air_Eau_Fr, so a cast between the two
	/// keeps the same temperature set.
	/// </summary>
	[DataContract]
	public enum E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr
	{
		[XmlEnum(Name = "0")]
		Sans_objet,
		[XmlEnum(Name = "1")]
		[RentaRo_Enum("35°C")]
		TrenteCinq_celsius,
		[XmlEnum(Name = "2")]
		[RentaRo_Enum("25°C, 35°C")]
		VingtCinq_TrenteCinq_celsius,
		[XmlEnum(Name = "3")]
		[RentaRo_Enum("15°C, 25°C, 35°C")]
		Quinze_VingtCinq_TrenteCinq_celsius,
		[XmlEnum(Name = "4")]
		[RentaRo_Enum("5°C, 15°C, 25°C, 35°C")]
		Cinq_Quinze_VingtCinq_TrenteCinq_celsius,
		[XmlEnum(Name = "5")]
		[RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C")]
		Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius
	}
}
