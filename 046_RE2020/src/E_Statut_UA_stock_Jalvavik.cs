/*
 * Allows only two statuses, certified (0) or justified (1), with no default option.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	public enum E_Statut_UA_stock_Jalvavik
	{
		[XmlEnum("0")]
		[RentaRo_Enum("Certifiée")]
		Certifiee = 0,
		[XmlEnum("1")]
		[RentaRo_Enum("Justifiée")]
		Justifiee = 1,
	};
}
