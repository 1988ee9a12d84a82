/*
 * Defines choice lists whose members are pinned by XmlEnum to digit texts equal to their implicit
 * values from 0, each with a French label in RentaRo_Enum.
 */
using System.Xml.Serialization;
using RentaRo;
namespace RT2012.Entree.Pv
{
	public enum E_Coef_Confinement
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Face Arrière Libre")]
		Face_Arriere_Libre,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Face Arrière Confinée")]
		Face_Arriere_Confine,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Autre")]
		Autre
		
	}
	
	public enum E_Type_Techno_Capteur
		
	{
		
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Mono-Cristallin")]
		Mono_Cristallin,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Multi-Cristallin")]
		Multi_Cristallin,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="CdTe")]
		CdTe,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="CIS")]
		CIS,
		[XmlEnum(Name="4")]
		[RentaRo_Enum(Data="Amorphe")]
		Amorphe,
		[XmlEnum(Name="5")]
		[RentaRo_Enum(Data="Autre")]
		Autre
	
	}
	
	/// <summary>
	/// Same four labels and numbers 0 to 3 as E_Valeur_Declaree_Justifiee_Certifiee_Defaut in
	/// RT2012.Entree.Gen; the members differ only by the _Pv suffix.
	/// </summary>
	public enum E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Valeur par défaut")]
		Valeur_Par_Defaut_Pv,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Valeur déclarée")]
		Valeur_Declaree_Pv,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Valeur justifiée")]
		Valeur_Justifiee_Pv,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="Valeur certifiée")]
		Valeur_Certifiee_Pv
	
	}
	
	/// <summary>
	/// AucuneInfo is 0 and so the value of an unassigned field.
	/// </summary>
	public enum E_choix_Courbe_Rend
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Aucune Information")]
		AucuneInfo,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Rendement Euro")]
		RendementEuro,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Courbe Rendement")]
		CourbeRendement
		
	}

}
