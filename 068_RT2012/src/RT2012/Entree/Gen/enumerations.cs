/*
 * Defines choice lists whose members are each pinned by XmlEnum to a digit string, which
 * XmlSerializer writes and reads in place of the member name. Most members also carry a French
 * label in the Data of a RentaRo_Enum attribute; members named Sans_objet in this file have none.
 * In every list here the digit text equals the member's integer value, whether counted implicitly
 * from 0 or set explicitly from 1, so casting a member to int gives the number in its XML text.
 * Inserting a member mid-list would shift the implicit numbers of the members after it, while
 * their XML texts stay as written and the two would no longer agree.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Gen
{
	/// <summary>
	/// Internal, unlike the other choice lists here, and it has no RentaRo_Enum label, so it has
	/// no display text.
	/// </summary>
	internal enum E_Zone

	{
		[XmlEnum(Name="0")]
		Base,
		[XmlEnum(Name="1")]
		Appoint
	}
	
	/// <summary>
	/// Each member after Sans_objet lists one more temperature than the one before, so a member's
	/// value equals the count of temperatures in its label: value 3 carries "45°C, 50°C, 35°C".
	/// </summary>
	public enum E_Temperatures_Aval_Air_Eau_classique
		
	{
	
		/// <summary>
		/// Sans_objet is 0, so it is also what an unassigned field of this type holds.
		/// </summary>
		[XmlEnum(Name="0")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="45°C")]
		Quarante_cinq_celsius,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="45°C, 50°C")]
		Quarante_cinq_celsius_Cinquante_celsius,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="45°C, 50°C, 35°C")]
		Quarante_cinq_celsius_Cinquante_celsius_Trente_cinq_celsius,
		[XmlEnum(Name="4")]
		[RentaRo_Enum(Data="45°C, 50°C, 35°C, 30°C")]
		Quarante_cinq_celsius_Cinquante_celsius_Trente_cinq_celsius_Trente_celsius

	
	}
	
	/// <summary>
	/// Same counting rule, up to five temperatures, but 30°C is added before 35°C here, so value 4
	/// is "45°C, 60°C, 30°C, 35°C".
	/// </summary>
	public enum E_Temperatures_Aval_Air_Eau_haute_temperature
		
	{
	
		[XmlEnum(Name="0")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="45°C")]
		Quarante_cinq_celsius,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="45°C, 60°C")]
		Quarante_cinq_celsius_Soixante_celsius,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="45°C, 60°C, 30°C")]
		Quarante_cinq_celsius_Soixante_celsius_Trente_celsius,
		[XmlEnum(Name="4")]
		[RentaRo_Enum(Data="45°C, 60°C, 30°C, 35°C")]
		Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius,
		[XmlEnum(Name="5")]
		[RentaRo_Enum(Data="45°C, 60°C, 30°C, 35°C, 50°C")]
		Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius_Cinquante_celsius

	
	}
	
	/// <summary>
	/// Value 3 here is "45°C, 60°C, 35°C" while the high-temperature air-water list gives "45°C,
	/// 60°C, 30°C", so the same number does not mean the same set across these types.
	/// </summary>
	public enum E_Temperatures_Aval_Eau_Eau
		
	{
	
		[XmlEnum(Name="0")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="45°C")]
		Quarante_cinq_celsius,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="45°C, 60°C")]
		Quarante_cinq_celsius_Soixante_celsius,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="45°C, 60°C, 35°C")]
		Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius,
		[XmlEnum(Name="4")]
		[RentaRo_Enum(Data="45°C, 60°C, 35°C, 30°C")]
		Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius,
		[XmlEnum(Name="5")]
		[RentaRo_Enum(Data="45°C, 60°C, 35°C, 30°C, 50°C")]
		Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius_Cinquante_celsius

	
	}
	
	/// <summary>
	/// Starts like the classic air-water list with 45°C then 50°C, but value 3 adds 30°C where that
	/// list adds 35°C.
	/// </summary>
	public enum E_Temperatures_Aval_Eau_glycolee_Eau_classique
		
	{
	
		[XmlEnum(Name="0")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="45°C")]
		Quarante_cinq_celsius,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="45°C, 50°C")]
		Quarante_cinq_celsius_Cinquante_celsius,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="45°C, 50°C, 30°C")]
		Quarante_cinq_celsius_Cinquante_celsius_Trente_celsius,
		[XmlEnum(Name="4")]
		[RentaRo_Enum(Data="45°C, 50°C, 30°C, 35°C")]
		Quarante_cinq_celsius_Cinquante_celsius_Trente_celsius_Trente_cinq_celsius

	
	}
	
	/// <summary>
	/// Labels match E_Temperatures_Aval_Air_Eau_haute_temperature member for member, yet it is a
	/// separate type, so a value of one needs an explicit cast to be stored as the other.
	/// </summary>
	public enum E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature
		
	{
	
		[XmlEnum(Name="0")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="45°C")]
		Quarante_cinq_celsius,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="45°C, 60°C")]
		Quarante_cinq_celsius_Soixante_celsius,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="45°C, 60°C, 30°C")]
		Quarante_cinq_celsius_Soixante_celsius_Trente_celsius,
		[XmlEnum(Name="4")]
		[RentaRo_Enum(Data="45°C, 60°C, 30°C, 35°C")]
		Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius,
		[XmlEnum(Name="5")]
		[RentaRo_Enum(Data="45°C, 60°C, 30°C, 35°C, 50°C")]
		Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius_Cinquante_celsius

	
	}
	
	/// <summary>
	/// Labels are kept in ascending order, so a new temperature can land mid-list: value 3 puts
	/// 15°C between 9.5°C and 20.5°C, and value 5 puts 4.5°C first.
	/// </summary>
	public enum E_Temperatures_Aval_Refroidisseur_Eau_Eau
		
	{
	
		[XmlEnum(Name="0")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="9.5°C")]
		Neuf_et_demi_celsius,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="9.5°C, 20.5°C")]
		Neuf_et_demi_celsius_Vignt_et_demi_celsius,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="9.5°C, 15°C, 20.5°C")]
		Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius,
		[XmlEnum(Name="4")]
		[RentaRo_Enum(Data="9.5°C, 15°C, 20.5°C, 26°C")]
		Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius_Vignt_six_celsius,
		[XmlEnum(Name="5")]
		[RentaRo_Enum(Data="4.5°C, 9.5°C, 15°C, 20.5°C, 26°C")]
		Quatre_celsius_Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius_Vignt_six_celsius

	
	}
	
	/// <summary>
	/// There is no Sans_objet here, so an unassigned field reads as Capteur_Non_Vitre, value 0.
	/// </summary>
	public enum E_Type_Capteur_Boucle_Solaire
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Capteur non vitré")]
		Capteur_Non_Vitre,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Capteur vitré")]
		Capteur_Vitre,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Capteur tubulaire")]
		Capteur_Tubulaire

	
	}
	
	/// <summary>
	/// Values start at 1, so the type's default of 0 matches no member and has no XML text in this
	/// list.
	/// </summary>
	public enum E_Type_Gestion_Chaud
		
	{
	
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Fonctionnement à température moyenne constante")]
		Fonctionnement_Temperature_Moyenne_Constante = 1,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Fonctionnement à la température moyenne des réseaux de distribution")]
		Fonctionnement_Temperature_Moyenne_Reseau_Distribution = 2

	
	}
	
	/// <summary>
	/// Same members, numbers and labels as E_Type_Gestion_Chaud, but a distinct type; an explicit
	/// cast between the two keeps 1 and 2 aligned.
	/// </summary>
	public enum E_Type_Gestion_Froid
		
	{
	
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Fonctionnement à température moyenne constante")]
		Fonctionnement_Temperature_Moyenne_Constante = 1,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Fonctionnement à la température moyenne des réseaux de distribution")]
		Fonctionnement_Temperature_Moyenne_Reseau_Distribution = 2
	
	}
	
	public enum E_Type_PCAD
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="CESCI (Chauffe-Eau Solaire Collectif Individualisé)")]
		CESCI,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="CESCAI (Chauffe-Eau Solaire Collectif à Appoint Individuel)")]
		CESCAI

	
	}
	
	/// <summary>
	/// Only the first member is set to 1; the next two take 2 and 3 implicitly, which keeps them
	/// equal to their XML texts, and 0 names no member.
	/// </summary>
	public enum E_Type_Priorite
		
	{
	
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Sans priorité")]
		Sans_priorite = 1,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Générateurs en cascade")]
		Generateurs_En_Cascade,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="Générateurs alternés")]
		Generateurs_Alternes

		
	
	
	}
	
	/// <summary>
	/// Permanent is 0 here but 1 in E_Type_Raccord_Reseau_Gene, so casting a value between the two
	/// types by number turns Permanent into the isolation choice.
	/// </summary>
	public enum E_Type_Raccord_Gene
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Générateurs multiples raccordés en permanence au réseau d'eau primaire")]
		Permanent = 0,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Générateur seul, absence de réseau d'eau, ou générateurs mutliples avec isolement possible par rapport au réseau d'eau primaire")]
		Avec_Isolement

	
	}



	/// <summary>
	/// Mapping to or from E_Type_Raccord_Gene has to go by meaning, not number: here 0 is isolation
	/// and 1 is Permanent.
	/// </summary>
	public enum E_Type_Raccord_Reseau_Gene
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Avec possibilite d'isolement")]
		Avec_Possibilite_Isolement,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Permanent")]
		Permanent

	
	}



	/// <summary>
	/// Its labels match values 0 and 3 of E_Valeur_Declaree_Justifiee_Certifiee_Defaut, but here
	/// Valeur certifiée is 1, not 3, so the two cannot be converted by number.
	/// </summary>
	public enum E_Valeur_Certifiee_Defaut_Boucle_Solaire
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Valeur par défaut")]
		Valeur_Par_Defaut_Boucle_Solaire,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Valeur certifiée")]
		Valeur_Certifiee_Boucle_Solaire

	
	}
	
	/// <summary>
	/// Value 0 has no label; values 1 to 3 run from both efficiencies by default, to nominal
	/// certified with intermediate by default, to both certified.
	/// </summary>
	public enum E_Valeur_Certifiee_Defaut_Rend
		
	{
	
		[XmlEnum(Name="0")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Valeurs de rendement PCI à puissance nominale et intermédiaire par defaut")]
		Valeurs_de_rendement_PCI_a_puissance_nominale_et_intermediaire_par_defaut,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Valeurs de rendement PCI à puissance nominale certifées et intermédiaire par defaut")]
		Valeurs_de_rendement_PCI_a_puissance_nominale_certifees_et_intermediaire_par_defaut,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="Valeurs de rendement PCI à puissance nominale et intermédiaire certifiées")]
		Valeurs_de_rendement_PCI_a_puissance_nominale_et_intermediaire_certifiees
	
	
	}
	
	/// <summary>
	/// Four levels numbered 0 to 3 in the order default, declared, justified, certified; an
	/// unassigned field reads as Valeur_Par_Defaut.
	/// </summary>
	public enum E_Valeur_Declaree_Justifiee_Certifiee_Defaut
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Valeur par défaut")]
		Valeur_Par_Defaut,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Valeur déclarée")]
		Valeur_Declaree,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Valeur justifiée")]
		Valeur_Justifiee,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="Valeur certifiée")]
		Valeur_Certifiee
	
	}
	
	public enum E_Valeur_Mesuree_Defaut
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Valeur par défaut")]
		Valeur_Par_Defaut,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Valeur mesurée")]
		Valeur_Mesuree
	
	}
	
	/// <summary>
	/// Sans_objet at 0 carries no label; only 1 and 2 describe the fan choice on the emission side.
	/// </summary>
	public enum E_Ventil_Emission
		
	{
	
		[XmlEnum(Name="0")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Sans ventilateur côté émission")]
		Sans_ventilateur_cote_emission,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Avec ventilateur côté émission")]
		Avec_ventilateur_cote_emission

	
	}
	
	/// <summary>
	/// Value 2 adds flue-duct dampers as a third case beside absence (0) and presence (1) of a fan
	/// or other circulation device.
	/// </summary>
	public enum E_Ventilation_Generateur_Combustion
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Absence de ventilateur ou d'autre dispositif de cirulation dans le circuit de combustion")]
		Absence_de_ventilateur,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Présence de ventilateurs ou d'autre dispositif de cirulation dans le circuit de combustion")]
		Presence_de_ventilation,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Présence de clapets sur le conduit des fumées")]
		Clapet
	
	}
	
}
