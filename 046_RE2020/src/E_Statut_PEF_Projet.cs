using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// Enumère les statuts possibles du PEF du projet
	/// </summary>
	public enum E_Statut_PEF_Projet
	{
		/// <summary>
		/// An unset field holds 0 and so reads as the default value.
		/// </summary>
		[XmlEnum("0")]
		[RentaRo_Enum("Valeur par défaut")]
		Valeur_Par_Defaut = 0,
        [XmlEnum("1")]
		[RentaRo_Enum("Valeur personnalisée")]
		Valeur_Personnalisee = 1,
	};
}
