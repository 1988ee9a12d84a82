/*
 * Offers the same five labelled temperature sets, with the same XML codes "0" to "5", as
 * E_Temperatures_Amont_Air_Exterieur. It is a separate type, so a value of one cannot be assigned
 * to the other without an explicit cast through the integer. Each member is serialized only by its
 * digit text.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch
{
    /// <summary>
    /// Sans_objet holds 0, the value any new or unset field of this type starts with. It carries no
    /// label text.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("7°C")]
    Sept_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-7°C, 7°C")]
    Moins_Sept_celsius_Sept_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-7°C, 2°C, 7°C")]
    Moins_Sept_celsius_Deux_celsius_Sept_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-7°C, 2°C; 7°C, 20°C")]
    Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
    /// <summary>
    /// The top code "5" labels five temperatures, from -15 °C to 20 °C. The integer value stays in
    /// step with the XML digit only while members keep this order.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-15°C, -7°C, 2°C, 7°C, 20°C")]
    Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
}
