/*
 * Defines the outdoor temperature choices for this variant with XML codes "0" to "5". It shares
 * its member names and labels with E_Temperatures_Amont_Air_Exterieur. The labels grow
 * cumulatively: 7, then -7, then 2, then 20, then -15 °C.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Exterieur_Eau_Ch
{
    /// <summary>
    /// Integer 0 and the type's default, so an unset field serializes as "0". No label text is
    /// attached.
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
    /// <summary>
    /// Integer value 4, serialized as "4". The label lists -7, 2, 7 and 20 °C.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-7°C, 2°C; 7°C, 20°C")]
    Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-15°C, -7°C, 2°C, 7°C, 20°C")]
    Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
}
