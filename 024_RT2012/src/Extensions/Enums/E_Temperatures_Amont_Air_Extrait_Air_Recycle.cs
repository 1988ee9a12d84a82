/*
 * Names the temperature sets that can be chosen. Each is written to XML by XmlSerializer as its
 * digit "0" to "5" and tagged with a RentaRo_Enum text of those temperatures, which may include
 * negative values.
 */
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    [DataContract]
    public enum E_Temperatures_Amont_Air_Extrait_Air_Recycle
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1"), RentaRo_Enum("7°C")]
        Sept_celsius,
        [XmlEnum("2"), RentaRo_Enum("-7°C, 7°C")]
        Moins_Sept_celsius_Sept_celsius,
        [XmlEnum("3"), RentaRo_Enum("-7°C, 2°C, 7°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius,
        [XmlEnum("4"), RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
        /// <summary>
        /// The widest set has integer 5, XML text "5" and a label with five temperatures from -15°C
        /// to 20°C.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
        Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius
    }

}
