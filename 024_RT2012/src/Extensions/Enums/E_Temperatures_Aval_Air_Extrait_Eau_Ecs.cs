using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each code appends one temperature to the previous set in label order, which is not sorted.
    /// For example, "6" lists 45, 35, 25, 55, 15 and 65°C, and "7" adds 5°C. The digit in XmlEnum
    /// is the only thing written to XML, so Names must not be renumbered once files exist.
    /// Sans_objet (0) is the default for an unset field and has no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Air_Extrait_Eau_Ecs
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
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Cinquante_Cinq_celsius = 4,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C, 15°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")]
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Cinquante_Cinq_et_Quinze_celsius = 5,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C, 15°C, 65°C
        ///</summary>
        [XmlEnum(Name = "6"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")]
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Cinquante_Cinq_et_Quinze_et_Soixante_Cinq_celsius = 6,
        ///<summary>
        ///45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C
        ///</summary>
        [XmlEnum(Name = "7"), RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")]
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Cinquante_Cinq_et_Quinze_et_Soixante_Cinq_et_Cinq_celsius = 7,
    }
}
