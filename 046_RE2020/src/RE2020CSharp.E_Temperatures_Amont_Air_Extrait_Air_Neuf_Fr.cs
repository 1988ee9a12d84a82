/*
 * Gives five members with XML codes "0" to "4", so it stops one code earlier than most siblings.
 * Each labelled member appends one value: 27, 32, 22, then 37 °C. The digit text, not the member
 * name, is what XmlSerializer exchanges.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr
{
    /// <summary>
    /// Default value 0, serialized as "0", with no label attribute.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("27°C")]
    VingtSept_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("27°C, 32°C")]
    VingtSept_TrenteDeux_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("27°C, 32°C, 22°C")]
    VingtSept_TrenteDeux_VingtDeux_Celsius,
    /// <summary>
    /// The highest code is "4", integer 4. Its label lists four values ending with 37 °C.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("27°C, 32°C, 22°C, 37°C")]
    VingtSept_TrenteDeux_VingtDeux_TrenteSept_Celsius,
}
