using System.Xml.Serialization;

using RentaRo;


namespace T5_DRAVIRIA_Triple_C
{
	/// <summary>
	/// Enumération - E_Valeur_Declaree_Defaut
	/// </summary>
	public enum E_Valeur_Declaree_Defaut
	{
		/// <summary>
		/// Sans_objet
		/// </summary>
		[XmlEnum("0")]
		Sans_objet = 0,
		/// <summary>
		/// Valeur déclarée
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("Valeur déclarée")]
		Valeur_Declaree = 1,
		/// <summary>
		/// Valeur par défaut
		/// </summary>
		[XmlEnum("2")]
		[RentaRo_Enum("Valeur par défaut")]
		Valeur_Par_Defaut = 2,
	}
}
