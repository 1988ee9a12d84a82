/*
 * Two-valued option that XML serializes as the text "0" for Direct or "1" for Indirect.
 */
using System.Xml.Serialization;


namespace T5_Obdelio_UAT_RA
{
	public enum E_Type_Rafraichissement_Adiab
	{
		[XmlEnum("0")]
		Direct = 0,

		[XmlEnum("1")]
		Indirect = 1,
	}
}
