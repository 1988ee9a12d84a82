/*
 * Describes extract or fresh-air temperature sets with XML codes "0" to "5". Labelled members add
 * one value per step: 20, 15, 25, 10, then 5 °C. Each label keeps the earlier values in the same
 * order before the new one.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Extrait_Air_Neuf
{
    /// <summary>
    /// Sans_objet is 0, the default, and unlabelled.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C")]
    Vingt_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C, 15°C")]
    Vingt_Quinze_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C, 15°C, 25°C")]
    Vingt_celsius_Quinze_celsius_Vingt_Cinq_celsius,
    /// <summary>
    /// Integer 4, written as "4". The label contains 20, 15, 25 and 10 °C, with a semicolon between
    /// the second and third values.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C, 15°C; 25°C, 10°C")]
    Vingt_celsius_Quinze_celsius_Vingt_Cinq_celsius_Dix_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C, 15°C, 25°C, 10°C, 5°C")]
    Vingt_celsius_Quinze_celsius_Vingt_Cinq_celsius_Dix_celsius_Cinq_celsius,
}
