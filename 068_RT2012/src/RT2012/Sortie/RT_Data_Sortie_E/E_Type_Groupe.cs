/*
 * Maps three group kinds to XML texts 0 to 2, with explicit values equal to those texts.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Sortie.RT_Data_Sortie_E
{
	public enum E_Type_Groupe

	{
	
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Groupe de type CE1 non climatisé")]
		CE1_Non_Climatise = 0,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Groupe de type CE1 climatisé")]
		CE1_Climatise = 1,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="Groupe de type CE2")]
		CE2 = 2
	
	}
	
}
