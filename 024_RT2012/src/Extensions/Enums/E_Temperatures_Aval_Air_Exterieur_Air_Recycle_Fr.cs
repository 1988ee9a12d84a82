using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Code 1 is 27°C alone. From code 2 on, the labels list an ascending run in 5°C steps starting
    /// at 22°C. For example, "3" means 22, 27 and 32°C. XML stores the XmlEnum digit rather than
    /// the member name, so keep each Name fixed. Sans_objet (0) is the default and has no label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr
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
        Vingt_Deux_Vingt_Sept_celsius = 2,
        ///<summary>
        ///22°C, 27°C, 32°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("22°C, 27°C, 32°C")]
        Vingt_Deux_Vingt_Sept_Trente_Deux_celsius = 3,
        ///<summary>
        ///22°C, 27°C, 32°C, 37°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("22°C, 27°C, 32°C, 37°C")]
        Vingt_Deux_Vingt_Sept_Trente_Deux_Trente_Sept_celsius = 4,
    }
}
