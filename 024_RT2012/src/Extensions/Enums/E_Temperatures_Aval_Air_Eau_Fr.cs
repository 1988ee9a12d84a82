using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each step adds one temperature and the label stays ascending. Code 3 inserts 15°C between
    /// 9.5 and 20.5°C, and code 5 prepends 4°C. For example, "4" means 9.5, 15, 20.5 and 26°C. XML
    /// holds only the XmlEnum digit, so keep Names stable. Sans_objet (0) is the default and has no
    /// label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Eau_Fr
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///9.5°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("9.5°C")]
        Neuf_Point_Cinq_celsius = 1,
        ///<summary>
        ///9.5°C, 20.5°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("9.5°C, 20.5°C")]
        Neuf_Point_Cinq_Vingt_Point_Cinq_celsius = 2,
        ///<summary>
        ///9.5°C, 15°C, 20.5°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("9.5°C, 15°C, 20.5°C")]
        Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_celsius = 3,
        ///<summary>
        ///9.5°C, 15°C, 20.5°C, 26°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C")]
        Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius = 4,
        ///<summary>
        ///4°C, 9.5°C, 15°C, 20.5°C, 26°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C")]
        Quatre_Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius = 5,
    }
}
