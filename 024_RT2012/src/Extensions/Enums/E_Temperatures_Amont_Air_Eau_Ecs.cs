/*
 * Members map the XML values "0" to "5" to RentaRo_Enum temperature lists that grow by one
 * temperature per value. Each new temperature is appended at the end rather than sorted, so value
 * 3 lists 7°C, 2°C, 20°C.
 */
namespace RT2012.Extensions.Enums
{
    public enum E_Temperatures_Amont_Air_Eau_Ecs
    {

        /// <summary>
        /// Aucune, value "0", has no text.
        /// </summary>
        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Aucune,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("7°C")]
        Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("7°C, 2°C")]
        Sept_Deux_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("7°C, 2°C, 20°C")]
        Sept_Deux_Vigt_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("7°C, 2°C; 20°C, -7°C")]
        Sept_Deux_Vingt_MoinsSept_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("7°C, 2°C, 20°C, -7°C, 35°C")]
        Sept_Deux_Vingt_MoinsSept_TrenteCinq_Celsius,
    }
}
