/*
 * Six collector technologies written to XML as "0" to "5"; an unset field holds Mono_Cristallin,
 * value 0.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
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
        /// Autre, labelled as "other", is the last member and covers any technology not listed
        /// above it.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Autre")]
        Autre
    }
}
