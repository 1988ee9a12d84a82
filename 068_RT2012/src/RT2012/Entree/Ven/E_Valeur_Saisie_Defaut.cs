/*
 * Marks a value as default or as entered, serialized as "0" or "1" under the XML type name
 * RT_Valeur_Saisie_Defaut rather than the enum's own name.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ven
{
	[XmlType(TypeName="RT2012.Entree.Ven.RT_Valeur_Saisie_Defaut")]
	public enum E_Valeur_Saisie_Defaut
		
	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Valeur par défaut")]
		Valeur_Par_Defaut,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Valeur saisie")]
		Valeur_Saisie

	
	
	}
}
