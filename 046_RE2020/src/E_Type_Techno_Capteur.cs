/*
 * Lists the photovoltaic collector technologies, serialized to XML by the codes 0 to 5, which line
 * up with their default integer values.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
    {
    /// <summary>
    /// Type de Technologie pour Capteurs PV
    /// </summary>
    public enum E_Type_Techno_Capteur
        {
        [XmlEnum("0")]
        [RentaRo_Enum("Mono-Cristallin")]
        Mono_Cristallin,

        [XmlEnum("1")]
        [RentaRo_Enum("Multi-Cristallin")]
        Multi_Cristallin,

        [XmlEnum("2")]
        [RentaRo_Enum("CdTe")]
        CdTe,

        [XmlEnum("3")]
        [RentaRo_Enum("CIS")]
        CIS,

        [XmlEnum("4")]
        [RentaRo_Enum("Amorphe")]
        Amorphe,

        /// <summary>
        /// Autre, code 5, covers any technology not named above.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Autre")]
        Autre
        }
    }
