using RE2020.GARTARADecoration;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Énumération des possibilités de saisies des températures de consignes amont
	/// </summary>
	[DataContract]
	public enum E_Temperatures_Amont_Air_Ambiant_Eau_Ecs
	{
		/// <summary>
		/// Sans objet
		/// </summary>
		[XmlEnum("0")]
		Sans_objet = 0,

		/// <summary>
		/// 15°C
		/// </summary>
		[XmlEnum("1")]
		[RentaRo_Enum("15°C")]
		Quinze_Celsius = 1,

		/// <summary>
		/// 15°C, 20°C
		/// </summary>
		[XmlEnum("2")]
		[RentaRo_Enum("15°C, 20°C")]
		Quinze_Vingt_Celsius = 2,

		/// <summary>
		/// 15°C, 20°C, 10°C
		/// </summary>
		[XmlEnum("3")]
		[RentaRo_Enum("15°C, 20°C, 10°C")]
		Quinze_Vingt_Dix_Celsius = 3,

		/// <summary>
		/// 15°C, 20°C, 10°C, 25°C
		/// </summary>
		[XmlEnum("4")]
		[RentaRo_Enum("15°C, 20°C, 10°C, 25°C")]
		Quinze_Vingt_Dix_VingtCinq_Celsius = 4,

		/// <summary>
		/// 15°C, 20°C, 10°C, 25°C, 30°C
		/// </summary>
		[XmlEnum("5")]
		[RentaRo_Enum("15°C, 20°C, 10°C, 25°C, 30°C")]
		Quinze_Vingt_Dix_VingtCinq_Trente_Celsius = 5,
		/// <summary>
		/// 15°C, 20°C, 10°C, 25°C, 30°C, 5°C
		/// </summary>
		[XmlEnum("6")]
		[RentaRo_Enum("15°C, 20°C, 10°C, 25°C, 30°C, 5°C")]
		Quinze_Vingt_Dix_VingtCinq_Trente_Cinq_Celsius = 6,
	};
}
