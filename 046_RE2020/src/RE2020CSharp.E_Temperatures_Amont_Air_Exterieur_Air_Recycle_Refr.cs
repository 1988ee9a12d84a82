/*
 * Holds the same six members, XML codes and labels as the Air_Recycle_Fr enum, as its own distinct
 * type. The labelled members step from one value (35 °C) to five values (5 to 45 °C in 10 °C
 * steps). XmlSerializer exchanges the digit text, so values round-trip by code.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr
{
    /// <summary>
    /// Default value 0, written as "0". It carries no label attribute.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("35°C")]
    TrenteCinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("25°C, 35°C")]
    VingtCinq_TrenteCinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("15°C, 25°C, 35°C")]
    Quinze_VingtCinq_TrenteCinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("5°C, 15°C, 25°C, 35°C")]
    Cinq_Quinze_VingtCinq_TrenteCinq_celsius,
    /// <summary>
    /// The top code "5" has a label with five values. Adding a sixth member after it would take
    /// integer 6, and it would need its own XmlEnum text to serialize.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("5°C, 15°C, 25°C, 35°C, 45°C")]
    Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius,
}
