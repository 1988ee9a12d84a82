/*
 * Gives the same temperature values per code as E_Temperatures_Amont_Eau_De_Boucle_Air, with codes
 * "0" to "5". Here the labels list the values in the order they were added, not sorted: 18.5,
 * 13.5, 23.5, 8.5, 28.5 °C. XmlSerializer exchanges only the digit text.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Eau_De_Boucle_Eau_Ch
{
    /// <summary>
    /// Value 0 and the type's default, with no label attribute.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("18.5°C")]
    Dix_Huit_Point_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("18.5°C, 13.5°C")]
    Dix_Huit_Point_Cinq_Treize_Point_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("18.5°C, 13.5°C, 23.5°C")]
    Dix_Huit_Point_Cinq_Treize_Point_Cinq_Vingt_Trois_Point_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("18.5 °C, 13.5 °C, 23.5, 8.5°C")]
    Dix_Huit_Point_Cinq_Treize_Point_Cinq_Vingt_Trois_Point_Cinq_Huit_Point_Cinq_celsius,
    /// <summary>
    /// Code "5" and integer 5, the largest member. Its label has five values, with 28.5 last.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("18.5 °C, 13.5 °C, 23.5, 8.5, 28.5°C")]
    Dix_Huit_Point_Cinq_Treize_Point_Cinq_Vingt_Trois_Point_Cinq_Huit_Point_Cinq_Vingt_Huit_Point_celsius,
}
