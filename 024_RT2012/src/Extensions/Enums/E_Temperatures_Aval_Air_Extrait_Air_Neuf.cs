using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each code adds one temperature, and the labels are listed from warmest to coldest. Code 2
    /// adds -7°C, code 3 inserts 2°C, code 4 prepends 20°C and code 5 appends -15°C. For example,
    /// "5" is five points. Only the XmlEnum digit is serialized, so Names must stay stable.
    /// Sans_objet (0) is the default with no label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Extrait_Air_Neuf
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///7°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("7°C")]
        Sept_celsius = 1,
        ///<summary>
        ///7°C, -7°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("7°C, -7°C")]
        Sept_celsius_Moins_Sept_celsius = 2,
        ///<summary>
        ///7°C, 2°C, -7°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("7°C, 2°C, -7°C")]
        Sept_celsius_Deux_celsius_Moins_Sept_celsius = 3,
        ///<summary>
        ///20°C, 7°C, 2°C, -7°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("20°C, 7°C, 2°C, -7°C")]
        Vingt_celsius_Sept_celsius_Deux_celsius_Moins_Sept_celsius = 4,
        ///<summary>
        ///20°C, 7°C, 2°C, -7°C, -15°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("20°C, 7°C, 2°C, -7°C, -15°C")]
        Vingt_celsius_Sept_celsius_Deux_celsius_Moins_Sept_celsius_Moins_Quinze_celsius = 5,
    }
}
