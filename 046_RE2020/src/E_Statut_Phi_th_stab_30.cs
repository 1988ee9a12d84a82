/*
 * Tells whether the Phi_th_stab_30 input is a default or a measured value, written as 0 or 1.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	public enum E_Statut_Phi_th_stab_30
	{
		[XmlEnum("0")]
		[RentaRo_Enum("Valeur par défaut")]
		Valeur_par_defaut = 0,
		[XmlEnum("1")]
		[RentaRo_Enum("Valeur mesurée")]
		Valeur_mesuree = 1,
	};
}
