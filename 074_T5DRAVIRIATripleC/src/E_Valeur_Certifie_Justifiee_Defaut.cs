using System.Xml.Serialization;

using RentaRo;


namespace T5_DRAVIRIA_Triple_C
{
	/// <summary>
	/// Enumération - E_Valeur_Certifie_Justifiee_Defaut
	/// </summary>
	public enum E_Valeur_Certifie_Justifiee_Defaut
	{
		/// <summary>
		/// Valeur certifiée
		/// </summary>
		[XmlEnum("0")]
		[RentaRo_Enum("Valeur certifiée")]
		Valeur_Certifiee = 0,
		/// <summary>
		/// Valeur justifiée
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("Valeur justifiée")]
		Valeur_Justifiee = 1,
		/// <summary>
		/// Valeur par défaut
		/// </summary>
		[XmlEnum("2")]
		[RentaRo_Enum("Valeur par défaut")]
		Valeur_Par_Defaut = 2,
	}
}
