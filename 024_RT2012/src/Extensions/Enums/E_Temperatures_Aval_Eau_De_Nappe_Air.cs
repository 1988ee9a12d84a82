using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each code adds one temperature, and the labels run from warmest to coldest. For example, "4"
    /// means 25, 20, 15 and 10°C, and "5" adds 5°C. Only the XmlEnum digit is serialized, so Names
    /// must stay fixed once data exists. Sans_objet (0) is the default value with no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Eau_De_Nappe_Air
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///20°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("20°C")]
        Vingt_celsius = 1,
        ///<summary>
        ///20°C, 15°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("20°C, 15°C")]
        Vingt_Quinze_celsius = 2,
        ///<summary>
        ///25°C, 20°C, 15°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("25°C, 20°C, 15°C")]
        Vingt_Cinq_Vingt_Quinze_celsius = 3,
        ///<summary>
        ///25°C, 20°C, 15°C, 10°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("25°C, 20°C, 15°C, 10°C")]
        Vingt_Cinq_Vingt_Quinze_Dix_celsius = 4,
        ///<summary>
        ///25°C, 20°C, 15°C, 10°C, 5°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("25°C, 20°C, 15°C, 10°C, 5°C")]
        Vingt_Cinq_Vingt_Quinze_Dix_Cinq_celsius = 5,
    }
}
