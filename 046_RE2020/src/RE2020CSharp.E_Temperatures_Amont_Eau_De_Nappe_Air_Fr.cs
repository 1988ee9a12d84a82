/*
 * Defines five members with XML codes "0" to "4". Labels are kept in ascending order and grow by
 * one value each: 12.5, then 17.5, then 7.5, then 22.5 °C. Neighbouring values are 5 °C apart.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Eau_De_Nappe_Air_Fr
{
    /// <summary>
    /// Value 0 is the default of the type. It serializes as "0" and has no label.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("12.5°C")]
    Douze_Point_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("12.5°C, 17.5°C")]
    Douze_Point_Cinq_DixSept_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("7.5°C, 12.5°C, 17.5°C")]
    Sept_Point_Cinq_Douze_Point_Cinq_DixSept_Cinq_celsius,
    /// <summary>
    /// Integer 4 and XML "4". The label lists 7.5, 12.5, 17.5 and 22.5 °C.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("7.5°C, 12.5°C, 17.5°C, 22.5°C")]
    Sept_Point_Cinq_Douze_Point_Cinq_DixSept_Cinq_VingtDeux_Point_Cinq_celsius,
}
