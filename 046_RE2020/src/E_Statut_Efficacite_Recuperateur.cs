/*
 * Grades how the Ctrans and Effnom values were obtained, from default (0) up to certified (3).
 * XmlSerializer reads and writes each member as its code digit.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	public enum E_Statut_Efficacite_Recuperateur
	{
		/// <summary>
		/// Zero is also what an unset field of this type holds.
		/// </summary>
		[XmlEnum("0")]
		[RentaRo_Enum("Au moins une des valeurs de Ctrans ou de Effnom est prise par défaut")]
		ValeurDefaut = 0,
		[XmlEnum("1")]
		[RentaRo_Enum("Les valeurs de Ctrans et de Effnom sont déclarées par un fabricant")]
		ValeurDeclaree = 1,
		[XmlEnum("2")]
		[RentaRo_Enum("Les valeurs de Ctrans et de Effnom sont justifiées par un organisme indépendant accrédité")]
		ValeurJustifiee = 2,
		[XmlEnum("3")]
		[RentaRo_Enum("Les valeurs de Ctrans et de Effnom sont certifiées par un organisme indépendant accrédité")]
		ValeurCertifiee = 3,
	};
}
