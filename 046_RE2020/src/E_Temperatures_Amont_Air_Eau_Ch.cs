using RE2020.GARTARADecoration;
using System.Runtime.Serialization;
using System.Xml.Serialization;


namespace RE2020
{
    /// <summary>
    /// Énumération des possibilités de saisies des températures de consignes amont
    /// </summary>
    [DataContract]
	public enum E_Temperatures_Amont_Air_Eau_Ch
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// 7°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("7°C")]
        Sept_celsius = 1,

        /// <summary>
        /// -7°C, 7°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("-7°C, 7°C")]
        Moins_Sept_celsius_Sept_celsius = 2,

        /// <summary>
        /// -7°C, 2°C, 7°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("-7°C, 2°C, 7°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius = 3,

        /// <summary>
        /// -7°C, 2°C, 7°C, 20°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 4,

        /// <summary>
        /// -15°C, -7°C, 2°C, 7°C, 20°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
        Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 5,
    };
}
