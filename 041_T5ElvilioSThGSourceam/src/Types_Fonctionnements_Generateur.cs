/*
 * Lists generator operating modes, each written to XML as its number and labelled via
 * RentaRo_EnumAttribute.
 */
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
namespace T5_Elvilio_SThG_Source_am
{
	public enum Types_Fonctionnements_Generateur{
		[XmlEnum("1")]
		[RentaRo_EnumAttribute("1 : Chauffage")]Chauffage=1,
		[XmlEnum("2")]
		[RentaRo_EnumAttribute("2 : Refroidissement")]Refroidissement,
		[XmlEnum("3")]
		[RentaRo_EnumAttribute("3 : ECS")]ECS,
		[XmlEnum("4")]
		[RentaRo_EnumAttribute("4 : Chauffage et ECS")]Chauffage_et_ECS,
		[XmlEnum("5")]
		[RentaRo_EnumAttribute("5 : Chauffage et Refroidissement")]Chauffage_et_Refroidissement
	}
}
