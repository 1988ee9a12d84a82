using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// Statut des données d'entrées sur le volume de l'ECS consommé sur la période.
	/// </summary>
	public enum E_Statut_donnees
	{
		/// <summary>
		/// There is no default option. Code 0 is declared, so an unset field reads as declared.
		/// </summary>
		[XmlEnum("0")]
		[RentaRo_Enum("Valeur Déclarée")]
		Valeur_declaree = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur Justifiée")]
        Valeur_justifiee = 1,
		[XmlEnum("2")]
		[RentaRo_Enum("Valeur Certifiée")]
		Valeur_certifiee = 2,
	};
}
