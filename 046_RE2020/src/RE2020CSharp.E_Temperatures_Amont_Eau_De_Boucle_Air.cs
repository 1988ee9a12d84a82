/*
 * Defines loop-water temperature sets with XML codes "0" to "5", each label in ascending order.
 * Starting from 18.5 °C, members add 13.5, 23.5, 8.5, then 28.5 °C. Neighbouring values are 5 °C
 * apart.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Eau_De_Boucle_Air
{
    /// <summary>
    /// Sans_objet is 0, the default, and carries no label.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("18.5°C")]
    DixHuit_Point_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("13.5°C, 18.5°C")]
    Treize_Point_Cinq_DixHuit_Point_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("13.5°C, 18.5°C, 23.5°C")]
    Treize_Point_Cinq_DixHuit_Point_Cinq_Vingt_Trois_Point_Cinq_celsius,
    /// <summary>
    /// Integer 4, written as "4". The label lists 8.5, 13.5, 18.5 and 23.5 °C in ascending order.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("8.5°C, 13.5°C, 18.5°C, 23.5°C")]
    Huit_Point_Cinq_Treize_Point_Cinq_DixHuit_Point_Cinq_Vingt_Trois_Point_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("8.5°C, 13.5°C, 18.5°C, 23.5°C, 28.5°C")]
    Huit_Point_Cinq_Treize_Point_Cinq_DixHuit_Point_Cinq_Vingt_Trois_Point_Cinq_Vingt_Huit_Point_Cinq_celsius,
}
