using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Énumération des possibilités de saisies des températures de consignes amont
	/// </summary>
	public enum E_Temperatures_Amont
	{
		/// <summary>
		/// Sans objet
		/// </summary>
		[XmlEnum("0")]
		[RentaRo_Enum("Sans objet")]
		Sans_objet = 0,

		/// <summary>
		/// 7°C
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("7°C")]
		Sept_celsius = 1,

		/// <summary>
		/// 7°C, 20°C
		/// </summary>
		[XmlEnum("2")]
		[RentaRo_Enum("7°C, 20°C")]
		Sept_et_Vingt_celcius = 2,

		/// <summary>
		/// 7°C, 20°C, -7°C
		/// </summary>
		[XmlEnum("3")]
		[RentaRo_Enum("7°C, 20°C, -7°C")]
		Sept_et_Vingt_et_Moins_Sept_celcius = 3,

		/// <summary>
		/// 7°C, 20°C, -7°C, 2°C
		/// </summary>
		[XmlEnum("4")]
		[RentaRo_Enum("7°C, 20°C, -7°C, 2°C")]
		Sept_et_Vingt_et_Moins_Sept_et_Deux_celsius = 4,

		/// <summary>
		/// 7°C, 20°C, -7°C, 2°C, 35°C
		/// </summary>
		[XmlEnum("5")]
		[RentaRo_Enum("7°C, 20°C, -7°C, 2°C, 35°C")]
		Sept_et_Vingt_et_Moins_Sept_et_Deux_et_Trente_Cinq_celcius = 5,
	};
}
