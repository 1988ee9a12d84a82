/*
 * Lists photovoltaic cell technologies from 0 to 5. XmlEnum stores each as its number text, and
 * RentaRo_Enum holds the display label.
 */
using RentaRo;
using RE2020.Extensions.Enums;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Techno_Capteur
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Mono-Cristallin")]
        Mono_Cristallin = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Multi-Cristallin")]
        Multi_Cristallin = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("CdTe")]
        CdTe = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("CIS")]
        CIS = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Amorphe")]
        Amorphe = 4,
        /// <summary>
        /// Autre, at 5, is the catch-all for technologies not listed above.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Autre")]
        Autre = 5,
    }
}
