using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each code adds one temperature to its label, in the order shown. For example, "4" lists 35,
    /// 25, 45 and 15°C, and "5" appends 5°C. The stored value is the XmlEnum digit, not the member
    /// name, so renaming members leaves XML intact. Sans_objet (0) is the default for an unset
    /// field and has no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///35°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("35°C")]
        Trente_Cinq_Celsius = 1,
        ///<summary>
        ///35°C, 25°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("35°C, 25°C")]
        Trente_Cinq_Vingt_Cinq_Celsius = 2,
        ///<summary>
        ///35°C, 25°C, 15°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("35°C, 25°C, 15°C")]
        Quarante_Cinq_Trente_Cinq_Vingt_Cinq_Celsius = 3,
        ///<summary>
        ///35°C, 25°C, 45°C, 15°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("35°C, 25°C, 45°C, 15°C")]
        Quarante_Cinq_Trente_Cinq_Vingt_Cinq_Quinze_Celsius = 4,
        ///<summary>
        ///35°C, 25°C, 45°C, 15°C, 5°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("35°C, 25°C, 45°C, 15°C, 5°C")]
        Quarante_Cinq_Trente_Cinq_Vingt_Cinq_Quinze_Cinq_Celsius = 5,
    }
}
