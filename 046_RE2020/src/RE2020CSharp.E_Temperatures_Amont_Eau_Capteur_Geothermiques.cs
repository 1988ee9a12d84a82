/*
 * Lists the temperature sets for the geothermal collector with XML codes "0" to "5". Labels step
 * up by 5 °C per member: -2.5, 2.5, 7.5, 12.5, then 17.5 °C. Each set contains the previous one.
 */
namespace RE2020;

[System.Runtime.Serialization.DataContractAttribute]
public enum E_Temperatures_Amont_Eau_Capteur_Geothermiques
{
    /// <summary>
    /// Integer 0 and default(T), serialized as "0". It is the only member without label text.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("0")]
    Sans_objet,
    [System.Xml.Serialization.XmlEnumAttribute("1")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-2.5°C")]
    Moins_Deux_et_demi_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("2")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-2.5°C, 2.5°C")]
    Moins_Deux_et_demi_celsius_Deux_et_demi_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("3")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-2.5°C, 2.5°C, 7.5°C")]
    Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius,
    [System.Xml.Serialization.XmlEnumAttribute("4")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-2.5°C, 2.5°C, 7.5°C, 12.5°C")]
    Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius,
    /// <summary>
    /// Code "5" has the five-value label -2.5 to 17.5 °C. The integer value 5 matches the XML digit
    /// only while the member order is unchanged.
    /// </summary>
    [System.Xml.Serialization.XmlEnumAttribute("5")]
    [global::RE2020.GARTARADecoration.RentaRo_EnumAttribute("-2.5°C, 2.5°C, 7.5°C, 12.5°C, 17.5°C")]
    Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius_Dix_Spet_et_demi_celsius,
}
