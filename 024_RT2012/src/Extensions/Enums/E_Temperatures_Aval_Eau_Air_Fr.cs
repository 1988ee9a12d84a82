using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// The labels are ascending: code 1 is 27°C, and from code 2 on they list a 5°C-step run from
    /// 22°C. For example, "4" means 22, 27, 32 and 37°C. XML stores only the XmlEnum digit, so
    /// member names do not matter for stored data. Sans_objet (0) is the default and has no label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Eau_Air_Fr
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///27°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("27°C")]
        Vingt_Sept_celsius = 1,
        ///<summary>
        ///22°C, 27°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("22°C, 27°C")]
        Vingt_Sept_Vingt_Deux_celsius = 2,
        ///<summary>
        ///22°C, 27°C, 32°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("22°C, 27°C, 32°C")]
        Trente_Deux_Vingt_Sept_Vingt_Deux_celsius = 3,
        ///<summary>
        ///22°C, 27°C, 32°C, 37°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("22°C, 27°C, 32°C, 37°C")]
        Trente_Sept_Trente_Deux_Vingt_Sept_Vingt_Deux_celsius = 4,
    }
}
