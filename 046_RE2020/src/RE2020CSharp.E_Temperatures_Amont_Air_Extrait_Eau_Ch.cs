/*
 * Lists extract-air temperature sets with XML codes "0" to "5". Each label repeats the previous
 * list and appends one value: 20, 15, 25, 10, then 5 °C. XmlSerializer maps each member to its
 * digit text for reading and writing.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Extrait_Eau_Ch
{
    /// <summary>
    /// Sans_objet is 0, the default, and has no label.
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
    Vingt_Quinze_Vingt_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C, 15°C, 25°C, 10°C")]
    Vingt_Quinze_Vingt_Cinq_Dix_celsius,
    /// <summary>
    /// Integer 5, written as "5". The label holds all five values, with 5 °C appended last.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C, 15°C, 25°C, 10°C, 5°C")]
    Vingt_Quinze_Vingt_Cinq_Dix_Cinq_celsius,
}
