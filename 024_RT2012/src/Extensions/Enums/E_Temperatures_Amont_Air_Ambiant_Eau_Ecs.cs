/*
 * Each member pairs an XML value, the digits "0" to "6" that XmlSerializer reads and writes
 * instead of the member name, with a RentaRo_Enum text listing temperatures. From value 1 on, each
 * list repeats the one before and appends one more temperature, so value 3 gives 15°C, 20°C, 10°C.
 */
namespace RT2012.Extensions.Enums
{
    public enum E_Temperatures_Amont_Air_Ambiant_Eau_Ecs
    {

        /// <summary>
        /// Value "0" carries no RentaRo_Enum text, unlike every other member.
        /// </summary>
        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("15°C")]
        Quinze_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("15°C, 20°C")]
        Quinze_Vingt_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("15°C, 20°C, 10°C")]
        Quinze_Vingt_Dix_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("15°C, 20°C, 10°C, 25°C")]
        Quinze_Vingt_Dix_vingtCinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("15°C, 20°C, 10°C, 25°C, 30°C")]
        Quinze_Vingt_Dix_vingtCinq_Trente_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("6")]
        [RentaRo.RentaRo_Enum("15°C, 20°C, 10°C, 25°C, 30°C, 5°C")]
        Quinze_Vingt_Dix_vingtCinq_Trente_Cinq_Celsius,
    }
}
