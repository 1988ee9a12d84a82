/*
 * Selects standard or optimised regulation; XML stores the numeric text, while the RentaRo
 * attribute carries the French display label.
 */
using System.Xml.Serialization;


namespace T5_Obdelio_UAT_RA
{
	public enum E_Type_Regulation
	{
		[RentaRo.RentaRo_Enum("Régulation standard")]
		[XmlEnum("0")]
		Regulation_standard = 0,

		[XmlEnum("1")]
		[RentaRo.RentaRo_Enum("Régulation optimisée")]
		Regulation_optimisee = 1,
	}

}
