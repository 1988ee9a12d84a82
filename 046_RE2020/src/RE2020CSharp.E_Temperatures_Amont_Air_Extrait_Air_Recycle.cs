/*
 * Holds the same six members, XML codes "0" to "5" and labels as
 * E_Temperatures_Amont_Air_Exterieur, but as a separate type. The labels grow from 7 °C alone up
 * to the five values -15, -7, 2, 7 and 20 °C. Conversions between these look-alike enums have to
 * go through the integer or the digit text.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Extrait_Air_Recycle
{
    /// <summary>
    /// Integer 0, the default of the type, with no label text.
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
    /// Code "5" is the largest value. Its label adds -15 °C in front of member 4's four values.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-15°C, -7°C, 2°C, 7°C, 20°C")]
    Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
}
