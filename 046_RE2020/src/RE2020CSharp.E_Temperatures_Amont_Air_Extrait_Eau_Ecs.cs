/*
 * Defines seven members with XML codes "0" to "6". Labelled members each extend their predecessor
 * by one value, in the order 20, 15, 25, 10, 30, 5 °C. The stored form is the digit text, so XML
 * stays the same when members are renamed but not when they are reordered.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Air_Extrait_Eau_Ecs
{
    /// <summary>
    /// Value 0 is default(T). It serializes as "0" and carries no label.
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
    Vingt_Quinze_et_Vingt_Cinq_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C, 15°C; 25°C, 10°C")]
    Vingt_Quinze_et_Vingt_Cinq_et_Dix_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C, 15°C, 25°C, 10°C, 30°C")]
    Vingt_Quinze_et_Vingt_Cinq_et_Dix_Trente_celsius,
    /// <summary>
    /// Code "6", integer 6. Its label is member 5's list with 5 °C appended, giving six values.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("6")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("20°C, 15°C, 25°C, 10°C, 30°C, 5°C")]
    Vingt_Quinze_et_Vingt_Cinq_et_Dix_Trente_et_Cinq_celsius,
}
