using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each code adds one temperature after the previous set, in label order rather than sorted
    /// order. For example, "5" lists 45, 35, 25, 55 and 15°C, which is five points. The value
    /// written to XML is the XmlEnum digit, so member renames do not affect stored data but
    /// renumbering does. Sans_objet (0) is what an unset field holds and carries no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Eau_Ecs
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///45°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("45°C")]
        Quarante_Cinq_celsius = 1,
        ///<summary>
        ///45°C, 35°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("45°C, 35°C")]
        Quarante_Cinq_et_Trente_Cinq_celsius = 2,
        ///<summary>
        ///45°C, 35°C, 25°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("45°C, 35°C, 25°C")]
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 3,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius = 4,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C, 15°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius = 5,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C, 15°C, 65°C
        ///</summary>
        [XmlEnum(Name = "6"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius = 6,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C
        ///</summary>
        [XmlEnum(Name = "7"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_et_Cinq_celsius = 7,
    }
}
