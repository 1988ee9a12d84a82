/*
 * Lists, for XML and display, sets of upstream temperatures for a PAC CO2 entry. From value 1 to
 * 5, each label repeats the previous one and adds one temperature: 7°C, then 20°C, -7°C, 2°C and
 * 35°C.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020.ObjectManager.MelmelorBionic
{
    public enum E_Temperatures_Amont_PAC_CO2
    {
        /// <summary>
        /// The XmlEnum text equals the numeric value for every member, so XML stores the digits and
        /// renumbering breaks existing files.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet=0,

        [XmlEnum("1")]
        [RentaRo_Enum("7°C")]
        Sept_celsius=1,

        [XmlEnum("2")]
        [RentaRo_Enum("7°C, 20°C")]
        Sept_et_Vingt_celcius=2,

        [XmlEnum("3")]
        [RentaRo_Enum("7°C, 20°C, -7°C")]
        Sept_et_Vingt_et_Moins_Sept_celcius=3,

        [XmlEnum("4")]
        [RentaRo_Enum("7°C, 20°C, -7°C, 2°C")]
        Sept_et_Vingt_et_Moins_Sept_et_Deux_celsius=4,

        /// <summary>
        /// The label for value 5 is the label for value 4 plus 35°C.
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("7°C, 20°C, -7°C, 2°C, 35°C")]
        Sept_et_Vingt_et_Moins_Sept_et_Deux_et_Trente_Cinq_celcius=5
    }
}
