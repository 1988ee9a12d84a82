using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// Enumérer les statut utilisables pour les performances en mode Jalvavik
	/// </summary>
	public enum E_Statut_Performances_Jalvavik
	{
		/// <summary>
		/// Here 0 is certified and 3 is default, the reverse of the recovery-unit list. An unset
		/// field reads as certified.
		/// </summary>
		[XmlEnum("0")]
		[RentaRo_Enum("Certifié")]
		Certifie = 0,
		[XmlEnum("1")]
		[RentaRo_Enum("Justifié")]
		Justifie = 1,
		[XmlEnum("2")]
		[RentaRo_Enum("Déclaré")]
		Declare = 2,
		[XmlEnum("3")]
		[RentaRo_Enum("Par défaut")]
		Defaut = 3,
	};
}
