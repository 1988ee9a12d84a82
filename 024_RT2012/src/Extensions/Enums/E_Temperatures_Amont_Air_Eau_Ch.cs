/*
 * Members map the XML values "0" to "5" to RentaRo_Enum temperature lists written in ascending
 * order. From value 2 on, each list holds the previous one plus one temperature, placed where it
 * sorts: value 2 gives -7°C, 7°C, and value 3 inserts 2°C between them.
 */
namespace RT2012.Extensions.Enums
{
    public enum E_Temperatures_Amont_Air_Eau_Ch
    {

        /// <summary>
        /// Value "0" has no temperature text.
        /// </summary>
        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("7°C")]
        Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("-7°C, 7°C")]
        Moins_Sept_celsius_Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("-7°C, 2°C, 7°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
        Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
    }
}
