/*
 * Lists groundwater temperature sets with XML codes "0" to "4", so it has four labelled members.
 * Each label appends one value: 8.5, 3.5, 13.5, then 18.5 °C.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Eau_De_Nappe_Air
{
    /// <summary>
    /// Sans_objet is 0, the default, with no label text.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("8.5°C")]
    Huit_Point_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("8.5°C, 3.5°C")]
    Huit_Point_Cinq_Trois_Point_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("8.5°C, 3.5°C, 13.5°C")]
    Huit_Point_Cinq_Trois_Point_Cinq_Treize_Point_Cinq_celsius,
    /// <summary>
    /// The top code is "4", integer 4. Adding a member after it would take 5, matching the pattern
    /// of the wider sibling enums.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("8.5°C, 3.5°CC, 13.5°C, 18.5°C")]
    Huit_Point_Cinq_Trois_Point_Cinq_Treize_Point_Cinq_Dixhuit_Point_Cinq_celsius,
}
