/*
 * Defines a closed list of upstream temperature-set choices for XML exchange. Each member is
 * written and read through XmlSerializer as the digit text "0" to "5", so member names can change
 * without touching stored data. Members 1 to 5 carry a label text listing 7, 2, 20, -7 and then 35
 * °C, one value added per step.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Eau_Ecs
{
    /// <summary>
    /// Aucune has integer value 0, which is also default(E_Temperatures_Amont_Air_Eau_Ecs), so an
    /// unassigned field serializes as "0". It is the only member with no label text.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Aucune,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("7°C")]
    Sept_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("7°C, 2°C")]
    Sept_Deux_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("7°C, 2°C, 20°C")]
    Sept_Deux_Vingt_Celsius,
    /// <summary>
    /// The XML text of each member equals its implicit integer value, so a cast such as
    /// (int)Sept_Deux_Vingt_MoinsSept_Celsius gives 4 and serializes as "4".
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("7°C, 2°C; 20°C, -7°C")]
    Sept_Deux_Vingt_MoinsSept_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("7°C, 2°C, 20°C, -7°C, 35°C")]
    Sept_Deux_Vingt_MoinsSept_TrenteCinq_Celsius,
}
