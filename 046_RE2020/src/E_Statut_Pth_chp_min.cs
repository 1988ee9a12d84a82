/*
 * Tells whether the Pth_chp_min input is a default (0) or a measured (1) value.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	public enum E_Statut_Pth_chp_min
	{
		[XmlEnum("0")]
		[RentaRo_Enum("Valeur par défaut")]
		Valeur_par_defaut = 0,
		[XmlEnum("1")]
		[RentaRo_Enum("Valeur mesurée")]
		Valeur_mesuree = 1,
	};
}
