/*
 * Lists the temperature sets that can be chosen, with XML codes "0" to "5". Each labelled member
 * repeats the previous member's values and adds one lower value, going 35, 25, 15, 5 °C. The last
 * member adds 45 °C instead.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Eau_Fr
{
    /// <summary>
    /// Sans_objet is value 0, the enum's default. It has no label, so any code that reads labels
    /// must handle it returning none.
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
    /// <summary>
    /// Inserting or reordering members would shift the implicit integers away from the XML digits.
    /// Only XmlSerializer output would stay the same, while stored integers and casts would change.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("5°C, 15°C, 25°C, 35°C")]
    Cinq_Quinze_VingtCinq_TrenteCinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("5°C, 15°C, 25°C, 35°C, 45°C")]
    Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius,
}
