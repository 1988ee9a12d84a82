/*
 * Gives the sets of downstream water temperatures, each a longer list than the one before, written
 * to XML as "0" to "5" with display text from RentaRo_Enum, except Sans_objet, which has none.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Gen
{
	
	public enum E_Temperatures_Aval_Air_Eau
		
	{
	
		[XmlEnum(Name="0")]
		Sans_objet,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="60°C")]
		Soixante_celsius,
		[XmlEnum(Name="2")]
		[RentaRo_Enum(Data="60°C, 50°C")]
		Soixante_celsius_Cinquante_celsius,
		[XmlEnum(Name="3")]
		[RentaRo_Enum(Data="60°C, 50°C, 45°C")]
		Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius,
		[XmlEnum(Name="4")]
		[RentaRo_Enum(Data="60°C, 50°C, 45°C, 35°C")]
		Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius,
		[XmlEnum(Name="5")]
		[RentaRo_Enum(Data="60°C, 50°C, 45°C, 35°C, 30°C")]
		Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius_Trente_celsius

	
	}
	
}
