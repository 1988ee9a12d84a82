/*
 * Choice of two, three or four shutters; each XML value is the zero-based index, not the shutter
 * count, so Quatre_Volets serializes as "2".
 */
using RentaRo;
using System.Xml.Serialization;


namespace T5_Obdelio_UAT_RA
{
	public enum E_Type_UT_DF
	{
		[RentaRo_Enum("Deux volets")]
		[XmlEnum("0")]
		Deux_Volets = 0,

		[RentaRo_Enum("Trois volets")]
		[XmlEnum("1")]
		Trois_Volets = 1,

		[XmlEnum("2")]
		[RentaRo_Enum("Quatre volets")]
		Quatre_Volets = 2,
	}
}
