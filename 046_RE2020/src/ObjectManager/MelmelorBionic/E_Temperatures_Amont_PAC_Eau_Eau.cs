/*
 * Lists, for XML and display, sets of upstream temperatures for a PAC eau/eau entry. XmlEnum text
 * equals the numeric value. From value 1 to 5, each label repeats the previous one and adds one
 * temperature: 8.5, 13.5, 18.5, 28.5, then 48.5°C.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020.ObjectManager.MelmelorBionic
{
    public enum E_Temperatures_Amont_PAC_Eau_Eau
    {

        /// <summary>
        /// Sans_objet is 0, so it is also the default value.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet=0,

        [XmlEnum("1")]
        [RentaRo_Enum("8.5°C")]
        Huit_et_demi_celsius=1,

        [XmlEnum("2")]
        [RentaRo_Enum("8.5°C, 13.5°C")]
        Huit_et_demi_Treize_et_demi_celcius=2,

        [XmlEnum("3")]
        [RentaRo_Enum("8.5°C, 13.5°C, 18.5°C")]
        Huit_et_demi_Treize_et_demi_et_Dix_huit_et_demi_celcius=3,

        [XmlEnum("4")]
        [RentaRo_Enum("8.5°C, 13.5°C, 18.5°C, 28.5°C")]
        Huit_et_demi_Treize_et_demi_et_Dix_huit_et_demi_et_Vingt_huit_et_demi_celcius=4,

        [XmlEnum("5")]
        [RentaRo_Enum("8.5°C, 13.5°C, 18.5°C, 28.5°C, 48.5°C")]
        Huit_et_demi_Treize_et_demi_et_Dix_huit_et_demi_et_Vingt_huit_et_demi_et_Quarante_huit_et_demi_celcius=5,

        /// <summary>
        /// Value 6 breaks the appending pattern: it puts 3.5°C before the list from value 5 instead
        /// of after it.
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("3.5°C, 8.5°C, 13.5°C, 18.5°C, 28.5°C, 48.5°C")]
        Trois_et_demi_et_Huit_et_demi_Treize_et_demi_et_Dix_huit_et_demi_et_Vingt_huit_et_demi_et_Quarante_huit_et_demi_celcius=6
    }
}
