using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Codes 1 to 3 add a higher temperature each time. Code 4 adds 23.5°C at the front and code 5
    /// adds 60°C at the end, so the labels stay in ascending order. For example, "3" means 32.5,
    /// 42.5 and 51°C. XML stores the XmlEnum digit only, so Names must not change. Sans_objet (0)
    /// is the default value and has no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Eau_Ch
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///32.5°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("32.5°C")]
        Trente_deux_et_demi_celsius = 1,
        ///<summary>
        ///32.5°C, 42.5°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("32.5°C, 42.5°C")]
        Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius = 2,
        ///<summary>
        ///32.5°C, 42.5°C, 51°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius = 3,
        ///<summary>
        ///23.5°C, 32.5°C, 42.5°C, 51°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
        Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius = 4,
        ///<summary>
        ///23.5°C, 32.5°C, 42.5°C, 51°C, 60°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
        Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius_Soixante_celsius = 5,
    }
}
