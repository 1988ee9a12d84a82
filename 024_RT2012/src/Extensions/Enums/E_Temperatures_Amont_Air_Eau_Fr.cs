/*
 * Members map the XML values "0" to "5" to RentaRo_Enum temperature lists in ascending order.
 * Values 2 to 4 each add one temperature below the previous list: value 1 is 35°C and value 2 is
 * 25°C, 35°C. Value 5 adds 45°C above the list.
 */
namespace RT2012.Extensions.Enums
{
    public enum E_Temperatures_Amont_Air_Eau_Fr
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("35°C")]
        TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("25°C, 35°C")]
        VingtCinq_TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("15°C, 25°C, 35°C")]
        Quinze_VingtCinq_TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("5°C, 15°C, 25°C, 35°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius,
    }
}
