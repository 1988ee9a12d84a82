/*
 * Two network pressure levels, each saved as an XML code with a display label.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Entree.Ven
{
	public enum E_Niveau_Pression
		
	{
	
		/// <summary>
		/// Pression_Standard is 0, so it is also the default of an unset field.
		/// </summary>
		[XmlEnum(Name="0")]
		[RentaRo_Enum(Data="Réseau en pression standard (autres cas)")]
		Pression_Standard,
		[XmlEnum(Name="1")]
		[RentaRo_Enum(Data="Réseau associé à une ventilation mécanique basse pression")]
		Basse_Pression

	}
}
