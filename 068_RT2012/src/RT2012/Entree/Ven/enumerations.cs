/*
 * Defines choice lists in which every member is pinned by XmlEnum to a digit text and labelled in
 * French through RentaRo_Enum. No list sets explicit values, so each member's integer value is its
 * position from 0 and equals its XML text. Where a list has a Sans_objet member, it is first,
 * carries the label "Selectionner", and is what an unassigned field holds. Adding a member
 * anywhere but the end would shift the numbers of the members after it while their XML texts stay
 * as written.
 */
using System.Xml.Serialization;
using RentaRo;


namespace RT2012.Entree.Ven
{

	
	/// <summary>
	/// Defaut is last at 3, so an unassigned field reads as Classe_A, value 0, not Defaut.
	/// </summary>
	public enum E_Classe_Etancheite

	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Classe A")]
		Classe_A,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Classe B")]
		Classe_B,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Classe C")]
		Classe_C,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="Défaut")]
		Defaut
	}
	
	


	/// <summary>
	/// 0 uses default running hours and 1 takes them from technical approvals or equivalent
	/// certifications; 0 is also the unassigned value.
	/// </summary>
	public enum E_Origine_Horaires_Ven_Hyb
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Durées d'utilisation par défaut")]
		Donnees_Par_Defaut,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Durées d'utilisation issues d'Avis Techniques ou certifications équivalentes")]
		Avis_Technique
	
	}
	
	



	public enum E_Type_Bouche
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Repris")]
		Repris,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Soufflage")]
		Soufflage
		
	}
	

	
	/// <summary>
	/// Unlike the unlabelled Sans_objet members in RT2012.Entree.Gen, this one has the label
	/// "Selectionner", so it has a text of its own.
	/// </summary>
	public enum E_Type_Bouche_Extraction
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Selectionner")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Bouche fixe")]
		Bouche_Fixe,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Bouche autoréglable")]
		Bouche_Autoreglable

		
	}
	

	public enum E_Type_ByPass
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Pas de By-Pass")]
		Pas_de_ByPass,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Gestion du By-Pass en fonction des températures extérieures et intérieures")]
		ByPass_Temp_Ext_Int

	}

	public enum E_Type_CTA_DAC
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Centrale à traitement d'air à débit d'air constant SANS recyclage")]
		CTA_DAC_Sans_Recyclage,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Centrale à traitement d'air à débit d'air constant AVEC recyclage")]
		CTA_DAC_Avec_Recyclage
	}



	public enum E_Type_Humidification
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Humidificateur à vapeur")]
		Humidification_Vapeur,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Humidificateur à pulvérisation ou ruissellement")]
		Humidification_Pulverisation_Ruissellement
		
	}
	

	public enum E_Type_Regulation
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Régulation standard")]
		Regulation_standard,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Régulation optimisée")]
		Regulation_optimisee
		
	}

	

	/// <summary>
	/// Values rise from no airflow regulation (0) through room detection (1) and counting or CO2
	/// sensing (2) to devices whose figures come from technical approval (3).
	/// </summary>
	public enum E_Type_Regulation_Ventilation_Non_Residentiel

	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Aucune régulation des debits")]
		Aucune_regulation_des_debits,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Dispositif de détection du local")]
		Dispositif_de_detection_du_local,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Dispositif de comptage ou sonde C02")]
		Dispositif_de_comptage_ou_sonde_C02,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="Dispositif avec Crdbnr issus de procédures d’avis technique ou de certifications équivalentes")]
		Dispositif_ATec_ou_equivalent
	
	}
	

	public enum E_Type_Regulation_Ventilation_Residentiel
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Dispositif à gestion manuelle")]
		Dispositif_a_gestion_manuel,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Dispositif avec temporisation")]
		Dispositif_avec_temporisation
	
	}
	

	/// <summary>
	/// Five soil kinds numbered 0 to 4; Sol_Humide is 0 and so the value of an unassigned field.
	/// </summary>
	public enum E_Type_Sol
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Sol Humide")]
		Sol_Humide,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Sable Sec")]
		Sable_Sec,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Sable Humide")]
		Sable_Humide,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="Argile Humide")]
		Argile_Humide,
		[XmlEnum(Name="4")]
		[RentaRo_Enum(Data="Argile Mouillée")]
		Argile_Mouillee
	
	}



	/// <summary>
	/// Value 0 is the frequency-drive fan; 1 and 2 differ only in blade direction, backward or
	/// forward, both with an offset damper.
	/// </summary>
	public enum E_Type_Ventilateur_DAV
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Ventilateur à variateur de fréquence")]
		Ven_Variation_Frequence,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Ventilateur à aubes inclinées vers l'arrière avec registre de décalage")]
		Ven_Aube_Inclinaison_Arriere,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Ventilateur à aubes inclinées vers l'avant avec registre de décalage")]
		Ven_Aube_Inclinaison_Avant
	
	}
	
	
	/// <summary>
	/// Sans_objet again carries "Selectionner"; 1 is natural ventilation through a duct and 2 is
	/// assisted natural, or hybrid, ventilation.
	/// </summary>
	public enum E_Type_Ventilation_NatHyb

	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Selectionner")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Ventilation naturelle par conduit")]
		Ventilation_Naturelle,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Ventilation hybride (naturelle assistée)")]
		Ventilation_Hybride
	
	}


	public enum E_Type_entree_air
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Entrée air fixe ou hygro")]
		Entree_air_fixe,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Entrée air autoréglable")]
		Entree_air_Autoreglable
	
	}
	


	/// <summary>
	/// Value 1 is named Composant_autoreglable_certife, but its label is only "Composant certifié";
	/// the number and XML text 1 are what identify it.
	/// </summary>
	public enum E_Ventil_Deperdition
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Valeur par défaut")]
		Valeur_par_defaut,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Composant certifié")]
		Composant_autoreglable_certife,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Cdep issu de l'ATec ou équivalent")]
		Composant_ATec_ou_equivalent
	
	}

}
