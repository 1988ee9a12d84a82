/*
 * Declares two enumerations for stove and insert inputs: an altitude band and whether a dwelling
 * is through (traversant). Each member writes its numeric code as XML text and carries a
 * RentaRo_Enum label.
 */
using System.Xml.Serialization;
using RE2020.Core.Exceptions;
using RE2020.GARTARADecoration;

namespace RE2020
{
    //-------------------------------------------------------------------------//
    ////// Capinets Poele
    //-------------------------------------------------------------------------//

    public enum E_Classe_Altitude
    {
        /// <summary>
        /// The bands meet at their bounds, and each upper bound is inclusive. An altitude of
        /// exactly 400 m is code 0, 401 m is code 1, and anything above 800 m is code 2.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Entre 0m et 400m inclus")]
        Entre_0m_et_400m_inclus = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Entre 400m et 800m inclus")]
        Entre_400m_et_800m_inclus = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Supérieure à 800m")]
        Superieure_a_800m = 2
    }

    //-------------------------------------------------------------------------//
    ////// Caractère Traversant
    //-------------------------------------------------------------------------//

    public enum E_Caractere_Traversant
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Non traversant")]
        Non_Traversant =0,
        [XmlEnum("1")]
        [RentaRo_Enum("Traversant")]
        Traversant=1
    }
}
