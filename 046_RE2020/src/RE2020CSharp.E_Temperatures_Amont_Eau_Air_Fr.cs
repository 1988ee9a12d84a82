/*
 * Offers upstream temperature sets in half-degree values with XML codes "0" to "5". Labelled
 * members step down 10 °C from 32.5 °C to 2.5 °C, one value per member. The last member then adds
 * 42.5 °C at the top.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Eau_Air_Fr
{
    /// <summary>
    /// Sans_objet is 0, the default value, and has no label.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("32.5°C")]
    Trentre_Deux_Point_Cinq_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("22.5°C, 32.5°C")]
    VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("12.5°C, 22.5°C, 32.5°C")]
    Douze_Point_Cinq_VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_Celsius,
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("2.5°C, 12.5°C, 22.5°C, 32.5°C")]
    Deux_Point_Cinq_Douze_Point_Cinq_VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_Celsius,
    /// <summary>
    /// The explicit value 5 equals the implicit one it would already get after member 4, so the
    /// digit "5" and the integer agree. Any member added after it would take 6.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("2.5°C, 12.5°C, 22.5°C, 32.5°C, 42.5°C")]
    Deux_Point_Cinq_Douz_Point_Cinqe_VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_QuaranteDeux_Point_Cinq_Celsius = 5,
}
