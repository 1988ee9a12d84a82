/*
 * Declares three enums of cumulative temperature sets that share one pattern: 0 means none, and
 * each higher value keeps the previous temperatures and adds one more. XmlEnum serializes each
 * member as the text of its number, so a stored "3" reads back as value 3. The RentaRo_Enum
 * strings hold the lists. The first and second enums carry identical labels for every value. The
 * third enum uses a different, longer series of temperatures.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// Its count of temperatures equals the value: 1 lists 32.5°C alone, and 5 lists 23.5, 32.5,
    /// 42.5, 51 and 60°C.
    /// </summary>
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Eau_Glycolee_Eau
    {
        /// <summary>
        /// Sans_objet keeps value 0, so an uninitialised field of this type reads as none rather
        /// than as a temperature set.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")]
        TrenteDeux_Point_Cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C et 42.5°C")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius = 3,
        /// <summary>
        /// The new temperature, 23.5°C, goes at the front of the list, while later steps append at
        /// the end.
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
        VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
        VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_Soixante_celsius = 5,

    }
    /// <summary>
    /// Has the same values and labels as the enum above, but its member names are spelled
    /// TrentDeux. Unlike the other two enums in this file, it carries no DataContract attribute.
    /// </summary>
    public enum E_Temperatures_Aval_Eau_Glycolee_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")]
        TrentDeux_Point_Cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C et 42.5°C")]
        TrentDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        TrentDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
        VingtTrois_Point_Cinq_TrentDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
        VingtTrois_Point_Cinq_TrentDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_Soixante_celsius = 5,
    }

    /// <summary>
    /// Runs from 0 to 7, with one more temperature at each step, but its labels are not in
    /// ascending order.
    /// </summary>
    [System.Runtime.Serialization.DataContract()]
    public enum E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Starts from 45°C, where the other two enums in this file start from 32.5°C.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_Cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 35°C")]
        Quarante_Cinq_et_Trente_Cinq_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 35°C, 25°C")]
        Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius = 4,
        /// <summary>
        /// The label for value 5 is the label for value 4 plus 15°C.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius = 5,
        [XmlEnum("6")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius = 6,
        /// <summary>
        /// This is the highest value, at 7, and the only one whose label lists seven temperatures,
        /// ending with 5°C.
        /// </summary>
        [XmlEnum("7")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_et_Cinq_celsius = 7,
    }
}
