/*
 * Enumerates the temperature sets for this selection, serialized by XmlSerializer as "0" to "4".
 * Member N carries a RentaRo_Enum label listing N temperatures; for example, member 2 lists "27°C,
 * 32°C".
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr
    {
        /// <summary>
        /// Value 0 is the enum default, so an unset field of this type reads as Sans_objet and has
        /// no label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("27°C")]
        VingtSept_Celsius,
        [XmlEnum("2"), RentaRo_Enum("27°C, 32°C")]
        VingtSept_TrenteDeux_Celsius,
        [XmlEnum("3"), RentaRo_Enum("27°C, 32°C, 22°C")]
        VingtSept_TrenteDeux_VingtDeux_Celsius,
        [XmlEnum("4"), RentaRo_Enum("27°C, 32°C, 22°C, 37°C")]
        VingtSept_TrenteDeux_VingtDeux_TrenteSept_Celsius
    }
}
